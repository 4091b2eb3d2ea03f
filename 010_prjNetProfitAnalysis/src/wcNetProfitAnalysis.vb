' Fetches net-profit figures for one symbol over a range of years from a web service and shows
' them twice: as a chart that clsAxis paints on PictureBox1, and as a StockGridList table drawn on
' PictureBox2. Public properties hold appearance and query settings; before LoadControl sets
' Loaded they are only stored, and afterwards most of them apply at once and repaint. Setting
' SymbolList to an allowed symbol, or pressing Go, calls GetWebService, which sends one
' asynchronous request and blocks further requests through FlagGetWS until ws_ReturnValueCompleted
' has parsed the reply. That handler fills oAxis.ListGroup with clsGroup and clsSeries objects for
' the chart and writes one grid row per year. Years can be held in a BE form when the user's
' culture year is 543 above the en-GB year, and CompareToYearBE and CompareToYearAD convert
' between the two forms.
Imports System.Reflection
Imports System.Globalization
Imports System.Threading
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.StockGridView.StockGridList
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Class wcNetProfitAnalysis
    ''' <summary>
    ''' Set to True only as the last step of LoadControl. Setters that check it only store their
    ''' value before that point, and LoadControl then applies everything in one pass.
    ''' </summary>
    Dim Loaded As Boolean
    ''' <summary>
    ''' Scratch reference used while one group is being built in ws_ReturnValueCompleted. It is
    ''' cleared after each group is added to oAxis.ListGroup.
    ''' </summary>
    Dim oGroup As clsGroup  'Year/Quarter object
    ''' <summary>
    ''' Scratch reference for one year's quarter value in quarter mode. It is cleared after being
    ''' added to the current group's ListSeries.
    ''' </summary>
    Dim oSeries As clsSeries    'Quarter/Year object
    Dim oAxis As clsAxis    'Likely to be axis object
    ''' <summary>
    ''' Graphics for PictureBox2's window, replaced by each GetDC call. SetComBoBox and
    ''' SetMinColumnWidth measure text with it, so GetDC must have run before them, as LoadControl
    ''' arranges.
    ''' </summary>
    Dim gDC As Graphics     'Graphic object

    ''' <summary>
    ''' Table of the fetched figures. Column 1 holds the year, columns 2 to 5 hold the four quarters
    ''' and column 6 holds their sum. Data rows start at row 2.
    ''' </summary>
    Public WithEvents oGridList As StockGridList = Nothing
    ''' <summary>
    ''' Declared WithEvents so that ws_ReturnValueCompleted receives the asynchronous replies
    ''' started by GetWebService.
    ''' </summary>
    Private WithEvents ws As wsRef.Service = Nothing

    ''' <summary>
    ''' Minimum pixel width of each of the six grid columns, filled by SetMinColumnWidth from the
    ''' measured width of the matching arrTextColumn entry. ResizePictureBox never makes a column
    ''' narrower than this.
    ''' </summary>
    Dim arrMinWidthColumn(5) As Long
    Dim arrTextColumn(5) As String
    ''' <summary>
    ''' Set by the symbol box's SelectedValueChanged handler after a list selection has already
    ''' applied the symbol. The next Enter in KeyDown is then skipped instead of applying the symbol
    ''' a second time, and KeyDown clears the flag at its end.
    ''' </summary>
    Dim FlagKeyDown As Boolean = False
    ''' <summary>
    ''' True while the mouse wheel is scrolling through the closed symbol box. SelectedValueChanged
    ''' ignores changes during that time, so scrolling past items does not start a fetch for each
    ''' one.
    ''' </summary>
    Dim FlagMouseWheel As Boolean = False
    ''' <summary>
    ''' Per-combo copies of the key and wheel flags for the From year and To year boxes, used by
    ''' their own handlers in the same way as the symbol box flags.
    ''' </summary>
    Dim frFlagKeyDown As Boolean = False
    Dim frFlagMouseWheel As Boolean = False
    Dim toFlagKeyDown As Boolean = False
    Dim toFlagMouseWheel As Boolean = False
    Dim FlagClearComplete As Boolean = True
    ''' <summary>
    ''' True while no request is pending. GetWebService does nothing while it is False, and the
    ''' completion handler sets it back to True in its Finally block.
    ''' </summary>
    Dim FlagGetWS As Boolean = True
    ''' <summary>
    ''' Number of data rows now in the grid. SetNormalColor colours rows 2 to RowData + 1, and the
    ''' blank "No Data" table counts as 1.
    ''' </summary>
    Dim RowData As Integer = 0
    ''' <summary>
    ''' Divisor applied by checkNull and checkNullforGrid to every raw value. For example, a raw
    ''' "2500000" is shown and summed as 2500.
    ''' </summary>
    Dim Unit As Integer = 1000

    ''' <summary>
    ''' Set by the SymbolList setter when the symbol changes. The next reply then starts from the
    ''' consolidated value type before the zero-total fallback runs.
    ''' </summary>
    Dim bChangeSymbol As Boolean
    ''' <summary>
    ''' Once set to True it stays True, because CheckEraYear returns at once and nothing else in
    ''' this file clears it.
    ''' </summary>
    Dim bUseYearBE As Boolean = False

    ''' <summary>
    ''' The current year read through the user's default culture. Zero means it has not been read
    ''' yet, and the era checks and converters call SetCurrentYear in that case. LoadControlComboBox
    ''' builds the year lists from it.
    ''' </summary>
    Public YearCurrent As Integer = 0
    ''' <summary>
    ''' SymbolList accepts a value only if this list contains it, so a symbol missing from the list,
    ''' or an empty list, leaves the current symbol unchanged.
    ''' </summary>
    Public oListOfSymbolSetMai As New List(Of String)

#Region "Event"
    ''' <summary>
    ''' Creates the grid, the chart axis and the service proxy here rather than in LoadControl, so
    ''' that the setters that write into oAxis or ws (colours, fonts, URL, proxy, timeouts) work
    ''' before the control is loaded.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oGridList = New StockGridList
        oAxis = New clsAxis
        ws = New wsRef.Service
    End Sub
    Private Sub wcNetProfitAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
#Region "public events"
    Public Event Activated()
    Public Event Drag(ByVal Symbol As String, ByVal Color As System.Drawing.Color)
    Public Event ItemChange(ByVal Symbol As String)
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    ''' <summary>
    ''' Raised by GetWebService right after a request is issued. Both this event and LoadComplete
    ''' pass "SET" as the type in this file.
    ''' </summary>
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    ''' <summary>
    ''' Raised from the completion handler's Finally block and from its no-data path, so the host
    ''' hears about it after every reply it handles.
    ''' </summary>
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event OpenWith(ByVal Symbol As String)
    ''' <summary>
    ''' Carries the fiscal-year checkbox state. It is raised when the user toggles the checkbox and
    ''' whenever ClearData runs.
    ''' </summary>
    Public Event ShowFiscal(ByVal bShowFiscal As Boolean)

    ''' <summary>
    ''' EnableLoading is raised when a request starts and Disableloading when its reply has been
    ''' handled, including on the no-data and exception paths.
    ''' </summary>
    Public Event EnableLoading()
    Public Event Disableloading()

    ''' <summary>
    ''' Raised with the header text when the pointer is over a non-empty, non-numeric cell in row 1
    ''' of the grid.
    ''' </summary>
    Public Event MouseOverColumn(ByVal strColumn As String)
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)


#End Region


#End Region

#Region "property"
    ''' <summary>
    ''' Sent as the first argument of every service request.
    ''' </summary>
    Private m_KeyAuth As String = "YOUR_KEY_AUTH"
    Private m_BgHeadColor As Color = Color.Blue
    Private m_SubHeaderBgColor As Color = Color.DimGray
    Private m_FontHeadColor As Color = Color.White
    Private m_HighlightColor As Color = Color.Chocolate
    Private m_URL As String = ""
    Private m_AutoComplete As Boolean = True
    Private m_SymbolList As String = ""
    Private m_TempSymbolList As String = ""
    Private m_NormalColor As Color
    ''' <summary>
    ''' Stored in the BE form when bUseYearBE is set; the FromYear getter converts it back to AD.
    ''' m_ToYear works the same way.
    ''' </summary>
    Private m_FromYear As String = ""
    Private m_ToYear As String = ""
    ''' <summary>
    ''' Its numeric value is also used as the cboValueType index (0 Consolidated, 1 Company) and as
    ''' the index of the field read from each quarter's comma-separated entry in a reply.
    ''' </summary>
    Private m_TypeValue As DisplayValue = DisplayValue.Cons
    ''' <summary>
    ''' Its numeric value also matches the cboCompareBy index: 0 for Quarter and 1 for Year.
    ''' </summary>
    Private m_TypeCompare As CompareBy = CompareBy.Quarter
    Private m_DisplayMode3D As Boolean = True
    Private m_ShowFiscalYearEnd As Boolean
    ''' <summary>
    ''' Number of years offered. The year combos get m_MaxDataYear + 1 entries, and the FromYear
    ''' setter never goes below the current AD year minus (m_MaxDataYear - 1).
    ''' </summary>
    Private m_MaxDataYear As Integer

    Public Property MaxDataYear As Integer
        Get
            Return m_MaxDataYear
        End Get
        Set(ByVal value As Integer)
            m_MaxDataYear = value
        End Set
    End Property
    Public Property ShowFiscalYearEnd As Boolean
        Get
            Return m_ShowFiscalYearEnd
        End Get
        Set(ByVal value As Boolean)
            m_ShowFiscalYearEnd = value
        End Set
    End Property
    Public Property BgToolStripColor As Color
        Get
            Return m_BgToolStripColor
        End Get
        Set(ByVal value As Color)
            ' Like the other toolstrip and combo colour setters, this one ignores an unchanged
            ' value and applies the colour to the controls only after loading. Until then
            ' LoadControl applies it.
            If m_BgToolStripColor <> value Then
                m_BgToolStripColor = value
                If Loaded Then SetBgToolStripColor()
            End If
        End Set
    End Property
    Private m_BgToolStripColor As Color
    Public Property FontToolStripColor As Color
        Get
            Return m_FontToolStripColor
        End Get
        Set(ByVal value As Color)
            If m_FontToolStripColor <> value Then
                m_FontToolStripColor = value
                If Loaded Then SetFontToolStripColor()
            End If
        End Set
    End Property
    Private m_FontToolStripColor As Color

    Public Property BgComboBoxColor As Color
        Get
            Return m_BgComboBoxColor
        End Get
        Set(ByVal value As Color)
            If m_BgComboBoxColor <> value Then
                m_BgComboBoxColor = value
                If Loaded Then SetBgComboBoxColor()
            End If
        End Set
    End Property
    Private m_BgComboBoxColor As Color
    Public Property FontComboBoxColor As Color
        Get
            Return m_FontComboBoxColor
        End Get
        Set(ByVal value As Color)
            If m_FontComboBoxColor <> value Then
                m_FontComboBoxColor = value
                If Loaded Then SetFontComboBoxColor()
            End If
        End Set
    End Property
    Private m_FontComboBoxColor As Color

    ''' <summary>
    ''' Exposes the chart's picture box so the host can reach it directly.
    ''' </summary>
    Public ReadOnly Property [PictureBox] As PictureBox
        Get
            Return Me.PictureBox1
        End Get
    End Property
    Public Property KeyAuth As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            If m_KeyAuth <> value Then
                m_KeyAuth = value
            End If
        End Set
    End Property
    Public Property URL As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            If m_URL <> value Then
                m_URL = value
                ' Applied to the proxy at once, so the next request goes to the new address even
                ' if the control is already loaded.
                ws.Url = m_URL
            End If
        End Set
    End Property
    Public Property TypeValue As DisplayValue
        Get
            Return m_TypeValue
        End Get
        Set(ByVal value As DisplayValue)
            If m_TypeValue <> value Then
                m_TypeValue = value
                ' The Tag carries the setting to LoadControlComboBox, which selects the matching
                ' index when it builds the combo. The combo's current selection is not changed
                ' here. TypeCompare, DisplayMode3D and DisplayModeColor use their combos' Tags in
                ' the same way.
                cboValueType.Tag = value
            End If
        End Set
    End Property
    Public Property SymbolList As String
        Get
            Return m_SymbolList
        End Get
        Set(ByVal value As String)
            ' The Contains check uses exact string equality, and callers pass upper-cased text. If
            ' the value is not found, nothing changes and no fetch starts.
            If value <> m_SymbolList Then
                If oListOfSymbolSetMai.Contains(value) = True Then
                    ComboBox_AutoComplete.Text = value
                    m_SymbolList = value
                    m_TempSymbolList = value
                    ' A new symbol always starts from consolidated values, and bChangeSymbol makes
                    ' the reply handler reset the value combo to match.
                    TypeValue = DisplayValue.Cons
                    bChangeSymbol = True
                    ' Before loading, only the symbol is stored, and LoadControl fetches it later
                    ' because m_SymbolList is then non-empty.
                    If Loaded Then
                        GetWebService()
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the symbol typed or picked in the box until it is applied. btnGo_Click copies it into
    ''' SymbolList.
    ''' </summary>
    Public Property TempSymbolList As String
        Get
            Return m_TempSymbolList
        End Get
        Set(ByVal value As String)
            If value <> m_TempSymbolList Then
                m_TempSymbolList = value
            End If
        End Set
    End Property
    Public Property FromYear As String
        Get
            ' Callers always receive the AD form, even though the BE form may be stored.
            Return CompareToYearAD(m_FromYear)
        End Get
        Set(ByVal value As String)
            If value <> m_FromYear Then
                Try
                    ' Runs first so that bUseYearBE is known before CompareToYearBE decides
                    ' whether to convert.
                    CheckEraYear()

                    ' An empty value, or a number below the floor, is replaced by the floor.
                    ' Now.Year is always the Gregorian year, so with m_MaxDataYear = 10 the floor
                    ' is that year minus 9. A value already in the BE form is large enough to pass
                    ' this test unchanged.
                    If value = "" OrElse (IsNumeric(value) AndAlso CDbl(value) < (Now.Year - (m_MaxDataYear - 1))) Then
                        value = Now.Year - (m_MaxDataYear - 1)
                    End If

                    ' Converts only when bUseYearBE is set and the value is at least 500 below
                    ' YearCurrent. With YearCurrent 2567, "2020" becomes 2563, while "2563" is
                    ' stored as it is.
                    value = CompareToYearBE(value)

                    m_FromYear = value
                    cboFromYear.Tag = value

                Catch ex As Exception
                    ' If anything above throws, the AD floor year is stored without BE conversion,
                    ' and cboFromYear.Tag keeps its previous value.
                    m_FromYear = Now.Year - (m_MaxDataYear - 1)
                End Try

            End If
        End Set
    End Property
    Public Property ToYear As String
        Get
            Return CompareToYearAD(m_ToYear)
        End Get
        Set(ByVal value As String)
            ' Unlike FromYear, no floor or empty-value replacement is applied here; the value is
            ' only converted to the BE form when needed.
            If value <> m_ToYear Then
                CheckEraYear()
                value = CompareToYearBE(value)
                m_ToYear = value
                cboToYear.Tag = value
            End If
        End Set
    End Property
    Public Property HeaderBgColor As Color
        Get
            Return m_BgHeadColor
        End Get
        Set(ByVal value As Color)
            ' This setter and the other header colour setters assign and repaint even when the
            ' value is unchanged, unlike the colour properties that compare first.
            m_BgHeadColor = value
            If Loaded Then
                SetBgHeadColor()
                Me.PictureBox1.Refresh()
                Me.PictureBox2.Refresh()
            End If
        End Set
    End Property
    Public Property SubHeaderBgColor As Color
        Get
            Return m_SubHeaderBgColor
        End Get
        Set(ByVal value As Color)
            m_SubHeaderBgColor = value
            If Loaded Then
                SetSubHeaderBgColor()
                Me.PictureBox1.Refresh()
                Me.PictureBox2.Refresh()
            End If
        End Set
    End Property
    Public Property FontHeaderColor As Color
        Get
            Return m_FontHeadColor
        End Get
        Set(ByVal value As Color)
            m_FontHeadColor = value
            If Loaded Then
                SetFontHeadColor()
                Me.PictureBox1.Refresh()
                Me.PictureBox2.Refresh()
            End If
        End Set
    End Property
    Public Property HighLightColor As Color
        Get
            Return m_HighlightColor
        End Get
        Set(ByVal value As Color)
            m_HighlightColor = value
            If Loaded Then
                SetHighLightColor()
                Me.PictureBox1.Refresh()
                Me.PictureBox2.Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The colour lives on oAxis so that chart painting reads it directly. SetBgcolor copies it to
    ''' the boxes, to the grid cells and to the checkbox.
    ''' </summary>
    Public Property BgColor As Color
        Get
            Return oAxis.m_BgColor
        End Get
        Set(ByVal value As Color)
            If value <> oAxis.m_BgColor Then
                oAxis.m_BgColor = value
                If Loaded Then
                    SetBgcolor()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property UpColor As Color
        Get
            Return oAxis.m_ColorUp
        End Get
        Set(ByVal value As Color)
            ' Changing either sign colour recolours every numeric grid cell through
            ' SetNormalColor, because the cell colour depends on the sign of its value.
            If oAxis.m_ColorUp <> value Then
                oAxis.m_ColorUp = value
                If Loaded Then
                    SetNormalColor()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property DownColor As Color
        Get
            Return oAxis.m_ColorDown
        End Get
        Set(ByVal value As Color)
            If oAxis.m_ColorDown <> value Then
                oAxis.m_ColorDown = value
                If Loaded Then
                    SetNormalColor()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If

            End If
        End Set
    End Property
    Public Property NoChgColor As Color
        Get
            Return oAxis.m_ColorNoChg
        End Get
        Set(ByVal value As Color)
            ' Stored on oAxis for the chart and followed only by a repaint. Zero-valued grid cells
            ' use NormalColor in SetNormalColor instead.
            If oAxis.m_ColorNoChg <> value Then
                oAxis.m_ColorNoChg = value
                If Loaded Then
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property GridColor As Color
        Get
            Return oAxis.m_GridColor
        End Get
        Set(ByVal value As Color)
            If oAxis.m_GridColor <> value Then
                oAxis.m_GridColor = value
                ' The scale lines of the chart take the same colour as the grid borders.
                oAxis.m_ColorScaleLine = value
                If Loaded Then
                    SetGridColor()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property FontName As String
        Get
            Return oAxis.m_FontName
        End Get
        Set(ByVal value As String)
            ' A new font changes text widths, so the minimum column widths are measured again and
            ' the columns resized before the repaint. FontSize follows the same order.
            If value <> oAxis.m_FontName Then
                oAxis.m_FontName = value
                If Loaded Then
                    SetFontName()
                    SetMinColumnWidth()
                    ResizePictureBox()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property FontSize As Integer
        Get
            Return oAxis.m_FontSize
        End Get
        Set(ByVal value As Integer)
            If value <> oAxis.m_FontSize Then
                oAxis.m_FontSize = value
                If Loaded Then
                    SetFontSize()
                    SetMinColumnWidth()
                    ResizePictureBox()
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property NormalColor As Color
        Get
            Return m_NormalColor
        End Get
        Set(value As Color)
            If value <> m_NormalColor Then
                m_NormalColor = value
                ' The chart's scale colour is updated only after loading, so a value set before
                ' LoadControl reaches the grid cells but not oAxis.m_ScaleColor.
                If Loaded Then
                    SetNormalColor()
                    oAxis.m_ScaleColor = value
                    Me.PictureBox1.Refresh()
                    Me.PictureBox2.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property AutoComplete As Boolean
        Get
            Return m_AutoComplete
        End Get
        Set(ByVal value As Boolean)
            ' Also decides which key handler acts on Enter in the symbol and year boxes: KeyDown
            ' when True, KeyPress when False.
            m_AutoComplete = value
            If Loaded Then
                initialAutoComplete()
            End If
        End Set
    End Property
    Public WriteOnly Property SetIProxy() As System.Net.WebProxy
        Set(ByVal value As System.Net.WebProxy)
            ws.Proxy = value
        End Set
    End Property

    ''' <summary>
    ''' Set time out for Web Service
    ''' </summary>
    ''' <value>Time out</value>
    ''' <remarks>Parameter "TimeOut" in milliseconds</remarks>
    Public WriteOnly Property SetMyTimeOut As Integer
        Set(value As Integer)

            ' ws is created in New, so this and the other proxy setters below pass the value
            ' through unless ws has been replaced.
            If Not ws Is Nothing Then
                ws.Timeout = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change or set web service MyKeepAlive property
    ''' </summary>
    ''' <value>True/False</value>
    ''' <remarks>Is true then kee sockert connection is open</remarks>
    Public WriteOnly Property SetMyKeepAlive As Boolean
        Set(value As Boolean)

            If Not ws Is Nothing Then
                ws.MyKeepAlive = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Change or set web service protocol version
    ''' </summary>
    ''' <value>Soap Protocol Version</value>
    ''' <remarks>Only Soap WebService</remarks>
    Public WriteOnly Property SetMySoapVersion As System.Web.Services.Protocols.SoapProtocolVersion
        Set(value As System.Web.Services.Protocols.SoapProtocolVersion)

            If Not ws Is Nothing Then
                ws.SoapVersion = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change or set web service Http Version
    ''' </summary>
    ''' <value>Http Version</value>
    Public WriteOnly Property SetMyHttpVersion As Version
        Set(value As Version)

            If Not ws Is Nothing Then
                ws.MyHttpVersion = value
            End If
        End Set
    End Property

    Public Property ComboBox As ComboBox
        Get
            Return Me.ComboBox_AutoComplete
        End Get
        Set(value As ComboBox)
            Me.ComboBox_AutoComplete = value
        End Set
    End Property
    Public Property TypeCompare As CompareBy
        Get
            Return m_TypeCompare
        End Get
        Set(ByVal value As CompareBy)
            If m_TypeCompare <> value Then
                m_TypeCompare = value
                cboCompareBy.Tag = value
            End If
        End Set
    End Property
    Public Property DisplayMode3D As Boolean
        Get
            Return m_DisplayMode3D
        End Get
        Set(ByVal value As Boolean)
            m_DisplayMode3D = value
            cboMode3D.Tag = value
        End Set
    End Property
    ''' <summary>
    ''' Takes 0 or 1 from btnGo_Click. On load, a Tag of "1" selects the UpDown variant of the 2D or
    ''' 3D mode.
    ''' </summary>
    Public Property DisplayModeColor As Byte
        Get
            Return m_DisplayModeColor
        End Get
        Set(ByVal value As Byte)
            If m_DisplayModeColor <> value Then
                m_DisplayModeColor = value
                cboModeColor.Tag = value
            End If
        End Set
    End Property
    Dim m_DisplayModeColor As Byte
#End Region

#Region "public function"
    Public Sub OnEsc()
    End Sub
    ''' <summary>
    ''' Moves keyboard focus to the symbol box.
    ''' </summary>
    Public Sub OnSpaceBar()
        ComboBox_AutoComplete.Focus()
    End Sub
#End Region

#Region "private function"
#Region "format function"
    Private Sub SetFontToolStripColor()
        Try
            lblFrom.ForeColor = m_FontToolStripColor
            lblTo.ForeColor = m_FontToolStripColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFontToolStripColor ", ex.Message)
        End Try
    End Sub
    Private Sub SetBgToolStripColor()
        Try
            lblFrom.BackColor = m_BgToolStripColor
            lblTo.BackColor = m_BgToolStripColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgToolStripColor ", ex.Message)
        End Try
    End Sub
    Private Sub SetFontComboBoxColor()
        Try
            cboCompareBy.ForeColor = m_FontComboBoxColor
            cboFromYear.ForeColor = m_FontComboBoxColor
            cboMode3D.ForeColor = m_FontComboBoxColor
            cboToYear.ForeColor = m_FontComboBoxColor
            cboValueType.ForeColor = m_FontComboBoxColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgComboBoxColor ", ex.Message)
        End Try
    End Sub
    Private Sub SetBgComboBoxColor()
        Try
            cboCompareBy.BackColor = m_BgComboBoxColor
            cboFromYear.BackColor = m_BgComboBoxColor
            cboMode3D.BackColor = m_BgComboBoxColor
            cboToYear.BackColor = m_BgComboBoxColor
            cboValueType.BackColor = m_BgComboBoxColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgComboBoxColor ", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Borders are turned on, and the outer border and column borders share one colour.
    ''' </summary>
    Private Sub SetGridColor()
        oGridList.Border = True
        oGridList.BorderColor = oAxis.m_GridColor
        oGridList.ColumnBorderColor = oAxis.m_GridColor
    End Sub
    ''' <summary>
    ''' Column 1 keeps its sub-header colour, while each data cell from row 2 and column 2 gets the
    ''' plain background. This also clears a highlight left by a chart click, and errors are
    ''' ignored.
    ''' </summary>
    Private Sub SetBgcolor()
        Dim row As Byte = 2
        Dim col As Byte = 2
        Try

            Me.PictureBox1.BackColor = oAxis.m_BgColor
            Me.BackColor = oAxis.m_BgColor
            If oGridList.Rows > 1 Then

                For col = 2 To bytColumn
                    For row = 2 To oGridList.Rows
                        Call RefreshBgColor(row, col, oAxis.m_BgColor)
                    Next
                Next
            End If

            chbShowFiscalYearEnd.BackColor = oAxis.m_BgColor
            Me.PictureBox2.BackColor = oAxis.m_BgColor

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Row 1 is the header row in the grid's indexing, so only that row's cells get the header
    ''' background.
    ''' </summary>
    Private Sub SetBgHeadColor()
        Dim col As Byte
        For col = 1 To bytColumn
            oGridList.BackColorMatrix(1, col) = m_BgHeadColor
        Next
    End Sub
    Private Sub SetSubHeaderBgColor()
        Dim row As Byte
        Try

            If oGridList.Rows > 1 Then
                For row = 2 To oGridList.Rows
                    ' Rows whose first cell contains "No Data" keep their own background, so the
                    ' blank-table message is not styled as a year label.
                    If InStr(oGridList.TextMatrix(row, 1), "No Data") <= 0 Then
                        oGridList.BackColorMatrix(row, 1) = m_SubHeaderBgColor
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The header row is made bold in the header font colour. Column 1 of every later row, which
    ''' holds the year, takes the same font colour, and the checkbox text follows it too.
    ''' </summary>
    Private Sub SetFontHeadColor()
        Dim col As Byte
        Dim row As Byte
        Try
            For col = 1 To bytColumn
                oGridList.ForeColorMatrix(1, col) = m_FontHeadColor
                oGridList.FontBoldMatrix(1, col) = True
            Next
            If oGridList.Rows > 1 Then
                For row = 2 To oGridList.Rows
                    oGridList.ForeColorMatrix(row, 1) = m_FontHeadColor
                Next

            End If
            chbShowFiscalYearEnd.ForeColor = m_FontHeadColor
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only the cell recorded by the last chart click is recoloured; when old_Row is 0,
    ''' RefreshBgColor leaves it alone.
    ''' </summary>
    Private Sub SetHighLightColor()
        Try
            Call RefreshBgColor(old_Row, old_Col, m_HighlightColor)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The fiscal checkbox is placed relative to PictureBox2, so it is moved again whenever the
    ''' grid font changes.
    ''' </summary>
    Private Sub SetFontSize()
        oGridList.FontSize = oAxis.m_FontSize
        SetPositionFiscalYearEnd()
    End Sub
    Private Sub SetFontName()
        oGridList.FontName = oAxis.m_FontName
        SetPositionFiscalYearEnd()
    End Sub
    ''' <summary>
    ''' Colours each data cell in rows 2 to RowData + 1 and columns 2 to 6 by the sign of its text.
    ''' A positive value gets UpColor and a negative one DownColor, so "-12.50" is drawn in
    ''' DownColor. Zero or non-numeric text such as "N/A" gets NormalColor.
    ''' </summary>
    Private Sub SetNormalColor()
        Dim row As Byte = 0
        Dim col As Byte = 0
        Dim strValue As String = ""

        If oGridList.Rows > 1 Then
            For row = 2 To RowData + 1
                For col = 2 To bytColumn
                    strValue = oGridList.TextMatrix(row, col)
                    If strValue <> "" AndAlso IsNumeric(strValue) Then
                        If CDbl(strValue) > 0 Then
                            oGridList.ForeColorMatrix(row, col) = UpColor
                        ElseIf CDbl(strValue) < 0 Then
                            oGridList.ForeColorMatrix(row, col) = DownColor
                        Else
                            oGridList.ForeColorMatrix(row, col) = Me.m_NormalColor
                        End If
                    Else
                        oGridList.ForeColorMatrix(row, col) = Me.m_NormalColor
                    End If
                Next
            Next
        End If
    End Sub
#End Region

#Region "Layout function"
    ''' <summary>
    ''' Lays out the toolbar left to right, starting at x = 1, with each control placed after the
    ''' right edge of the one before it and gaps of 8 or 9 pixels. The symbol and year boxes are
    ''' sized by measuring fixed sample strings with gDC in the box's own font.
    ''' </summary>
    Private Sub SetComBoBox()
        Dim fnt As Font
        Dim fntBold As Font
        fnt = New Font(ComboBox_AutoComplete.Font.Name, ComboBox_AutoComplete.Font.Size)
        fntBold = New Font(ComboBox_AutoComplete.Font.Name, ComboBox_AutoComplete.Font.Size, FontStyle.Bold)
        Dim nTop As Integer = 1
        ComboBox_AutoComplete.Left = 1
        ComboBox_AutoComplete.Top = nTop
        ComboBox_AutoComplete.Width = gDC.MeasureString("XXXXXXXXXXXXX", fnt).Width

        lblFrom.Left = ComboBox_AutoComplete.Right + 8
        cboFromYear.Top = nTop
        cboFromYear.Left = lblFrom.Left + lblFrom.Width
        cboFromYear.Width = gDC.MeasureString("xxxxxxxx", fnt).Width

        lblTo.Left = cboFromYear.Right + 8
        cboToYear.Top = nTop
        cboToYear.Left = lblTo.Right
        cboToYear.Width = gDC.MeasureString("xxxxxxxx", fnt).Width

        cboValueType.Top = nTop
        cboValueType.Left = cboToYear.Right + 9


        cboCompareBy.Top = nTop
        cboCompareBy.Left = cboValueType.Right + 9

        cboMode3D.Top = nTop
        cboMode3D.Left = cboCompareBy.Right + 9

        btnGo.Left = cboMode3D.Right + 9
    End Sub
    ''' <summary>
    ''' Sets the chart height to half the control height plus a tenth of it, which is 60 percent. A
    ''' 400-pixel control gives 200 + 40 = 240.
    ''' </summary>
    Private Sub SetGridPosition()
        'posisition of pictureBox
        Me.PictureBox1.Height = (Me.Height / 2) + (Me.Height * 2 / 20)
    End Sub
    ''' <summary>
    ''' Runs once. Its order matters: the era check sets YearCurrent before the year lists are
    ''' built, GetDC comes before any text measuring, and the grid columns exist before fonts and
    ''' widths are applied. Loaded is set last, so setters called before this point only store their
    ''' values.
    ''' </summary>
    Public Sub LoadControl()
        If Loaded = False Then
            'Size the userControl
            Me.chbShowFiscalYearEnd.Visible = False
            Me.chbShowFiscalYearEnd.BackColor = oAxis.m_BgColor

            Me.PictureBox1.BackColor = oAxis.m_BgColor
            Me.PictureBox2.BackColor = oAxis.m_BgColor
            oAxis.Height = Me.Height
            oAxis.Width = Me.Width

            ' Reads YearCurrent if it is still 0 and decides bUseYearBE, both of which
            ' LoadControlComboBox needs.
            CheckEraYear()

            'GetDC
            Call GetDC()
            'set initial Autocomplete
            Call initialAutoComplete()

            'Set LoadConTrol ComboMo
            Call LoadControlComboBox()

            'DrawLayout
            Call DrawTableNewGrid()
            Call SetFontSize()
            Call SetFontName()
            Call SetFontHeadColor()
            Call SetNormalColor()
            Call SetGridColor()
            Call SetComBoBox()
            Call SetMinColumnWidth()
            SetGridPosition()

            ' Attached only after LoadControlComboBox has made its initial selections, so those
            ' selections do not run the FromYear and ToYear setters.
            AddHandler cboFromYear.SelectedIndexChanged, AddressOf cboYear_SelectedValueChanged
            AddHandler cboToYear.SelectedIndexChanged, AddressOf cboYear_SelectedValueChanged

            SetBgComboBoxColor()
            SetFontComboBoxColor()
            SetBgToolStripColor()
            SetFontToolStripColor()

            ' A symbol assigned before loading was only stored, and this is where it is first
            ' fetched.
            If m_SymbolList <> "" Then
                Call GetWebService()
                ComboBox_AutoComplete.Text = m_SymbolList
            End If

            Me.PictureBox1.Refresh()
            Me.PictureBox2.Refresh()

            Loaded = True
        End If

    End Sub
    ''' <summary>
    ''' Places the checkbox just above PictureBox2, against the left edge.
    ''' </summary>
    Private Sub SetPositionFiscalYearEnd()
        Try
            chbShowFiscalYearEnd.Top = PictureBox2.Top - (chbShowFiscalYearEnd.Height)
            chbShowFiscalYearEnd.Left = 1
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Clear , delete , draw Table function"
    ''' <summary>
    ''' Empties the grid and the chart's groups ahead of a new fetch, or when the symbol box is
    ''' cleared. The fiscal checkbox is hidden and the fiscal text dropped only when the symbol box
    ''' is empty.
    ''' </summary>
    Private Sub ClearData()
        Try

            Try
                If oGridList.Rows > 0 Then
                    oGridList.RemoveAllItem()
                End If
                Me.PictureBox2.Refresh()
            Catch ex As Exception
            End Try

            SetBgHeadColor()
            SetFontHeadColor()
            oAxis.ListGroup.Clear()
            FlagClearComplete = True
            If ComboBox_AutoComplete.Text = "" Then
                FiscalYearEnd = ""
                chbShowFiscalYearEnd.Visible = False
                chbShowFiscalYearEnd.Checked = False
            End If
            ' An empty symbol tells the host that nothing is shown now.
            RaiseEvent ItemChange("")
            RaiseEvent ShowFiscal(Me.chbShowFiscalYearEnd.Checked)
            Me.PictureBox1.Refresh()
            Me.PictureBox2.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Year items run from YearCurrent + 1 downward, with m_MaxDataYear + 1 entries in all. With
    ''' YearCurrent 2567 and m_MaxDataYear 10, the list is 2568 down to 2558. The default From year,
    ''' YearCurrent - 9 = 2558, is the last item, and the default To year, 2568, is the first.
    ''' </summary>
    Private Sub LoadControlComboBox()
        Dim yearItem As Integer = 0
        Dim i As Byte
        Dim tag As String = "2D-UpDown"
        Dim tag3D As String = "3D-UpDown"

        Try

            'create FromYear, ToYear
            For i = 0 To m_MaxDataYear
                yearItem = Me.YearCurrent + 1 - i
                cboFromYear.Items.Add(yearItem)
                cboToYear.Items.Add(yearItem)
            Next

            If cboFromYear.Tag IsNot Nothing AndAlso IsNumeric(cboFromYear.Tag) Then
                ' A numeric Tag, meaning a year stored through the FromYear property, takes
                ' precedence over the default selection.
                cboFromYear.Text = cboFromYear.Tag
            Else
                cboFromYear.SelectedItem = Me.YearCurrent - (m_MaxDataYear - 1)
            End If
            If cboToYear.Tag IsNot Nothing AndAlso IsNumeric(cboToYear.Tag) Then
                cboToYear.Text = cboToYear.Tag
            Else
                cboToYear.SelectedItem = Me.YearCurrent + 1 '+1 Year
            End If



            ''Create ValueType combobox          
            cboValueType.Items.Add("Consolidated")
            cboValueType.Items.Add("Company")
            If cboValueType.Tag IsNot Nothing AndAlso cboValueType.Tag.ToString <> "" Then
                ' The Tag holds the enum value, which is used directly as the index.
                cboValueType.SelectedIndex = CType(cboValueType.Tag, Integer)
            Else
                cboValueType.SelectedItem = "Consolidated"
            End If


            'create Compare By combobox
            cboCompareBy.Items.Add("Quarter")
            cboCompareBy.Items.Add("Year")
            If cboCompareBy.Tag IsNot Nothing AndAlso cboCompareBy.Tag.ToString <> "" Then
                cboCompareBy.SelectedIndex = CType(cboCompareBy.Tag, Integer)
            Else
                cboCompareBy.SelectedItem = "Quarter"
            End If

            'create 3D combobox
            cboMode3D.Items.Add("2D")
            cboMode3D.Items.Add(tag)
            cboMode3D.Items.Add("3D")
            cboMode3D.Items.Add(tag3D)
            cboMode3D.SelectedItem = "2D"
            If cboMode3D.Tag IsNot Nothing AndAlso cboMode3D.Tag.ToString <> "" Then
                ' A Tag of True selects 3D, and a colour Tag of "1" switches to the UpDown variant
                ' of whichever mode was chosen.
                If cboMode3D.Tag.ToString = True.ToString Then
                    cboMode3D.SelectedItem = "3D"
                    If cboModeColor.Tag IsNot Nothing AndAlso cboModeColor.Tag.ToString <> "" Then
                        If cboModeColor.Tag.ToString = "1" Then
                            cboMode3D.SelectedItem = tag3D
                        End If
                    End If
                Else
                    If cboModeColor.Tag IsNot Nothing AndAlso cboModeColor.Tag.ToString <> "" Then
                        If cboModeColor.Tag.ToString = "1" Then
                            cboMode3D.SelectedItem = tag
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub LoadControlComboBox - ", ex.Message)
        End Try
    End Sub
    Private Sub DrawTable()
        Dim rows As Byte = 0

        Try
            With oGridList
                'Add Column
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)
                .AddColumn("", (Me.Width1 * Me.PictureBox1.Width) / 100)

                'Set BackGround Color
                .ColumnHeaderVisible = False
                .AddItem("")
                .Border = True
                .BackColorMatrix(1, 1) = m_BgHeadColor
                .ForeColorMatrix(1, 1) = m_FontHeadColor
                .BackColorMatrix(1, 2) = m_BgHeadColor
                .ForeColorMatrix(1, 2) = m_FontHeadColor
                .BackColorMatrix(1, 3) = m_BgHeadColor
                .ForeColorMatrix(1, 3) = m_FontHeadColor
                .BackColorMatrix(1, 4) = m_BgHeadColor
                .ForeColorMatrix(1, 4) = m_FontHeadColor
                .BackColorMatrix(1, 5) = m_BgHeadColor
                .ForeColorMatrix(1, 5) = m_FontHeadColor
                .BackColorMatrix(1, 6) = m_BgHeadColor
                .ForeColorMatrix(1, 6) = m_FontHeadColor


                'Write Data
                .TextMatrix(1, 1) = "Year"
                .TextMatrix(1, 2) = "1Q"
                .TextMatrix(1, 3) = "2Q"
                .TextMatrix(1, 4) = "3Q"
                .TextMatrix(1, 5) = "4Q"
                .TextMatrix(1, 6) = "Sum"


                'Set Font Head Column
                .FontBoldMatrix(1, 1) = True
                .FontBoldMatrix(1, 2) = True
                .FontBoldMatrix(1, 3) = True
                .FontBoldMatrix(1, 4) = True
                .FontBoldMatrix(1, 5) = True
                .FontBoldMatrix(1, 6) = True

                arrTextColumn(0) = "XXXX"
                arrTextColumn(1) = "XXXX"
                arrTextColumn(2) = "XXXX"
                arrTextColumn(3) = "XXXX"
                arrTextColumn(4) = "XXXX"
                arrTextColumn(5) = "XXXX"

            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub DrawTable", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each of the six columns is Width1 percent of the chart width, so a 600-pixel PictureBox1
    ''' gives columns of 99.6, rounded to 100. The grid draws into PictureBox2 and puts data from
    ''' row 2 onward, and it is locked against swapping, resizing, sorting and row selection.
    ''' </summary>
    Private Sub DrawTableNewGrid()
        Try

            With oGridList
                'Add Column
                .AddColumn("Year", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Year", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .AddColumn("Q1", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Q1", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .AddColumn("Q2", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Q2", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .AddColumn("Q3", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Q3", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .AddColumn("Q4", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Q4", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .AddColumn("Sum", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100), m_FontHeadColor, m_BgHeadColor, 1)
                .InitialEditColumn("Sum", Math.Round((Me.Width1 * Me.PictureBox1.Width) / 100))

                .PictureBox = PictureBox2
                .ColumnHeaderVisible = True
                .CanSwapColumn = False
                .CanResizeColumn = False
                .CanSortByColumn = False
                .ColumnBorder3D = System.Windows.Forms.Border3DStyle.Adjust
                .CanSelectionRow = False
                .AutoScrollBar = True
                .StepFirstRow = 2
                .StepFirstCol = 1
            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub DrawTableNewGrid", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Adds a single row whose first cell is given a merge count of 5 and the text "No Data".
    ''' SetSubHeaderBgColor recognises this text and leaves that cell alone.
    ''' </summary>
    Private Sub ShowBlankTable()
        With oGridList
            .AddItem("")
            .MergeColumnMatrix(2, 1) = 5
            .TextMatrix(2, 1) = "No Data"
        End With
        SetBgHeadColor()
        SetFontHeadColor()
        SetNormalColor()
        Me.PictureBox1.Refresh()
        Me.PictureBox2.Refresh()
    End Sub
#End Region
#Region "Draw,Mouse Event"
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        RaiseEvent Activated()
    End Sub
    ''' <summary>
    ''' Handles both MouseDown and MouseClick, so the host is notified and PictureBox2 takes focus,
    ''' which PictureBox2_MouseWheel needs in order to receive wheel input.
    ''' </summary>
    Private Sub PictureBox2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown, PictureBox2.MouseClick
        RaiseEvent Activated()
        PictureBox2.Focus()
    End Sub
    ''' <summary>
    ''' Maps a click on a chart bar to its grid cell and highlights that cell, after first returning
    ''' the previously highlighted cell to the background colour.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim dRow As Single
        Dim dCol As Single
        Dim mX As Single
        Dim mY As Single

        Try
            'add to check event OncLick
            RaiseEvent Activated()
            mX = e.X
            mY = e.Y
            dRow = 2
            dCol = 2

            ' Raised on every mouse down, before the hit test, whether or not a bar is hit.
            RaiseEvent OpenWith(Me.m_SymbolList)

            Call RefreshBgColor(old_Row, old_Col, oAxis.m_BgColor)
            Dim sSeries As clsSeries
            Dim group As clsGroup
            Dim group1 As clsGroup
            If TypeCompare = CompareBy.Year Then
                For Each group1 In oAxis.ListGroup
                    'Find Small Group
                    With group1
                        If (mX >= .Left And mX <= .Left + .Width) AndAlso (mY >= .Top And mY <= .Top + .Height) Then
                            ' Grid rows are written in reverse order of ListGroup, so group index
                            ' i is at row Count + 1 - i. With 5 groups, index 0 is row 6 and index
                            ' 4 is row 2. Column 6 is the Sum column.
                            dRow = oAxis.ListGroup.Count + 1 - oAxis.ListGroup.IndexOf(group1)
                            dCol = 6
                            Call RefreshBgColor(dRow, dCol, m_HighlightColor)
                            old_Row = dRow
                            old_Col = dCol
                            Return
                        End If
                    End With
                Next
            Else
                For Each group In oAxis.ListGroup
                    For Each sSeries In group.ListSeries
                        With sSeries
                            If (mX >= .Left And mX <= .Left + .Width) AndAlso (mY >= .Top And mY <= .Top + .Height) Then
                                ' Each series in a quarter group stands for one year entry, so the
                                ' same reverse mapping gives the row. The digit in the group name
                                ' "Qn" plus one gives the column, so "Q3" maps to column 4.
                                dRow = group.ListSeries.Count + 1 - group.ListSeries.IndexOf(sSeries)
                                dCol = group.Name.Substring(1, 1) + 1

                                Call RefreshBgColor(dRow, dCol, m_HighlightColor)
                                old_Row = dRow
                                old_Col = dCol

                                Return
                            End If
                        End With
                    Next
                Next
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseClick", ex.Message)
        End Try

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
    End Sub

    ''' <summary>
    ''' All chart drawing is done by oAxis.DrawAxis from the current settings and the groups built
    ''' by the reply handler. An exception during painting is discarded.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            Call oAxis.DrawAxis(e.Graphics, Me.TypeValue, TypeCompare, DisplayMode3D, DisplayModeColor, ShowFiscalYearEnd, FiscalYearEnd, e, Me)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        If Loaded Then
            ' The axis is sized to the whole control rather than to the picture box.
            oAxis.Width = Me.Width
            oAxis.Height = Me.Height
            Call ResizePictureBox()
            Me.PictureBox1.Refresh()
            SetPositionFiscalYearEnd()
        End If
    End Sub
    ''' <summary>
    ''' Sets each column width to Width1 percent of the chart width, but never below that column's
    ''' measured minimum. A 300-pixel chart gives 49.8, stored as 50 in the Long, and a minimum of
    ''' 60 would win. A new Graphics is then taken for drawing cells.
    ''' </summary>
    Private Sub ResizePictureBox()

        Dim IntCol As Byte = 0
        Dim inWidthColumn As Long = 0
        Try
            SetGridPosition()
            If Me.PictureBox1.Width > 0 And Me.PictureBox1.Height > 0 And Loaded Then
                For IntCol = 1 To bytColumn
                    inWidthColumn = (Me.Width1 * Me.PictureBox1.Width) / 100
                    If inWidthColumn < arrMinWidthColumn(IntCol - 1) Then
                        inWidthColumn = arrMinWidthColumn(IntCol - 1)
                    End If
                    oGridList.ColumnWidth(IntCol) = inWidthColumn
                Next

                Call GetDC()
                Me.PictureBox1.Refresh()
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ReSizePictureBox", ex.Message)
        End Try
    End Sub

#Region "Mouse event"
#Region "combobox symbollist"
    ''' <summary>
    ''' Opening the list clears the wheel flag, so a choice made from the open list is applied.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.DropDown
        FlagMouseWheel = False
    End Sub
    Private Sub ComboBox_AutoComplete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox_AutoComplete.KeyDown
        Dim strValue As String = ""
        Try

            ' Applies on Enter only when autocomplete is on and no list selection has just been
            ' applied. The KeyPress handler covers the case where autocomplete is off.
            If (e.KeyCode = Keys.Enter And m_AutoComplete = True) And Not FlagKeyDown Then
                strValue = ComboBox_AutoComplete.Text.ToUpper
                If strValue = "" Then
                    Call ClearData()
                    TempSymbolList = ""
                    FlagMouseWheel = False
                    Exit Sub
                Else
                    ' Text that is not an exact entry of the autocomplete source is ignored. After
                    ' that, the SymbolList setter checks it again against oListOfSymbolSetMai.
                    If Not CheckInAutoComplete(strValue) Then Return
                    TempSymbolList = UCase(Trim(ComboBox_AutoComplete.Text))
                    SymbolList = TempSymbolList
                End If

            End If
            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyDown", ex.Message)
        End Try

    End Sub
    Private Sub ComboBox_AutoComplete_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox_AutoComplete.KeyPress
        Dim strValue As String = ""
        Try

            ' Mirrors the KeyDown logic for boxes without autocomplete; in that mode KeyDown
            ' ignores Enter.
            If (Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter) And Me.m_AutoComplete = False Then
                strValue = ComboBox_AutoComplete.Text.ToUpper
                If strValue = "" Then
                    Call ClearData()
                    TempSymbolList = ""
                    FlagMouseWheel = False
                Else
                    If Not CheckInAutoComplete(strValue) Then Return
                    TempSymbolList = UCase(Trim(ComboBox_AutoComplete.Text))
                    SymbolList = TempSymbolList
                    FlagKeyDown = False
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyPress", ex.Message)
        End Try

    End Sub
    Private Sub ComboBox_AutoComplete_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.SelectedValueChanged
        ' With autocomplete on, picking an item applies it at once, unless the change came from
        ' wheel scrolling over the closed box.
        If Me.m_AutoComplete = True And FlagMouseWheel = False Then
            TempSymbolList = CType(ComboBox_AutoComplete.SelectedItem, String)
            Me.SymbolList = Me.TempSymbolList

            FlagKeyDown = True
        End If
    End Sub
    Private Sub ComboBox_AutoComplete_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_AutoComplete.MouseWheel
        ' Scrolling over the open list still counts as choosing; only scrolling over the closed
        ' box is marked.
        If ComboBox_AutoComplete.DroppedDown Then
            FlagMouseWheel = False
        Else
            FlagMouseWheel = True
        End If
    End Sub


#End Region

#Region "cboFromYear"
    Private Sub cboFromYear_DropDown(sender As Object, e As System.EventArgs) Handles cboFromYear.DropDown
        frFlagMouseWheel = False
    End Sub

    ''' <summary>
    ''' Enter writes the selected year through the FromYear setter, which stores it and its Tag but
    ''' does not fetch; the fetch waits for Go.
    ''' </summary>
    Private Sub cboFromYear_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboFromYear.KeyDown
        If e.KeyCode = Keys.Enter And m_AutoComplete = True Then
            If Not frFlagKeyDown Then
                FromYear = CType(cboFromYear.SelectedItem, String)
            End If

        End If

        frFlagKeyDown = False
    End Sub
    Private Sub cboFromYear_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboFromYear.KeyPress
        If (Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter) And Me.m_AutoComplete = False Then
            FromYear = CType(cboFromYear.SelectedItem, String)
            frFlagKeyDown = False
        End If
    End Sub
    Private Sub cboFromYear_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cboFromYear.MouseWheel
        If cboFromYear.DroppedDown Then
            frFlagMouseWheel = False
        Else
            frFlagMouseWheel = True
        End If
    End Sub

#End Region

#Region "cboToYear"
    Private Sub cboToYear_DropDown(sender As Object, e As System.EventArgs) Handles cboToYear.DropDown
        toFlagMouseWheel = False
    End Sub

    Private Sub cboToYear_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboToYear.KeyDown
        If e.KeyCode = Keys.Enter And m_AutoComplete = True Then
            If Not toFlagKeyDown Then
                ToYear = CType(cboToYear.SelectedItem, String)
            End If

        End If

        toFlagKeyDown = False
    End Sub
    Private Sub cboToYear_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboToYear.KeyPress
        If (Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter) And Me.m_AutoComplete = False Then
            ToYear = CType(cboToYear.SelectedItem, String)
            toFlagKeyDown = False
        End If
    End Sub
    Private Sub cboToYear_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cboToYear.MouseWheel
        If cboToYear.DroppedDown Then
            toFlagMouseWheel = False
        Else
            toFlagMouseWheel = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shared by both year boxes through AddHandler and told apart by control name. Changes caused
    ''' by wheel scrolling over a closed box are ignored, and like the key handlers this only stores
    ''' the year.
    ''' </summary>
    Private Sub cboYear_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If CType(sender, ComboBox).Name = "cboFromYear" Then
                If frFlagMouseWheel = False Then
                    FromYear = CType(cboFromYear.SelectedItem, String)
                End If
            ElseIf CType(sender, ComboBox).Name = "cboToYear" Then
                If toFlagMouseWheel = False Then
                    ToYear = CType(cboToYear.SelectedItem, String)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboYear_SelectValueChange", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every toolbar choice into the properties and then fetches. If the symbol changed, the
    ''' SymbolList setter has already started the request and cleared FlagGetWS, so the explicit
    ''' GetWebService call then returns without sending a second request.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Try

            'add to check event OnClick
            RaiseEvent Activated()

            'set private variable
            TypeValue = CType(cboValueType.SelectedIndex, DisplayValue)
            TypeCompare = CType(cboCompareBy.SelectedIndex, CompareBy)
            ' Splits the four mode indices built in LoadControlComboBox into a 3D flag and a
            ' colour flag.
            Select Case cboMode3D.SelectedIndex
                Case 0
                    DisplayMode3D = False
                    DisplayModeColor = 0
                Case 1
                    DisplayMode3D = False
                    DisplayModeColor = 1
                Case 2
                    DisplayMode3D = True
                    DisplayModeColor = 0
                Case 3
                    DisplayMode3D = True
                    DisplayModeColor = 1
            End Select
            ' Passing the text through the setters updates the stored years and the Tags that
            ' GetWebService reads back.
            FromYear = CType(cboFromYear.Text, String)
            ToYear = CType(cboToYear.Text, String)

            SymbolList = TempSymbolList
            GetWebService()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboCompareBy_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCompareBy.SelectedValueChanged
        Try
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboCompareBy_SelectedValueChanged", ex.Message)
        End Try
    End Sub
    Private Sub cboMode3D_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMode3D.SelectedValueChanged
    End Sub
    Private Sub cboValueType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboValueType.SelectedValueChanged
        Try
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboValueType_SelectedValueChanged", ex.Message)
        End Try
    End Sub
#End Region

#Region "Drag and Drop driggle Symbol"
    Private Sub ComboBox_AutoComplete_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_AutoComplete.MouseDown
        Try

            ' Drag starts only when no request is pending and a symbol is set, and a symbol text
            ' of "Enter" is excluded.
            If FlagGetWS = True AndAlso oGridList IsNot Nothing AndAlso Me.m_SymbolList <> "" AndAlso Me.m_SymbolList <> "Enter" Then
                RaiseEvent Drag(Me.m_SymbolList, Color.Yellow)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_MouseDown ", ex.Message)
        End Try
    End Sub
#End Region

#End Region

#End Region

#Region "webservice function"
    ''' <summary>
    ''' Sends at most one request at a time. It restores the year boxes from their Tags, checks that
    ''' From is not after To, clears the old data, and starts the asynchronous call whose reply
    ''' arrives in ws_ReturnValueCompleted.
    ''' </summary>
    Private Sub GetWebService()
        Try
            If FlagGetWS = True Then
                If m_SymbolList = "" Then
                    ComboBox_AutoComplete.Focus()
                    Exit Sub
                Else

                    Try

                        If cboFromYear.Tag IsNot Nothing Then
                            cboFromYear.Text = cboFromYear.Tag
                        End If

                        If cboToYear.Tag IsNot Nothing Then
                            cboToYear.Text = cboToYear.Tag
                        End If


                        ' A numeric comparison, so From 2020 with To 2018 shows the alert and
                        ' aborts. Non-numeric text throws instead, and the catch below resets both
                        ' selections before the fetch goes ahead.
                        If CDbl(cboFromYear.Text) > CDbl(cboToYear.Text) Then
                            MsgBox("Invalid Selection Year", MsgBoxStyle.Exclamation, "Alert Warning")
                            cboFromYear.Focus()
                            Exit Sub
                        End If
                    Catch ex As Exception
                        cboFromYear.SelectedItem = Now.Year - (m_MaxDataYear - 1)
                        cboToYear.SelectedItem = Now.Year + 1
                    End Try

                    Call ClearData()
                    Me.ChkErrorNewSmartWS = False
                    ' The request text is the symbol, the From year and the To year, each
                    ' converted to AD and joined by "|".
                    ws.ReturnValueAsync(m_KeyAuth, "0076", SymbolList & "|" & CompareToYearAD(cboFromYear.Text) & "|" & CompareToYearAD(cboToYear.Text))
                    RaiseEvent StartGetWs(SymbolList, "SET")
                    RaiseEvent EnableLoading()
                    FlagGetWS = False
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetWebService", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reset before each fetch. It marks that the one retry after an empty reply has been used, so
    ''' a second empty reply is treated as no data.
    ''' </summary>
    Dim ChkErrorNewSmartWS As Boolean
    ''' <summary>
    ''' Running totals of every consolidated and company value in a reply, divided by Unit. They
    ''' decide whether the chosen value type has any data to show.
    ''' </summary>
    Dim ValueCons As Double
    Dim ValueComp As Double
    ''' <summary>
    ''' Text that comes before "#" in a reply. It is passed to the chart painter and copied into
    ''' padded year entries.
    ''' </summary>
    Dim FiscalYearEnd As String = ""
    ''' <summary>
    ''' Parses replies of the form "[fiscal#]entry|entry|...", where each entry is
    ''' "year;q1;q2;q3;q4" and each quarter is "cons,comp[,fiscal]". It builds the chart groups for
    ''' the chosen comparison mode and writes one grid row per entry. The Finally block re-enables
    ''' requests and notifies the host in every case.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Dim newsplitNetPro() As String = Nothing
        Dim getNetPro As String = ""
        Dim splitYear() As String = Nothing
        Dim spltColumn() As String = Nothing
        Dim spltSeries() As String = Nothing
        Dim SeriesCom() As String = Nothing
        Dim setDataNetPro As Double = 0
        Dim counters As Integer
        Dim strWord() As String = Nothing

        Try
            FiscalYearEnd = ""
            ValueCons = 0
            ValueComp = 0

            getNetPro = e.Result 'Get Net Profit Value
            ' The first empty reply triggers one more request with a different service code and
            ' the year texts as shown in the boxes. This Exit Sub still runs the Finally block, so
            ' FlagGetWS is restored and LoadComplete raised before that second reply arrives.
            If getNetPro = "" And ChkErrorNewSmartWS = False Then
                ChkErrorNewSmartWS = True
                ws.ReturnValueAsync(m_KeyAuth, "059", SymbolList & "|" & cboFromYear.Text & "|" & cboToYear.Text)
                Exit Sub
            End If
            ' InStr returns a position, so any match counts as True. An empty reply or one
            ' carrying the error marker shows the blank table with RowData = 1.
            If getNetPro = "" OrElse InStr(getNetPro, "WS_ERROR:[GetNetProfit]") Then
                Call ShowBlankTable()
                RowData = 1
                FlagGetWS = True
                RaiseEvent LoadComplete(SymbolList, "SET")
                RaiseEvent Disableloading()
                Exit Sub
            End If
            'Display Net Profit            
            If InStr(getNetPro, "#") > 0 Then
                strWord = getNetPro.Split("#")
                FiscalYearEnd = strWord(0)
                getNetPro = strWord(1)
            End If

            newsplitNetPro = getNetPro.Split("|")
            If newsplitNetPro.Length > 0 Then

                If TypeCompare = CompareBy.Year Then
                    For counters = 0 To newsplitNetPro.Length - 1
                        splitYear = Split(newsplitNetPro(counters), ";")
                        ' Short entries are padded with "N/A" fields. The loop runs from the
                        ' current part count to 5 inclusive, so "2022;100,90" (2 parts) gets 4
                        ' fields and ends with 6. In year mode the added fields carry
                        ' FiscalYearEnd as their third item.
                        If splitYear.Length < 5 Then
                            For row As Integer = splitYear.Length To 5
                                newsplitNetPro(counters) = newsplitNetPro(counters) + ";N/A,$," & FiscalYearEnd
                            Next
                            splitYear = Split(newsplitNetPro(counters), ";")
                        End If
                        oGroup = New clsGroup
                        oGroup.Name = CompareToYearBE(splitYear(0))

                        ' Sums every quarter field into the year's group, including padded fields.
                        ' Those add 0 because checkNull turns "N/A" and "$" into 0, but their
                        ' third item still sets the group's FiscalYearEnd.
                        For columns As Byte = 1 To splitYear.Length - 1 'Q4 Systax= 1 Q1 - Q4
                            spltColumn = splitYear(columns).Split(",")
                            ValueCons = ValueCons + checkNull(spltColumn(0))
                            ValueComp = ValueComp + checkNull(spltColumn(1))
                            oGroup.ValueCons = oGroup.ValueCons + checkNull(spltColumn(0))
                            oGroup.ValueComp = oGroup.ValueComp + checkNull(spltColumn(1))
                            If spltColumn.Length > 2 Then
                                oGroup.FiscalYearEnd = spltColumn(2)
                            End If
                        Next
                        oAxis.ListGroup.Add(oGroup)
                        oGroup = Nothing
                    Next
                Else
                    ' Quarter mode builds four groups, Q1 to Q4, each holding one series per year
                    ' entry with that quarter's values. Entries whose year field is empty are
                    ' skipped.
                    For counter As Integer = 1 To 4
                        oGroup = New clsGroup
                        oGroup.Name = "Q" & counter
                        For intRow As Byte = 0 To newsplitNetPro.Length - 1
                            splitYear = Split(newsplitNetPro(intRow), ";")
                            If splitYear.Length < 5 Then
                                For StartPoint As Integer = splitYear.Length To 5
                                    newsplitNetPro(intRow) = newsplitNetPro(intRow) + ";N/A,$,"
                                Next
                                splitYear = Split(newsplitNetPro(intRow), ";")
                            End If

                            oSeries = New clsSeries
                            SeriesCom = Split(newsplitNetPro(intRow), ";")
                            If Not SeriesCom(0) = "" Then
                                oSeries.Name = CompareToYearBE(SeriesCom(0))

                                ' The loop counter, from 1 to 4, selects the quarter field,
                                ' because field 0 of the entry is the year.
                                spltSeries = SeriesCom(counter).Split(",")

                                ValueCons = ValueCons + checkNull(spltSeries(0))
                                ValueComp = ValueComp + checkNull(spltSeries(1))
                                oSeries.ValueCons = checkNull(spltSeries(0))
                                oSeries.ValueComp = checkNull(spltSeries(1))
                                If spltSeries.Length > 2 Then
                                    oSeries.FiscalYearEnd = spltSeries(2)
                                End If
                                oGroup.ListSeries.Add(oSeries)
                                oSeries = Nothing
                            End If
                        Next
                        oAxis.ListGroup.Add(oGroup)
                        oGroup = Nothing
                    Next
                End If
            End If

            'Compare Value
            If bChangeSymbol Then
                TypeValue = DisplayValue.Cons
                cboValueType.SelectedIndex = 0
                bChangeSymbol = False
            End If

            ' If the chosen value type totals zero across the whole reply, the display switches to
            ' the other type. For example, Cons 0 and Comp 350 shows company values. Only one
            ' switch is made, so when both totals are zero, Cons still changes to Comp.
            If TypeValue = DisplayValue.Cons AndAlso ValueCons = 0 Then
                TypeValue = DisplayValue.Comp
                cboValueType.SelectedIndex = 1
            ElseIf TypeValue = DisplayValue.Comp AndAlso ValueComp = 0 Then
                TypeValue = DisplayValue.Cons
                cboValueType.SelectedIndex = 0
            End If

            ' getNetPro can still be empty here when nothing followed the "#", and then the fiscal
            ' checkbox is hidden instead.
            If getNetPro <> "" Then
                RowData = 0
                Dim Row As Integer = 0
                'Add Data into Grid
                For intBig As Integer = newsplitNetPro.Length - 1 To 0 Step -1

                    splitYear = Split(newsplitNetPro(intBig), ";")
                    If splitYear.Length < 5 Then
                        For StartPoint As Integer = splitYear.Length To 5
                            newsplitNetPro(intBig) = newsplitNetPro(intBig) + ";N/A,$,"
                        Next
                        splitYear = Split(newsplitNetPro(intBig), ";")
                    End If

                    With oGridList
                        'Add Item
                        .AddItem("")
                        RowData = RowData + 1


                        'Write Data of Year Row
                        .TextMatrix(Row + 2, 1) = CompareToYearBE(splitYear(0))

                        'Set Font Head Row
                        .FontBoldMatrix(Row + 2, 1) = True

                        'FormatString for number column
                        For intLoop As Byte = 2 To 6
                            .FormatStringMatrix(Row + 2, intLoop) = "#,##0.00"
                            .TextAlignMatrix(Row + 2, intLoop) = TextAlign.Right
                        Next

                        'Column 1Q
                        spltColumn = splitYear(1).Split(",")
                        ' TypeValue picks the consolidated or company field. With Unit 1000, raw
                        ' quarters 1200000, "", 800000 and 500000 show as 1200, N/A, 800 and 500
                        ' with a Sum of 2500, because the sum treats N/A as 0.
                        .TextMatrix(Row + 2, 2) = checkNullforGrid(spltColumn(TypeValue))
                        setDataNetPro = setDataNetPro + checkNull(spltColumn(TypeValue))

                        'Column 2Q
                        spltColumn = splitYear(2).Split(",")
                        .TextMatrix(Row + 2, 3) = checkNullforGrid(spltColumn(TypeValue))
                        setDataNetPro = setDataNetPro + checkNull(spltColumn(TypeValue))

                        'Column 3Q
                        spltColumn = splitYear(3).Split(",")
                        .TextMatrix(Row + 2, 4) = checkNullforGrid(spltColumn(TypeValue))
                        setDataNetPro = setDataNetPro + checkNull(spltColumn(TypeValue))

                        'Column 4Q
                        spltColumn = splitYear(4).Split(",")
                        .TextMatrix(Row + 2, 5) = checkNullforGrid(spltColumn(TypeValue))
                        setDataNetPro = setDataNetPro + checkNull(spltColumn(TypeValue))

                        'Column Sum
                        .TextMatrix(Row + 2, 6) = setDataNetPro
                    End With
                    setDataNetPro = 0

                    Row = Row + 1
                Next
                ' The checkbox is shown once data exists, with the state taken from the
                ' ShowFiscalYearEnd property.
                chbShowFiscalYearEnd.Visible = True
                chbShowFiscalYearEnd.Checked = Me.ShowFiscalYearEnd
            Else
                FiscalYearEnd = ""
                chbShowFiscalYearEnd.Visible = False
                chbShowFiscalYearEnd.Checked = False
            End If

            ' Styling is applied again after the rows are added, because the new cells start
            ' without the header, sub-header or sign colours.
            Call SetBgHeadColor()
            Call SetSubHeaderBgColor()
            Call SetFontHeadColor()
            Call SetNormalColor()
            If Loaded = True Then
                Me.PictureBox1.Refresh()
                Me.PictureBox2.Refresh()
            End If
            FlagClearComplete = False

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ws_ReturnValueCompleted", ex.Message)
        Finally
            SetPositionFiscalYearEnd()
            Me.PictureBox2.Focus()
            FlagGetWS = True
            RaiseEvent LoadComplete(SymbolList, "SET")
            RaiseEvent Disableloading()
        End Try

    End Sub

#End Region

#Region "set refreshItem"
    ''' <summary>
    ''' Percentage of the chart width given to each grid column. Six columns of 16.6 cover 99.6
    ''' percent.
    ''' </summary>
    Dim Width1 As Double = 16.6
    ''' <summary>
    ''' Cell last highlighted by a chart click; a row of 0 means nothing is highlighted.
    ''' </summary>
    Dim old_Row As Single = 0
    Dim old_Col As Single = 0
    ''' <summary>
    ''' Measures each column's sample text in the axis font with gDC to set the minimum width used
    ''' by ResizePictureBox.
    ''' </summary>
    Private Sub SetMinColumnWidth()
        Dim textWidth As SizeF
        Dim fnt As Font
        fnt = New Font(oAxis.m_FontName, oAxis.m_FontSize)

        For col As Byte = 1 To bytColumn
            textWidth = gDC.MeasureString(arrTextColumn(col - 1), fnt)
            arrMinWidthColumn(col - 1) = CLng(Math.Round(textWidth.Width))
        Next
        fnt.Dispose()
    End Sub
    ''' <summary>
    ''' Number of grid columns, used as the upper bound of the column loops.
    ''' </summary>
    Dim bytColumn As Object = 6
    Private Sub RefreshTextMatrix(ByVal row As Integer, ByVal column As Integer, ByVal Value As String)
        Try
            If Not oGridList.TextMatrix(row, column) = Value Then
                Call GetDC()
                oGridList.TextMatrix(row, column) = Value
                oGridList.DrawCell(row, column, gDC)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshTextMatrix", ex.Message)
        End Try
    End Sub
    Private Sub RefreshFontColor(ByVal row As Integer, ByVal column As Integer, ByVal FontColor As Color)

        Try
            If RowData > 0 OrElse oGridList.ForeColorMatrix(row, column) <> FontColor Then
                Call GetDC()
                oGridList.ForeColorMatrix(row, column) = FontColor
                If row = 1 Then
                    For col As Byte = 1 To bytColumn
                        oGridList.FontBoldMatrix(1, col) = True
                    Next
                End If
                oGridList.DrawCell(row, column, gDC)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshFontColor", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Row 0 means no cell. Otherwise the colour is stored and the cell redrawn at once through a
    ''' fresh Graphics, without a full refresh, and errors are ignored.
    ''' </summary>
    Private Sub RefreshBgColor(ByVal row As Integer, ByVal column As Integer, ByVal BgColor As Color)
        Try
            If Not row = 0 Then
                Call GetDC()
                oGridList.BackColorMatrix(row, column) = BgColor
                oGridList.DrawCell(row, column, gDC)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each call creates a new Graphics for PictureBox2, where the table draws its cells.
    ''' </summary>
    Private Sub GetDC()
        ' The previous Graphics is disposed first, so only one is kept alive at a time.
        If gDC IsNot Nothing Then gDC.Dispose()
        gDC = Graphics.FromHwnd(Me.PictureBox2.Handle)
    End Sub
#End Region

#Region "AutoComplete function"
    ''' <summary>
    ''' The drop-down style suggests matches from the custom source as the user types, while the
    ''' simple style only takes typed text.
    ''' </summary>
    Private Sub initialAutoComplete()
        Try
            If m_AutoComplete = True Then
                ComboBox_AutoComplete.DropDownStyle = ComboBoxStyle.DropDown
                ComboBox_AutoComplete.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                ComboBox_AutoComplete.DropDownStyle = ComboBoxStyle.Simple
                ComboBox_AutoComplete.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub initialAutoComplete ", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' An empty text returns False. Otherwise the result is whether the autocomplete source
    ''' contains the text exactly, and callers pass it upper-cased.
    ''' </summary>
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean
        If text <> "" Then
            If ComboBox_AutoComplete.AutoCompleteCustomSource.Contains(text) = True Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Turns a raw field into a number for sums: a blank or non-numeric field becomes 0, and
    ''' anything else is divided by Unit, so "2500000" gives 2500.
    ''' </summary>
    Private Function checkNull(ByVal Val As String) As Object
        If Val = "" OrElse Not IsNumeric(Val) Then
            Return 0
        Else
            Return CDbl(Val) / Me.Unit
        End If
    End Function
    ''' <summary>
    ''' Same conversion for display, except that a blank or non-numeric field becomes "N/A". This
    ''' keeps missing values apart from real zeros, and SetNormalColor draws them in NormalColor.
    ''' </summary>
    Private Function checkNullforGrid(ByVal Val As String) As Object
        If Val = "" OrElse Not IsNumeric(Val) Then
            Return "N/A"
        Else
            Return CDbl(Val) / Me.Unit
        End If
    End Function

    ''' <summary>
    ''' Any click on the toolbar area tells the host that this control has become active.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Click, lblFrom.Click, lblTo.Click, ComboBox_AutoComplete.Click, cboFromYear.Click, cboToYear.Click
        RaiseEvent Activated()
    End Sub

#Region "Grid Event"
    Private Sub oGridList_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridList.MouseLeave
        RaiseEvent MouseLeaveColumn(False)
    End Sub
    Private Sub oGridList_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridList.MouseOver
        ' Only header cells report a column name; numeric header text is ignored.
        If Row = 1 Then
            If Not oGridList.TextMatrix(Row, Col) = "" AndAlso Not IsNumeric(oGridList.TextMatrix(Row, Col)) Then
                RaiseEvent MouseOverColumn(oGridList.TextMatrix(Row, Col))
            End If
        End If
    End Sub
#End Region

    Private Sub chbShowFiscalYearEnd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbShowFiscalYearEnd.CheckedChanged
        Try
            ' Changes made before loading are ignored. After loading, the flag is stored and the
            ' chart repainted, because DrawAxis reads ShowFiscalYearEnd.
            If Loaded Then
                ShowFiscalYearEnd = chbShowFiscalYearEnd.Checked
                Me.PictureBox1.Refresh()
                RaiseEvent ShowFiscal(ShowFiscalYearEnd)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub chbShowFiscalYearEnd_CheckedChanged", ex.Message)
        End Try
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        Dim grdlist As StockGridList
        grdlist = oGridList

    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        oGridList.RemoveAllItem()
        PictureBox2.Refresh()
    End Sub
    ''' <summary>
    ''' Keeps the axis size, column widths and checkbox position in step with the grid box, in the
    ''' same way as PictureBox1_Resize.
    ''' </summary>
    Private Sub PictureBox2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Resize
        Try
            If Loaded Then
                oAxis.Width = Me.Width
                oAxis.Height = Me.Height
                Call ResizePictureBox()
                Me.PictureBox2.Refresh()
                SetPositionFiscalYearEnd()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox2_Resize ", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Compares YearCurrent with the year formatted under en-GB. A gap of exactly 543, such as 2567
    ''' against 2024, switches the control to BE years for the rest of its life.
    ''' </summary>
    Private Sub CheckEraYear()
        Dim intNowYear As Integer
        Dim YearNow As Integer

        Try
            If bUseYearBE = True Then Exit Sub

            If YearCurrent = 0 Then SetCurrentYear()

            YearNow = YearCurrent
            intNowYear = CInt(Now.ToString("yyyy", New CultureInfo("en-GB")))

            If YearNow - intNowYear = 543 Then
                bUseYearBE = True
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub CheckEraYear ", ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Converts an AD year to the BE form only when BE is in use. A value at least 500 below
    ''' YearCurrent is treated as AD, so "2020" with YearCurrent 2567 becomes 2563. Non-numeric text
    ''' and values already in BE form are returned unchanged.
    ''' </summary>
    Private Function CompareToYearBE(ByVal strYear As String) As String
        CompareToYearBE = strYear
        Try
            If YearCurrent = 0 Then SetCurrentYear()
            If bUseYearBE = True AndAlso IsNumeric(strYear) AndAlso YearCurrent - CInt(strYear) >= 500 Then
                CompareToYearBE = CInt(strYear) + 543
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub CompareToYearBE ", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Converts a BE year back to AD when BE is in use. A value less than 543 below YearCurrent is
    ''' treated as BE, so "2563" with YearCurrent 2567 becomes 2020, while "2020" (547 below) is
    ''' returned unchanged.
    ''' </summary>
    Private Function CompareToYearAD(ByVal strYear As String) As String
        CompareToYearAD = strYear
        Try
            If YearCurrent = 0 Then SetCurrentYear()
            If bUseYearBE = True AndAlso IsNumeric(strYear) AndAlso YearCurrent - CInt(strYear) < 543 Then
                CompareToYearAD = CInt(strYear) - 543
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub CompareToYearAD ", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Reads the non-public static CultureInfo.UserDefaultCulture property by reflection and
    ''' formats the current year with it, so YearCurrent follows the user's own calendar. If the
    ''' property cannot be read, the error is reported and YearCurrent stays as it was.
    ''' </summary>
    Private Sub SetCurrentYear()
        Try
            Dim ci As CultureInfo
            Dim t As Type = GetType(CultureInfo)
            Dim pi As PropertyInfo = t.GetProperty("UserDefaultCulture", BindingFlags.NonPublic Or BindingFlags.GetProperty Or BindingFlags.Static)
            ci = TryCast(pi.GetValue(Nothing, New Object() {}), CultureInfo)
            YearCurrent = Date.Now.ToString("yyyy", ci)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetCurrentYear ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Wheel input over the table is passed to the grid so that it can scroll its rows.
    ''' </summary>
    Private Sub PictureBox2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseWheel
        Try
            If oGridList IsNot Nothing Then
                oGridList.OnMouseWheel(sender, e)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox2_MouseWheel ", ex.Message)
        End Try
    End Sub

End Class
