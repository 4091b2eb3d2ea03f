''' <summary>
''' Holds one flat record of financial figures and ratios, labelled by Quarter, FiscalYear and Year
''' values, with each figure exposed as a read-write property over its own private field. Only
''' Quarter and FiscalYear store numbers. Every other property stores text exactly as the caller
''' supplies it, with no parsing, rounding or checking. Nothing is computed inside the class:
''' year-over-year values, ratios and the base amounts they come from sit side by side in separate
''' fields, and none is derived from another. Callers fill an instance through the setters in any
''' order and read it back through the getters, because no property depends on another.
''' </summary>
Public Class ShortFinancial
    ''' <summary>
    ''' The class has only the implicit parameterless constructor, so every String field starts as
    ''' Nothing and every Integer field as 0. A figure that is never assigned reads back as Nothing,
    ''' not as an empty string, and callers that concatenate or format it must allow for that.
    ''' </summary>
    Private _GrossMargin As String
    Private _InsuranceClaims As String
    Private _NetPremiumWritten As String
    Private _PolicyReserveEquity As String
    Private _InventoryTurnover As String
    Private _PolicyReserveAsset As String
    Private _PremiumDueAndUncollected As String
    Private _AllowanceForDoubtful As String
    Private _TotalAssetTurnover As String
    Private _FixedAssetTurnover As String
    Private _Expense As String
    Private _DividendGrowth As String
    Private _PEGratio As String
    Private _MarketCapPerAsset As String
    Private _DPS As String
    Private _Ebitda As String
    ''' <summary>
    ''' These two fields are the only numeric ones. Because they default to 0, a reader cannot tell
    ''' a quarter or fiscal year that was never set from one explicitly set to 0.
    ''' </summary>
    Private _Quarter As Integer
    Private _FiscalYear As Integer
    ''' <summary>
    ''' Held as free text. The class enforces no fixed set of allowed values, so any string,
    ''' including Nothing, is accepted.
    ''' </summary>
    Private _FinState As String
    ''' <summary>
    ''' The field's spelling differs from its property name, CashPerNetProfit. Code inside the class
    ''' must use the field name as written, while outside code only ever sees the property.
    ''' </summary>
    Private _CashPerNetProfti As String
    Private _ROL As String
    ''' <summary>
    ''' The YoY fields are independent of the base fields they sit beside. For example, assigning
    ''' Cash leaves CashYoY holding whatever it held before, so a caller that updates a figure must
    ''' assign its YoY value too if the two are to agree.
    ''' </summary>
    Private _TempInvestYoY As String
    Private _CashYoY As String
    Private _DebtEquityRatioYoY As String
    Private _EnterpriseValueYoY As String
    Private _CashEarningRatioYoY As String
    Private _PriceCashRatioYoY As String
    Private _GearingYoY As String
    Private _DividendCoverageYoY As String
    Private _InterestCoverageYoY As String
    ''' <summary>
    ''' Base figures are stored as text like everything else, so a value such as "1,250.00" is kept
    ''' character for character and any arithmetic on it happens in the caller after parsing.
    ''' </summary>
    Private _TempInvest As String
    Private _Cash As String
    Private _DebtEquityRatio As String
    Private _EnterpriseValue As String
    Private _CashEarningRatio As String
    Private _PriceCashRatio As String
    Private _Gearing As String
    Private _DividendCoverage As String
    ''' <summary>
    ''' As with the block above, these growth values are supplied by the caller and never compared
    ''' against Revenue, NetProfit, EPS, Equity, Liabilities or Assets.
    ''' </summary>
    Private _EPSYoY As String
    Private _NetProfitYoY As String
    Private _RevenueYoY As String
    Private _EquityYoY As String
    Private _LiabilitiesYoY As String
    Private _AssetsYoY As String
    Private _ROE As String
    Private _ROA As String
    ''' <summary>
    ''' Year is a String kept apart from the Integer FiscalYear. Nothing ties the two together, so
    ''' setting FiscalYear leaves Year unchanged and the two can disagree.
    ''' </summary>
    Private _Year As String
    Private _DvdYield As String
    Private _BookValuePS As String
    Private _PBV As String
    Private _PE As String
    Private _NetProfitMargin As String
    Private _EPS As String
    Private _NetProfit As String
    Private _Revenue As String
    Private _PaidUp As String
    Private _Equity As String
    Private _Liabilities As String
    Private _Assets As String

    ''' <summary>
    ''' Each property here is a plain pass-through. The getter returns the field and the setter
    ''' stores the value with no trimming, validation or change notification, so Nothing, "" and
    ''' non-numeric text are all kept as given.
    ''' </summary>
    Public Property GrossMargin As String
        Get
            Return _GrossMargin
        End Get
        Set(ByVal value As String)
            _GrossMargin = value
        End Set
    End Property

    ''' <summary>
    ''' The insurance-related properties in this group stay Nothing on any instance whose caller
    ''' never assigns them. Reading them therefore needs the same null handling as any other unset
    ''' figure.
    ''' </summary>
    Public Property InsuranceClaims As String
        Get
            Return _InsuranceClaims
        End Get
        Set(ByVal value As String)
            _InsuranceClaims = value
        End Set
    End Property

    Public Property NetPremiumWritten As String
        Get
            Return _NetPremiumWritten
        End Get
        Set(ByVal value As String)
            _NetPremiumWritten = value
        End Set
    End Property

    Public Property PolicyReserveEquity As String
        Get
            Return _PolicyReserveEquity
        End Get
        Set(ByVal value As String)
            _PolicyReserveEquity = value
        End Set
    End Property

    Public Property InventoryTurnover As String
        Get
            Return _InventoryTurnover
        End Get
        Set(ByVal value As String)
            _InventoryTurnover = value
        End Set
    End Property

    Public Property PolicyReserveAsset As String
        Get
            Return _PolicyReserveAsset
        End Get
        Set(ByVal value As String)
            _PolicyReserveAsset = value
        End Set
    End Property

    Public Property PremiumDueAndUncollected As String
        Get
            Return _PremiumDueAndUncollected
        End Get
        Set(ByVal value As String)
            _PremiumDueAndUncollected = value
        End Set
    End Property

    Public Property AllowanceForDoubtful As String
        Get
            Return _AllowanceForDoubtful
        End Get
        Set(ByVal value As String)
            _AllowanceForDoubtful = value
        End Set
    End Property

    Public Property TotalAssetTurnover As String
        Get
            Return _TotalAssetTurnover
        End Get
        Set(ByVal value As String)
            _TotalAssetTurnover = value
        End Set
    End Property

    Public Property FixedAssetTurnover As String
        Get
            Return _FixedAssetTurnover
        End Get
        Set(ByVal value As String)
            _FixedAssetTurnover = value
        End Set
    End Property

    ''' <summary>
    ''' Expense is stored independently of Revenue and NetProfit. The class makes no check that
    ''' revenue minus expense matches the stored profit.
    ''' </summary>
    Public Property Expense As String
        Get
            Return _Expense
        End Get
        Set(ByVal value As String)
            _Expense = value
        End Set
    End Property

    Public Property DividendGrowth As String
        Get
            Return _DividendGrowth
        End Get
        Set(ByVal value As String)
            _DividendGrowth = value
        End Set
    End Property

    Public Property PEGratio As String
        Get
            Return _PEGratio
        End Get
        Set(ByVal value As String)
            _PEGratio = value
        End Set
    End Property

    Public Property MarketCapPerAsset As String
        Get
            Return _MarketCapPerAsset
        End Get
        Set(ByVal value As String)
            _MarketCapPerAsset = value
        End Set
    End Property

    ''' <summary>
    ''' DPS, DvdYield and DividendGrowth are separate text values. Changing DPS does not update the
    ''' yield or growth figure.
    ''' </summary>
    Public Property DPS As String
        Get
            Return _DPS
        End Get
        Set(ByVal value As String)
            _DPS = value
        End Set
    End Property

    ''' <summary>
    ''' Ebitda is stored alongside EnterpriseValue, but no ratio between them is kept or
    ''' recalculated here.
    ''' </summary>
    Public Property Ebitda As String
        Get
            Return _Ebitda
        End Get
        Set(ByVal value As String)
            _Ebitda = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any Integer, so values such as 5 or -1 are stored without complaint. Any
    ''' range rule for quarters has to be enforced by the caller.
    ''' </summary>
    Public Property Quarter As Integer
        Get
            Return _Quarter
        End Get
        Set(ByVal value As Integer)
            _Quarter = value
        End Set
    End Property

    ''' <summary>
    ''' FiscalYear is stored as given with no range check, and it is never copied into or parsed
    ''' from the Year string.
    ''' </summary>
    Public Property FiscalYear As Integer
        Get
            Return _FiscalYear
        End Get
        Set(ByVal value As Integer)
            _FiscalYear = value
        End Set
    End Property

    Public Property FinState As String
        Get
            Return _FinState
        End Get
        Set(ByVal value As String)
            _FinState = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter both go through _CashPerNetProfti. Renaming either the field or the
    ''' property means editing both accessors together.
    ''' </summary>
    Public Property CashPerNetProfit As String
        Get
            Return _CashPerNetProfti
        End Get
        Set(ByVal value As String)
            _CashPerNetProfti = value
        End Set
    End Property

    Public Property ROL As String
        Get
            Return _ROL
        End Get
        Set(ByVal value As String)
            _ROL = value
        End Set
    End Property

    ''' <summary>
    ''' Each YoY property returns exactly the text last assigned. The class keeps no earlier period,
    ''' so it has nothing to compare the current figure against.
    ''' </summary>
    Public Property TempInvestYoY As String
        Get
            Return _TempInvestYoY
        End Get
        Set(ByVal value As String)
            _TempInvestYoY = value
        End Set
    End Property

    Public Property CashYoY As String
        Get
            Return _CashYoY
        End Get
        Set(ByVal value As String)
            _CashYoY = value
        End Set
    End Property

    Public Property DebtEquityRatioYoY As String
        Get
            Return _DebtEquityRatioYoY
        End Get
        Set(ByVal value As String)
            _DebtEquityRatioYoY = value
        End Set
    End Property

    Public Property EnterpriseValueYoY As String
        Get
            Return _EnterpriseValueYoY
        End Get
        Set(ByVal value As String)
            _EnterpriseValueYoY = value
        End Set
    End Property

    Public Property CashEarningRatioYoY As String
        Get
            Return _CashEarningRatioYoY
        End Get
        Set(ByVal value As String)
            _CashEarningRatioYoY = value
        End Set
    End Property

    Public Property PriceCashRatioYoY As String
        Get
            Return _PriceCashRatioYoY
        End Get
        Set(ByVal value As String)
            _PriceCashRatioYoY = value
        End Set
    End Property

    Public Property GearingYoY As String
        Get
            Return _GearingYoY
        End Get
        Set(ByVal value As String)
            _GearingYoY = value
        End Set
    End Property

    Public Property DividendCoverageYoY As String
        Get
            Return _DividendCoverageYoY
        End Get
        Set(ByVal value As String)
            _DividendCoverageYoY = value
        End Set
    End Property

    Public Property InterestCoverageYoY As String
        Get
            Return _InterestCoverageYoY
        End Get
        Set(ByVal value As String)
            _InterestCoverageYoY = value
        End Set
    End Property

    Public Property TempInvest As String
        Get
            Return _TempInvest
        End Get
        Set(ByVal value As String)
            _TempInvest = value
        End Set
    End Property

    ''' <summary>
    ''' Storing a new Cash value does not refresh CashYoY, CashPerNetProfit or PriceCashRatio. Each
    ''' of these stays as last set.
    ''' </summary>
    Public Property Cash As String
        Get
            Return _Cash
        End Get
        Set(ByVal value As String)
            _Cash = value
        End Set
    End Property

    Public Property DebtEquityRatio As String
        Get
            Return _DebtEquityRatio
        End Get
        Set(ByVal value As String)
            _DebtEquityRatio = value
        End Set
    End Property

    Public Property EnterpriseValue As String
        Get
            Return _EnterpriseValue
        End Get
        Set(ByVal value As String)
            _EnterpriseValue = value
        End Set
    End Property

    Public Property CashEarningRatio As String
        Get
            Return _CashEarningRatio
        End Get
        Set(ByVal value As String)
            _CashEarningRatio = value
        End Set
    End Property

    Public Property PriceCashRatio As String
        Get
            Return _PriceCashRatio
        End Get
        Set(ByVal value As String)
            _PriceCashRatio = value
        End Set
    End Property

    Public Property Gearing As String
        Get
            Return _Gearing
        End Get
        Set(ByVal value As String)
            _Gearing = value
        End Set
    End Property

    Public Property DividendCoverage As String
        Get
            Return _DividendCoverage
        End Get
        Set(ByVal value As String)
            _DividendCoverage = value
        End Set
    End Property

    Public Property EPSYoY As String
        Get
            Return _EPSYoY
        End Get
        Set(ByVal value As String)
            _EPSYoY = value
        End Set
    End Property

    Public Property NetProfitYoY As String
        Get
            Return _NetProfitYoY
        End Get
        Set(ByVal value As String)
            _NetProfitYoY = value
        End Set
    End Property

    Public Property RevenueYoY As String
        Get
            Return _RevenueYoY
        End Get
        Set(ByVal value As String)
            _RevenueYoY = value
        End Set
    End Property

    Public Property EquityYoY As String
        Get
            Return _EquityYoY
        End Get
        Set(ByVal value As String)
            _EquityYoY = value
        End Set
    End Property

    Public Property LiabilitiesYoY As String
        Get
            Return _LiabilitiesYoY
        End Get
        Set(ByVal value As String)
            _LiabilitiesYoY = value
        End Set
    End Property

    Public Property AssetsYoY As String
        Get
            Return _AssetsYoY
        End Get
        Set(ByVal value As String)
            _AssetsYoY = value
        End Set
    End Property

    ''' <summary>
    ''' ROE and ROA are not derived from NetProfit, Equity or Assets. They read back as Nothing
    ''' until a caller assigns them.
    ''' </summary>
    Public Property ROE As String
        Get
            Return _ROE
        End Get
        Set(ByVal value As String)
            _ROE = value
        End Set
    End Property

    Public Property ROA As String
        Get
            Return _ROA
        End Get
        Set(ByVal value As String)
            _ROA = value
        End Set
    End Property

    ''' <summary>
    ''' Year uses String where FiscalYear uses Integer. Code that sorts or compares years should use
    ''' FiscalYear, or parse Year first.
    ''' </summary>
    Public Property Year As String
        Get
            Return _Year
        End Get
        Set(ByVal value As String)
            _Year = value
        End Set
    End Property

    Public Property DvdYield As String
        Get
            Return _DvdYield
        End Get
        Set(ByVal value As String)
            _DvdYield = value
        End Set
    End Property

    Public Property BookValuePS As String
        Get
            Return _BookValuePS
        End Get
        Set(ByVal value As String)
            _BookValuePS = value
        End Set
    End Property

    ''' <summary>
    ''' PBV, PE and BookValuePS are kept as caller-supplied text. A ratio that the caller left blank
    ''' reads back as "" rather than 0.
    ''' </summary>
    Public Property PBV As String
        Get
            Return _PBV
        End Get
        Set(ByVal value As String)
            _PBV = value
        End Set
    End Property

    Public Property PE As String
        Get
            Return _PE
        End Get
        Set(ByVal value As String)
            _PE = value
        End Set
    End Property

    ''' <summary>
    ''' NetProfitMargin is not computed from NetProfit and Revenue. With NetProfit "5" and Revenue
    ''' "50", NetProfitMargin stays Nothing until the caller sets it, for example to "10".
    ''' </summary>
    Public Property NetProfitMargin As String
        Get
            Return _NetProfitMargin
        End Get
        Set(ByVal value As String)
            _NetProfitMargin = value
        End Set
    End Property

    ''' <summary>
    ''' Because EPS is text, comparing two instances by this property is a string comparison. Under
    ''' ordinal comparison "10" sorts before "9", since '1' precedes '9', so numeric ordering needs
    ''' parsing first.
    ''' </summary>
    Public Property EPS As String
        Get
            Return _EPS
        End Get
        Set(ByVal value As String)
            _EPS = value
        End Set
    End Property

    Public Property NetProfit As String
        Get
            Return _NetProfit
        End Get
        Set(ByVal value As String)
            _NetProfit = value
        End Set
    End Property

    Public Property Revenue As String
        Get
            Return _Revenue
        End Get
        Set(ByVal value As String)
            _Revenue = value
        End Set
    End Property

    Public Property PaidUp As String
        Get
            Return _PaidUp
        End Get
        Set(ByVal value As String)
            _PaidUp = value
        End Set
    End Property

    ''' <summary>
    ''' Equity is independent of ROE, PBV and BookValuePS, so changing it leaves those ratios as
    ''' they were.
    ''' </summary>
    Public Property Equity As String
        Get
            Return _Equity
        End Get
        Set(ByVal value As String)
            _Equity = value
        End Set
    End Property

    Public Property Liabilities As String
        Get
            Return _Liabilities
        End Get
        Set(ByVal value As String)
            _Liabilities = value
        End Set
    End Property

    ''' <summary>
    ''' Assets, Liabilities and Equity are stored separately with no balance check. Assets "100",
    ''' Liabilities "60" and Equity "30" are accepted together even though 60 plus 30 is 90.
    ''' </summary>
    Public Property Assets As String
        Get
            Return _Assets
        End Get
        Set(ByVal value As String)
            _Assets = value
        End Set
    End Property


End Class
