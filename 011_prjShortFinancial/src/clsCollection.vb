' Writes a list of yearly ShortFinancial records into the grid of a wcShortFinancial control, with
' one grid column per record, and keeps a container of such lists for paging. PaintValue receives
' the control and fills columns from the rightmost inward. For each metric it finds the row by
' name in the control's dictIdxRowByName, then writes the formatted value and a fore colour. It
' also records each fiscal year's column in dictHeadCol, decides column visibility, grows the
' remembered widths in dictKeepSizeCol, and finally calls ShowDataByYear. The control's grid,
' dictionaries and year settings are state that PaintValue both reads and changes, so they must be
' set up before the call. PageCollection only stores pages and which page and record are active,
' without checking that they belong together.
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.WebService

''' <summary>
''' One named page of ShortFinancial records. The list order decides where each record lands,
''' because the first record goes into the rightmost grid column and each later one goes one column
''' further left.
''' </summary>
Public Class ListOfShortFinancial
#Region "Variable"
    ''' <summary>
    ''' Reassigned from the argument on every PaintValue call; this class uses it nowhere else, so
    ''' it only reflects the most recent paint.
    ''' </summary>
    Private owcShort As wcShortFinancial
    ''' <summary>
    ''' The grid column being written. Its initial 1 is always replaced in PaintValue, which starts
    ''' it one past the last column and decrements it before each record is written.
    ''' </summary>
    Private Column As Integer = 1
    ''' <summary>
    ''' Created empty, so PaintValue on a fresh instance paints no records. The setter below can
    ''' replace the reference; if it is set to Nothing, PaintValue fails on Count and the error
    ''' surfaces as the wrapped exception.
    ''' </summary>
    Private _ShortFinancials As New List(Of prjShortFinancial.ShortFinancial)
    Private _Name As String
#End Region

#Region "Property"
    ''' <summary>
    ''' A label for the page; PaintValue does not read it.
    ''' </summary>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers that add to or reorder it change what
    ''' the next PaintValue writes and in which columns.
    ''' </summary>
    Public Property ShortFinancials() As List(Of prjShortFinancial.ShortFinancial)
        Get
            Return _ShortFinancials
        End Get
        Set(ByVal value As List(Of prjShortFinancial.ShortFinancial))
            _ShortFinancials = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Paints this page's records into the control's grid. The control must already have its grid
    ''' columns, dictIdxRowByName, dictHeadCol, dictKeepSizeCol, MaxColumn and year range in place.
    ''' The argument is only read through and is never reassigned here, despite ByRef.
    ''' </summary>
    Public Sub PaintValue(ByRef _wcShortFinancial As wcShortFinancial)
        Dim oItem As ShortFinancial
        Dim i As Integer
        ' Holds one measured text width during the sizing pass near the end.
        Dim nowWidth As Double
        Try
            owcShort = _wcShortFinancial
            ' Worked example: with Cols = 5, Column starts at 6 and becomes 5, 4 and 3 for the
            ' first three records. TextMatrix is addressed with these 1-based numbers.
            Column = owcShort.oGridlist.Cols + 1

            ' Columns listed in ColOverload are shown first. Each entry is converted to an Integer
            ' index into the zero-based Columns collection, and an out-of-range entry throws,
            ' which is wrapped by the handler at the end.
            If owcShort.ColOverload IsNot Nothing AndAlso owcShort.ColOverload.Count > 0 Then
                For i = 0 To owcShort.ColOverload.Count - 1
                    owcShort.oGridlist.Columns.Item(CInt(owcShort.ColOverload.Item(i))).Visible = True
                Next
            End If

            With owcShort
                ' Two checks bound this loop: the list length and the MaxColumn check at its end.
                ' Nothing else keeps Column away from the first two columns. With Cols = 5 and
                ' MaxColumn 4, a fourth record would be written into column 2, which the
                ' visibility pass below treats as a fixed column.
                For ii As Integer = 0 To ShortFinancials.Count - 1
                    Column -= 1

                    oItem = ShortFinancials(ii)
                    ' Row 0 holds the header for each record, taken from CompareToYearBE of its
                    ' Year. FiscalYear, not Year, drives dictHeadCol and the range filter below.
                    .oGridlist.TextMatrix(0, Column) = _wcShortFinancial.CompareToYearBE(oItem.Year)

                    ' Each metric block writes only when the control has a row registered under
                    ' the enum member's name, so rows missing from the layout are skipped without
                    ' error. FinState is written unformatted, using the fixed ValueColor instead
                    ' of a compared colour.
                    If .dictIdxRowByName.ContainsKey(idx.FinState.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.FinState.ToString), Column) = oItem.FinState
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.FinState.ToString), Column) = owcShort.ValueColor
                    End If

                    ' Level metrics pass through ChkMarkVal for the cell text and
                    ' GetCompareColorValue for the colour. Both writes use the same dictionary
                    ' lookup, so text and colour always land in the same cell.
                    If .dictIdxRowByName.ContainsKey(idx.Assets.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Assets.ToString), Column) = ChkMarkVal(oItem.Assets)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Assets.ToString), Column) = .GetCompareColorValue(oItem.Assets)
                    End If

                    ' Year-on-year rows call GetCompareColorYOY with GrowthColor.change instead,
                    ' so growth figures are coloured by that mode rather than by the level
                    ' comparison used for their base metric.
                    If .dictIdxRowByName.ContainsKey(idx.AssetsYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.AssetsYoY.ToString), Column) = ChkMarkVal(oItem.AssetsYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.AssetsYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.AssetsYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Liabilities.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Liabilities.ToString), Column) = ChkMarkVal(oItem.Liabilities)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Liabilities.ToString), Column) = .GetCompareColorValue(oItem.Liabilities)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.LiabilitiesYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.LiabilitiesYoY.ToString), Column) = ChkMarkVal(oItem.LiabilitiesYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.LiabilitiesYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.LiabilitiesYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Equity.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Equity.ToString), Column) = ChkMarkVal(oItem.Equity)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Equity.ToString), Column) = .GetCompareColorValue(oItem.Equity)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.EquityYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.EquityYoY.ToString), Column) = ChkMarkVal(oItem.EquityYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.EquityYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.EquityYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PaidUp.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PaidUp.ToString), Column) = ChkMarkVal(oItem.PaidUp)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PaidUp.ToString), Column) = .GetCompareColorValue(oItem.PaidUp)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Revenue.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Revenue.ToString), Column) = ChkMarkVal(oItem.Revenue)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Revenue.ToString), Column) = .GetCompareColorValue(oItem.Revenue)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.RevenueYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.RevenueYoY.ToString), Column) = ChkMarkVal(oItem.RevenueYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.RevenueYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.RevenueYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.NetProfit.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.NetProfit.ToString), Column) = ChkMarkVal(oItem.NetProfit)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.NetProfit.ToString), Column) = .GetCompareColorValue(oItem.NetProfit)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.NetProfitYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.NetProfitYoY.ToString), Column) = ChkMarkVal(oItem.NetProfitYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.NetProfitYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.NetProfitYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.EPS.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.EPS.ToString), Column) = ChkMarkVal(oItem.EPS)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.EPS.ToString), Column) = .GetCompareColorValue(oItem.EPS)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.EPSYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.EPSYoY.ToString), Column) = ChkMarkVal(oItem.EPSYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.EPSYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.EPSYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.ROA.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.ROA.ToString), Column) = ChkMarkVal(oItem.ROA)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.ROA.ToString), Column) = .GetCompareColorValue(oItem.ROA)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.ROE.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.ROE.ToString), Column) = ChkMarkVal(oItem.ROE)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.ROE.ToString), Column) = .GetCompareColorValue(oItem.ROE)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.NetProfitMargin.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.NetProfitMargin.ToString), Column) = ChkMarkVal(oItem.NetProfitMargin)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.NetProfitMargin.ToString), Column) = .GetCompareColorValue(oItem.NetProfitMargin)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PE.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PE.ToString), Column) = ChkMarkVal(oItem.PE)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PE.ToString), Column) = .GetCompareColorValue(oItem.PE)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PBV.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PBV.ToString), Column) = ChkMarkVal(oItem.PBV)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PBV.ToString), Column) = .GetCompareColorValue(oItem.PBV)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DvdYield.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DvdYield.ToString), Column) = ChkMarkVal(oItem.DvdYield)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DvdYield.ToString), Column) = .GetCompareColorValue(oItem.DvdYield)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DividendCoverage.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DividendCoverage.ToString), Column) = ChkMarkVal(oItem.DividendCoverage)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DividendCoverage.ToString), Column) = .GetCompareColorValue(oItem.DividendCoverage)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PriceCashRatio.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PriceCashRatio.ToString), Column) = ChkMarkVal(oItem.PriceCashRatio)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PriceCashRatio.ToString), Column) = .GetCompareColorValue(oItem.PriceCashRatio)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.CashEarningRatio.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.CashEarningRatio.ToString), Column) = ChkMarkVal(oItem.CashEarningRatio)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.CashEarningRatio.ToString), Column) = .GetCompareColorValue(oItem.CashEarningRatio)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Cash.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Cash.ToString), Column) = ChkMarkVal(oItem.Cash)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Cash.ToString), Column) = .GetCompareColorValue(oItem.Cash)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.TempInvest.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.TempInvest.ToString), Column) = ChkMarkVal(oItem.TempInvest)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.TempInvest.ToString), Column) = .GetCompareColorValue(oItem.TempInvest)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DebtEquityRatio.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DebtEquityRatio.ToString), Column) = ChkMarkVal(oItem.DebtEquityRatio)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DebtEquityRatio.ToString), Column) = .GetCompareColorValue(oItem.DebtEquityRatio)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DebtEquityRatioYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DebtEquityRatioYoY.ToString), Column) = ChkMarkVal(oItem.DebtEquityRatioYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DebtEquityRatioYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.DebtEquityRatioYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Gearing.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Gearing.ToString), Column) = ChkMarkVal(oItem.Gearing)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Gearing.ToString), Column) = .GetCompareColorValue(oItem.Gearing)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.ROL.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.ROL.ToString), Column) = ChkMarkVal(oItem.ROL)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.ROL.ToString), Column) = .GetCompareColorValue(oItem.ROL)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.EnterpriseValue.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.EnterpriseValue.ToString), Column) = ChkMarkVal(oItem.EnterpriseValue)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.EnterpriseValue.ToString), Column) = .GetCompareColorValue(oItem.EnterpriseValue)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.EnterpriseValueYoY.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.EnterpriseValueYoY.ToString), Column) = ChkMarkVal(oItem.EnterpriseValueYoY)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.EnterpriseValueYoY.ToString), Column) = .GetCompareColorYOY(GrowthColor.change, oItem.EnterpriseValueYoY)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.CashPerNetProfit.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.CashPerNetProfit.ToString), Column) = ChkMarkVal(oItem.CashPerNetProfit)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.CashPerNetProfit.ToString), Column) = .GetCompareColorValue(oItem.CashPerNetProfit)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Ebitda.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Ebitda.ToString), Column) = ChkMarkVal(oItem.Ebitda)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Ebitda.ToString), Column) = .GetCompareColorValue(oItem.Ebitda)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DPS.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DPS.ToString), Column) = ChkMarkVal(oItem.DPS)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DPS.ToString), Column) = .GetCompareColorValue(oItem.DPS)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.MarketCapPerAsset.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.MarketCapPerAsset.ToString), Column) = ChkMarkVal(oItem.MarketCapPerAsset)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.MarketCapPerAsset.ToString), Column) = .GetCompareColorValue(oItem.MarketCapPerAsset)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.Expense.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.Expense.ToString), Column) = ChkMarkVal(oItem.Expense)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.Expense.ToString), Column) = .GetCompareColorValue(oItem.Expense)
                    End If

                    ' From here on, several row keys differ from the record property they display.
                    ' For example, PegRatio is filled from PEGratio, and
                    ' AllowanceForDoubtfulAccountsRatio is filled from AllowanceForDoubtful. Only
                    ' these blocks define the pairing, so renaming either side means updating the
                    ' block too.
                    If .dictIdxRowByName.ContainsKey(idx.PegRatio.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PegRatio.ToString), Column) = ChkMarkVal(oItem.PEGratio)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PegRatio.ToString), Column) = .GetCompareColorValue(oItem.PEGratio)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.DividendGrowth.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.DividendGrowth.ToString), Column) = ChkMarkVal(oItem.DividendGrowth)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.DividendGrowth.ToString), Column) = .GetCompareColorValue(oItem.DividendGrowth)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.FixedAssetTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.FixedAssetTurnover.ToString), Column) = ChkMarkVal(oItem.FixedAssetTurnover)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.FixedAssetTurnover.ToString), Column) = .GetCompareColorValue(oItem.FixedAssetTurnover)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.TotalAssetTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.TotalAssetTurnover.ToString), Column) = ChkMarkVal(oItem.TotalAssetTurnover)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.TotalAssetTurnover.ToString), Column) = .GetCompareColorValue(oItem.TotalAssetTurnover)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.TotalAssetTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.TotalAssetTurnover.ToString), Column) = ChkMarkVal(oItem.TotalAssetTurnover)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.TotalAssetTurnover.ToString), Column) = .GetCompareColorValue(oItem.TotalAssetTurnover)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.AllowanceForDoubtfulAccountsRatio.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.AllowanceForDoubtfulAccountsRatio.ToString), Column) = ChkMarkVal(oItem.AllowanceForDoubtful)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.AllowanceForDoubtfulAccountsRatio.ToString), Column) = .GetCompareColorValue(oItem.AllowanceForDoubtful)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PremiumDueAndUncollectedTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PremiumDueAndUncollectedTurnover.ToString), Column) = ChkMarkVal(oItem.PremiumDueAndUncollected)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PremiumDueAndUncollectedTurnover.ToString), Column) = .GetCompareColorValue(oItem.PremiumDueAndUncollected)
                    End If

                    ' Policy reserve, premium, claims and inventory rows follow the same level
                    ' pattern. They are written only when the layout registers their key, so a
                    ' layout without them leaves those values unused.
                    If .dictIdxRowByName.ContainsKey(idx.PolicyReserveToAsset.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PolicyReserveToAsset.ToString), Column) = ChkMarkVal(oItem.PolicyReserveAsset)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PolicyReserveToAsset.ToString), Column) = .GetCompareColorValue(oItem.PolicyReserveAsset)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.InventoryTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.InventoryTurnover.ToString), Column) = ChkMarkVal(oItem.InventoryTurnover)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.InventoryTurnover.ToString), Column) = .GetCompareColorValue(oItem.InventoryTurnover)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.PolicyReserveToEquity.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.PolicyReserveToEquity.ToString), Column) = ChkMarkVal(oItem.PolicyReserveEquity)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.PolicyReserveToEquity.ToString), Column) = .GetCompareColorValue(oItem.PolicyReserveEquity)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.NetPremiumWrittenToEquity.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.NetPremiumWrittenToEquity.ToString), Column) = ChkMarkVal(oItem.NetPremiumWritten)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.NetPremiumWrittenToEquity.ToString), Column) = .GetCompareColorValue(oItem.NetPremiumWritten)
                    End If

                    If .dictIdxRowByName.ContainsKey(idx.InsuranceClaimsTurnover.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.InsuranceClaimsTurnover.ToString), Column) = ChkMarkVal(oItem.InsuranceClaims)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.InsuranceClaimsTurnover.ToString), Column) = .GetCompareColorValue(oItem.InsuranceClaims)
                    End If

                    ' GrossMargin is the last metric handled. A row added to the layout needs its
                    ' own block here, or this method never writes to it.
                    If .dictIdxRowByName.ContainsKey(idx.GrossMargin.ToString) Then
                        .oGridlist.TextMatrix(.dictIdxRowByName.Item(idx.GrossMargin.ToString), Column) = ChkMarkVal(oItem.GrossMargin)
                        .oGridlist.ForeColorMatrix(.dictIdxRowByName.Item(idx.GrossMargin.ToString), Column) = .GetCompareColorValue(oItem.GrossMargin)
                    End If

                    ' Only the first column seen for a fiscal year is recorded, and entries from
                    ' earlier calls are never removed here. If a year repeats, or a repaint
                    ' changes the order, the older mapping is kept.
                    If Not .dictHeadCol.ContainsKey(oItem.FiscalYear) Then
                        .dictHeadCol.Add(oItem.FiscalYear, Column)
                    End If

                    ' Filtering applies only when FromYear and ToYear are both non-zero. For
                    ' example, with a range of 3 to 5, a record with FiscalYear 6 has its column
                    ' hidden, while FiscalYear 3 and 5 stay as they are.
                    If Not .FromYear = 0 AndAlso Not .ToYear = 0 Then
                        If Not (oItem.FiscalYear >= .FromYear AndAlso oItem.FiscalYear <= .ToYear) Then
                            ' Columns is zero-based while Column counts from 1, so Column - 1
                            ' addresses the same grid column in the collection.
                            .oGridlist.Columns(Column - 1).Visible = False
                        End If
                    End If

                    ' This check runs after the record is painted, so at least one record is
                    ' written even when MaxColumn is 0 or negative. With MaxColumn 3, records 0, 1
                    ' and 2 are painted and then the loop ends.
                    If (ii + 1) >= .MaxColumn Then
                        Exit For
                    End If
                Next

                ' This pass assigns Visible to every column, so the visibility left after it comes
                ' from here rather than from the ColOverload or year-range assignments above.
                ' Positions 1 and 2 always show; later positions show only when the column has a
                ' non-empty Name.
                For Each ocol As clsColumn In .oGridlist.Columns
                    ' Adding one to IndexOf gives the 1-based position. This matches the numbering
                    ' used for TextMatrix, for Cols and for the dictKeepSizeCol keys.
                    i = .oGridlist.Columns.IndexOf(ocol) + 1

                    If i > 2 Then
                        If ocol.Name = "" Then
                            ocol.Visible = False
                        Else
                            ocol.Visible = True
                        End If
                    Else
                        ocol.Visible = True
                    End If

                    ' Widths are tracked only for positions above 2, and each is kept as the
                    ' largest measured text in that column. Stored widths never shrink here, so a
                    ' repaint with narrower values keeps the earlier maximum.
                    If i > 2 Then
                        ' Starts a missing entry at 0 so the comparison below can read the key
                        ' without a lookup failure.
                        If Not .dictKeepSizeCol.ContainsKey(i) Then .dictKeepSizeCol(i) = 0
                        For Each oitm As clsItem In ocol.Items
                            nowWidth = .GetWidthOfText(oitm.Text)
                            ' The rightmost column reserves room for the vertical scroll bar. For
                            ' example, texts measuring 40 and 55 with a 17-wide bar give 57 and
                            ' 72, and 72 is stored unless a larger width is already there.
                            If i = .oGridlist.Cols Then
                                nowWidth = nowWidth + .oGridlist.VScorllBar.Width
                            End If
                            If nowWidth > .dictKeepSizeCol(i) Then
                                .dictKeepSizeCol(i) = nowWidth
                            End If
                        Next
                    End If
                Next

                ' Called last, once values, dictHeadCol entries and widths are in place, so it
                ' sees the completed grid state.
                .ShowDataByYear()
            End With
        Catch ex As Exception
            ' Carries over only the message, prefixed with the method name. The original exception
            ' type and stack trace are not attached as an inner exception.
            Throw New Exception("Sub PaintValue " & ex.Message)
        End Try
    End Sub

End Class

''' <summary>
''' Holds the pages of ShortFinancial lists and remembers the current page and record. The
''' properties only store references; nothing here keeps ActivePage or ActiveShortFinancial in step
''' with the list.
''' </summary>
Public Class PageCollection
#Region "Variable"
    Private _ListOfShortFinancial As New List(Of ListOfShortFinancial)
    ''' <summary>
    ''' Can refer to a page that is not in the list; setting it does not add that page.
    ''' </summary>
    Private _ActivePage As ListOfShortFinancial
    ''' <summary>
    ''' Set independently of ActivePage, so the active record need not come from the active page's
    ''' ShortFinancials.
    ''' </summary>
    Private _ActiveShortFinancial As ShortFinancial
#End Region

#Region "Property"
    Public Property ActiveShortFinancial() As ShortFinancial
        Get
            Return _ActiveShortFinancial
        End Get
        Set(ByVal value As ShortFinancial)
            _ActiveShortFinancial = value
        End Set
    End Property
    Public Property ActivePage() As ListOfShortFinancial
        Get
            Return _ActivePage
        End Get
        Set(ByVal value As ListOfShortFinancial)
            _ActivePage = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, so pages added through it need no setter call. Assigning a new list
    ''' leaves ActivePage and ActiveShortFinancial as they were.
    ''' </summary>
    Public Property ListOfShortFinancial() As List(Of ListOfShortFinancial)
        Get
            Return _ListOfShortFinancial
        End Get
        Set(ByVal value As List(Of ListOfShortFinancial))
            _ListOfShortFinancial = value
        End Set
    End Property
#End Region
End Class
