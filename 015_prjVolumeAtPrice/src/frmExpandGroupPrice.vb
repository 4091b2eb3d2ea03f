' Shows a price-by-price breakdown of volumes in a grid drawn on PictureBox1. Callers set refMain
' and strExpand before Load, or before calling DrawGridExpand again. refMain supplies colours,
' fonts, symbol type and price thresholds. strExpand holds records of "price;buy;sell;third"
' joined by "|". Load calls DrawGridExpand once; it creates or resets StockGridList, adds seven
' columns whose last two headers follow the market's wording, and fills one row per record with
' formatted volumes, percentages of the record's total and colours. Option Compare Text makes the
' string comparisons here ignore case.
Option Compare Text

Imports System.Windows.Forms
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.WebService
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports TorneRel.Libraries.BroadcastMsg
Public Class frmExpandGroupPrice
    Inherits MasterForm

    ''' <summary>
    ''' An empty value makes DrawGridExpand do nothing, so the grid stays as it was.
    ''' </summary>
    Public strExpand As String = ""
    Private wcrefMain As wcVolumeAtPrice
    ''' <summary>
    ''' DrawGridExpand reads styling, wording, symbol type and oGraphPanel thresholds through this
    ''' reference; if it is unset, the first use throws and the Catch leaves the grid unfilled.
    ''' </summary>
    Public Property refMain() As wcVolumeAtPrice
        Get
            Return wcrefMain
        End Get
        Set(ByVal value As wcVolumeAtPrice)
            wcrefMain = value
        End Set
    End Property
    ''' <summary>
    ''' Draws only once here; later data needs a new strExpand and an explicit DrawGridExpand call.
    ''' </summary>
    Private Sub frmExpandGroupPrice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DrawGridExpand()


    End Sub
    ''' <summary>
    ''' Any exception (a non-numeric field, a record with fewer than four fields, a missing refMain)
    ''' is swallowed, so rows filled before the failure stay and the rest are skipped.
    ''' </summary>
    Public Sub DrawGridExpand()
        Try
            If strExpand <> "" Then

                ' The first call creates and configures the grid; later calls reuse it, clearing
                ' rows, column names, columns and scroll position, so columns are not added twice.
                If StockGridList Is Nothing Then
                    'Initial VolumeAtPrice content
                    StockGridList = New StockGridList
                    StockGridList.PictureBox = Me.PictureBox1
                    StockGridList.AutoScrollBar = True
                    StockGridList.CanResizeColumn = True
                    StockGridList.CanSortByColumn = False
                    StockGridList.CanSwapColumn = False
                    StockGridList.CanResizeColumn = True
                    StockGridList.ColumnHeaderVisible = True
                    StockGridList.CanSelectionRow = False
                    StockGridList.PolygonColor = Color.White
                    StockGridList.SortStartRow = 0
                    StockGridList.StepFirstRow = 1
                Else

                    StockGridList.RemoveAllItem()
                    StockGridList.ListColumnName.Clear()
                    StockGridList.Columns.Clear()
                    StockGridList.StartRow = 0
                    StockGridList.VScorllBar.Visible = False
                    StockGridList.HScorllBar.Visible = False
                End If

                ' Styling is reapplied on every call, so changes in refMain show on the next
                ' redraw.
                StockGridList.BorderColor = Me.refMain.GridColor
                StockGridList.SortColor = Me.refMain.SortColor
                StockGridList.FontSize = Me.refMain.FontSize
                StockGridList.FontName = Me.refMain.FontName
                Me.PictureBox1.BackColor = Me.refMain.BgColor
                StockGridList.BackColor = Me.PictureBox1.BackColor
                StockGridList.PictureBox = Me.PictureBox1

                StockGridList.AddColumn("Price", 120, Me.refMain.FontHeaderColor, Me.refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                StockGridList.AddColumn("BuyVol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                StockGridList.AddColumn("%BuyVol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                StockGridList.AddColumn("SellVol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                StockGridList.AddColumn("%SellVol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                ' Missing wording defaults to "ATO/C" for SET and "MP" for TFEX; the default is
                ' written back into refMain's objects, so it persists for later calls.
                If Me.refMain.ActiveSET.WordingType = "" Then
                    Me.refMain.ActiveSET.WordingType = "ATO/C"
                End If
                If refMain.ActiveTFEX.WordingType = "" Then
                    refMain.ActiveTFEX.WordingType = "MP"
                End If

                ' The last two headers embed the active market's wording; the InitialEditColumn
                ' calls below must use the same names, so both branches stay in step.
                If Me.refMain.SymbolType = enumType.eSet Then
                    StockGridList.AddColumn(refMain.ActiveSET.WordingType & " Vol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                    StockGridList.AddColumn("%" & refMain.ActiveSET.WordingType & " Vol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)

                Else
                    StockGridList.AddColumn(refMain.ActiveTFEX.WordingType & " Vol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                    StockGridList.AddColumn("%" & refMain.ActiveTFEX.WordingType & " Vol", 120, refMain.FontHeaderColor, refMain.HeaderColor, OnlineAsset.Libraries.StockGridView.StockGridList.TextAlign.Right_Align)
                End If
                
                StockGridList.InitialEditColumn("Price", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                StockGridList.InitialEditColumn("BuyVol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                StockGridList.InitialEditColumn("%BuyVol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                StockGridList.InitialEditColumn("SellVol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                StockGridList.InitialEditColumn("%SellVol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)

                If refMain.SymbolType = enumType.eSet Then
                    StockGridList.InitialEditColumn(refMain.ActiveSET.WordingType & " Vol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                    StockGridList.InitialEditColumn("%" & refMain.ActiveSET.WordingType & " Vol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                Else
                    StockGridList.InitialEditColumn(refMain.ActiveTFEX.WordingType & " Vol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                    StockGridList.InitialEditColumn("%" & refMain.ActiveTFEX.WordingType & " Vol", 120, OnlineAsset.Libraries.StockGridView.StockGridList.TypeColumnSort.LeftToRigth)
                End If
                ' A trailing "|" yields an empty record, whose CDbl throws and ends filling at
                ' that point.
                Dim strPrice() As String = strExpand.Split("|")

                Dim i, j As Integer
                For i = 0 To StockGridList.Columns.Count - 1
                    StockGridList.Columns.Item(i).FontBoldMatrix = True
                Next
                ' Record i becomes grid row i+1; columns 1 to 7 hold price, buy volume, buy %,
                ' sell volume, sell %, third volume and third %.
                For i = 0 To strPrice.Length - 1
                    Dim strAll() As String = strPrice(i).Split(";")
                    StockGridList.AddItem("")
                    StockGridList.TextMatrix(i + 1, 1) = Format(CDbl(strAll(0)), refMain.oGraphPanel.strDecimal)
                    StockGridList.TextAlignMatrix(i + 1, 1) = 2
                    Dim myColor As Color
                    ' The colour is chosen in order: zero price, or both Prev and IPO zero, gives
                    ' the no-change colour; then an exact ceiling or floor match; otherwise the
                    ' price is compared with IPO when it is set, else with Prev. Example: Prev 10,
                    ' IPO 0, Ceiling 13, price 13 gives the ceiling colour.
                    If CDbl(strAll(0)) = 0 OrElse (refMain.oGraphPanel.Prev = 0 AndAlso refMain.oGraphPanel.IPO = 0) Then
                        myColor = refMain.oGraphPanel.m_NoChgColor
                    ElseIf CDbl(strAll(0)) = refMain.oGraphPanel.Ceiling Then
                        myColor = refMain.oGraphPanel.m_CeilingColor
                    ElseIf CDbl(strAll(0)) = refMain.oGraphPanel.Floor Then
                        myColor = refMain.oGraphPanel.m_FloorColor
                    ElseIf refMain.oGraphPanel.IPO <> 0 Then
                        myColor = refMain.oGraphPanel.GetCompareColor(refMain.oGraphPanel.IPO, CDbl(strAll(0)))
                    Else
                        myColor = refMain.oGraphPanel.GetCompareColor(refMain.oGraphPanel.Prev, CDbl(strAll(0)))
                    End If
                    StockGridList.ForeColorMatrix(i + 1, 1) = myColor

                    Dim BVol As String = ""
                    Dim SVol As String = ""
                    Dim MPVol As String = ""

                    ' For SET with m_DisplayVolume False, shown volumes are scaled by intBoardLot:
                    ' a buy field of 25 with a board lot of 100 shows 2,500. TFEX always shows the
                    ' raw fields. For any other symbol type the three stay empty, and
                    ' Decimal.Parse below throws.
                    If refMain.SymbolType = enumType.eSet Then

                        If refMain.oGraphPanel.m_DisplayVolume = False Then
                            BVol = CDbl(strAll(1)) * refMain.oGraphPanel.intBoardLot
                            SVol = CDbl(strAll(2)) * refMain.oGraphPanel.intBoardLot
                            MPVol = CDbl(strAll(3)) * refMain.oGraphPanel.intBoardLot
                        Else
                            BVol = strAll(1)
                            SVol = strAll(2)
                            MPVol = strAll(3)
                        End If
                    ElseIf refMain.SymbolType = enumType.eTfex Then
                        BVol = strAll(1)
                        SVol = strAll(2)
                        MPVol = strAll(3)
                    End If

                    ' The total uses the raw fields, not the board-lot values, so the percentages
                    ' do not change with scaling. Example: 30;50;20 gives 30.00%, 50.00% and
                    ' 20.00%. A total of zero makes the division throw.
                    Dim iTotalVol As Decimal = Decimal.Parse(strAll(1)) + Decimal.Parse(strAll(2)) + Decimal.Parse(strAll(3))
                    'Always Display Volume as Normal Volume Unit
                    StockGridList.TextMatrix(i + 1, 2) = Format(Decimal.Parse(BVol), "#,##0")
                    StockGridList.TextAlignMatrix(i + 1, 2) = 2
                    StockGridList.ForeColorMatrix(i + 1, 2) = refMain.BuyColor
                    StockGridList.TextMatrix(i + 1, 3) = Format((Decimal.Parse(strAll(1)) / iTotalVol) * 100, "#,##0.00") & "%"
                    StockGridList.TextAlignMatrix(i + 1, 3) = 2
                    StockGridList.ForeColorMatrix(i + 1, 3) = refMain.BuyColor

                    StockGridList.TextMatrix(i + 1, 4) = Format(Decimal.Parse(SVol), "#,##0")
                    StockGridList.TextAlignMatrix(i + 1, 4) = 2
                    StockGridList.ForeColorMatrix(i + 1, 4) = refMain.SellColor

                    StockGridList.TextMatrix(i + 1, 5) = Format((Decimal.Parse(strAll(2)) / iTotalVol) * 100, "#,##0.00") & "%"
                    StockGridList.TextAlignMatrix(i + 1, 5) = 2
                    StockGridList.ForeColorMatrix(i + 1, 5) = refMain.SellColor

                    StockGridList.TextMatrix(i + 1, 6) = Format(Decimal.Parse(MPVol), "#,##0")
                    StockGridList.TextAlignMatrix(i + 1, 6) = 2
                    StockGridList.ForeColorMatrix(i + 1, 6) = refMain.VolumeColor
                    StockGridList.TextMatrix(i + 1, 7) = Format((Decimal.Parse(strAll(3)) / iTotalVol) * 100, "#,##0.00") & "%"
                    StockGridList.TextAlignMatrix(i + 1, 7) = 2
                    StockGridList.ForeColorMatrix(i + 1, 7) = refMain.VolumeColor
                Next
                ' Repaints once after all rows are filled.
                StockGridList.RefreshPicture()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Forwards the form's wheel events to the grid; before the grid exists the wheel does nothing.
    ''' </summary>
    Private Sub frmExpandGroupPrice_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If Me.StockGridList IsNot Nothing Then
            Me.StockGridList.OnMouseWheel(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' WithEvents lets the MouseLeave handler below attach; the grid itself is created in
    ''' DrawGridExpand.
    ''' </summary>
    Friend WithEvents StockGridList As OnlineAsset.Libraries.StockGridView.StockGridList
    ''' <summary>
    ''' Restores the default cursor on PictureBox1 whenever the grid raises MouseLeave, whatever the
    ''' row and column.
    ''' </summary>
    Private Sub StockGridList_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles StockGridList.MouseLeave
        Me.PictureBox1.Cursor = Cursors.Default
    End Sub
End Class
