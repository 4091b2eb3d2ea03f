''' <summary>
''' The figures of one year of the statement: a year header double-clicked in wcShortFinancial opens
''' it. Each statement row the control shows is listed with its label and its value and colour in
''' that year's column, drawn in the control's fonts and colours. One window is reused; closing
''' hides it.
''' </summary>
Public Class frmFinancialDetail

    Private wcShort As wcShortFinancial
    Public oGridDetail As TorneRel.Libraries.StockGridView.StockGridList
    Private m_Symbol As String = ""
    Private m_Period As String = ""

    Public Sub New(ByVal _wcShort As wcShortFinancial)
        InitializeComponent()
        wcShort = _wcShort
    End Sub

    Public Property Symbol() As String
        Get
            Return m_Symbol
        End Get
        Set(ByVal Value As String)
            m_Symbol = Value
        End Set
    End Property

    ''' <summary>
    ''' The year, AD, as the record label of the statement.
    ''' </summary>
    Public Property Period() As String
        Get
            Return m_Period
        End Get
        Set(ByVal Value As String)
            m_Period = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the grid from the control's column whose header is the period (shown in the
    ''' control's era). A period without a column gives the labels alone.
    ''' </summary>
    Public Sub ShowData()
        Try
            Dim strHead As String = wcShort.CompareToYearBE(m_Period)
            Dim intCol As Integer = 0
            For i As Integer = 3 To wcShort.oGridlist.Cols
                If wcShort.oGridlist.TextMatrix(0, i) = strHead Then intCol = i
            Next

            oGridDetail = New TorneRel.Libraries.StockGridView.StockGridList
            With oGridDetail
                .AddColumn(m_Symbol, wcShort.oGridlist.ColumnWidth(1))
                .AddColumn(strHead, wcShort.GetWidthOfText(strHead) + 40)
                For intRow As Integer = 1 To wcShort.oGridlist.Rows
                    If wcShort.oGridlist.TextMatrix(intRow, 1) <> "" Then
                        .AddItem(wcShort.oGridlist.TextMatrix(intRow, 1))
                        If intCol > 0 Then
                            .TextMatrix(.Rows, 2) = wcShort.oGridlist.TextMatrix(intRow, intCol)
                            .ForeColorMatrix(.Rows, 2) = wcShort.oGridlist.ForeColorMatrix(intRow, intCol)
                            If wcShort.GetWidthOfText(.TextMatrix(.Rows, 2)) + 20 > .ColumnWidth(2) Then
                                .ColumnWidth(2) = wcShort.GetWidthOfText(.TextMatrix(.Rows, 2)) + 20
                            End If
                        End If
                    End If
                Next
                .ColumnHeaderVisible = True
                .CanSelectionRow = False
                .CanResizeColumn = True
                .CanSwapColumn = False
                .CanSortByColumn = False
                .TopPos = 0
                .PictureBox = Me.PictureBox1
            End With
            Me.Text = m_Symbol & " : Financial Detail - " & strHead
            Me.Width = oGridDetail.ColumnWidth(1) + oGridDetail.ColumnWidth(2) + oGridDetail.VScorllBar.Width + 8
            SetStyleForm()
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid again, after the control's rows or values changed.
    ''' </summary>
    Public Sub RefreshForm()
        If Me.Visible Then
            ShowData()
        End If
    End Sub

    ''' <summary>
    ''' The control's font, grid colour, background, header and label colours.
    ''' </summary>
    Public Sub SetStyleForm()
        Try
            If oGridDetail Is Nothing Then Exit Sub
            With oGridDetail
                .FontName = wcShort.FontName
                .FontSize = wcShort.FontSize
                .ColumnBorderColor = wcShort.GridColor
                .BorderColor = wcShort.GridColor
                .BackColor = wcShort.BgColor
                For intRow As Integer = 0 To .Rows
                    .FontBoldMatrix(intRow, 1) = True
                    .TextAlignMatrix(intRow, 1) = TorneRel.Libraries.StockGridView.StockGridList.TextAlign.RIGHT_ALIGN
                    .TextAlignMatrix(intRow, 2) = TorneRel.Libraries.StockGridView.StockGridList.TextAlign.RIGHT_ALIGN
                    .ForeColorMatrix(intRow, 1) = wcShort.FontHeaderColor
                    .BackColorMatrix(intRow, 1) = If(intRow = 0, wcShort.HeaderBgColor, wcShort.SubHeaderBgColor)
                Next
                .ForeColorMatrix(0, 2) = wcShort.FontHeaderColor
                .BackColorMatrix(0, 2) = wcShort.HeaderBgColor
                .FontBoldMatrix(0, 2) = True
            End With
            Me.PictureBox1.BackColor = wcShort.BgColor
            Me.PictureBox1.Refresh()
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub frmFinancialDetail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The control keeps this window for the next year it opens, so closing only hides it.
        e.Cancel = True
        Me.Hide()
    End Sub

End Class
