' Displays up to 15 symbols in a grid drawn on a PictureBox, each row showing last price, change,
' cost average, percentage difference from last and accumulated value. A symbol reaches a row in
' one of three ways: through an auto-complete combo box laid over the symbol cell, by hovering
' after a drag, or from SymbolData at load. Each path ends in GetWebService, which sends one
' asynchronous request and blocks further input until ws_ReturnValueCompleted parses the reply
' into clsSymbol entries in oData.ListOfSymbols and draws them. The tool strip switches between a
' start/end date range and a count of previous days, and that choice shapes the request text.
' DataIn then applies streamed price messages to rows already loaded. Most appearance setters
' reach the grid only after LoadControl has run once.
Imports System.Net
Imports System.Web.Services.Protocols
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.BroadcastMsg
Imports System.Globalization
Imports System.Reflection

Public Class ucNVDRCostAvgAnalysis
    ''' <summary>
    ''' Set True at the end of LoadControl's one-time setup; property setters and resize and
    ''' calendar handlers test it so they do not touch the grid before DrawTable has built it.
    ''' </summary>
    Private bLoaded As Boolean
    ''' <summary>
    ''' Asynchronous service client; its ReturnValueCompleted event is handled below, and the URL
    ''' and the write-only Set* properties configure it.
    ''' </summary>
    Public WithEvents ws As New wsRef.Service
    ''' <summary>
    ''' Created in New and bound to PictureBox in DrawTable; declared WithEvents so the MouseOver
    ''' and MouseLeave handlers receive its events.
    ''' </summary>
    Public WithEvents oGridList As StockGridList
    Private oMsg As New Message

    ''' <summary>
    ''' Graphics for the PictureBox handle, used only for measuring sample text in
    ''' SetMinColumnWidth; getDC replaces it on load and on resize.
    ''' </summary>
    Private gDC As Graphics
    ''' <summary>
    ''' Index 0 is an empty placeholder so that grid columns 1 to 7 match array indices; every
    ''' column loop runs 1 To Length - 1, which is 7.
    ''' </summary>
    Private arrColumnName As String() = {"", "Symbol", "Last", "Chg", "%Chg", "Cost Avg", "%Diff Last", "AccVal(M฿)"}
    ''' <summary>
    ''' Number of data rows; row 1 is the header, so data rows are grid rows 2 to 16.
    ''' </summary>
    Private RowTable As Integer = 15
    ''' <summary>
    ''' Indexed like arrColumnName; SetArrTextColumnWidth fills the sample strings, and
    ''' SetMinColumnWidth stores their measured widths in arrMinWidthColumn.
    ''' </summary>
    Private arrTextColumn(8) As String
    Private arrMinWidthColumn(8) As Double
    ''' <summary>
    ''' True when the wheel moved the combo selection while its list was closed;
    ''' SelectedValueChanged then sends no request, so scrolling through items does not fetch each
    ''' one.
    ''' </summary>
    Private FlagMouseWheel As Boolean
    ''' <summary>
    ''' Set by SelectedValueChanged after it has started a request, so the Enter handlers that
    ''' follow do not start another; those handlers reset it.
    ''' </summary>
    Private FlagKeyDown As Boolean
    ''' <summary>
    ''' True while no request is outstanding. GetWebService clears it before the async call, and the
    ''' completion handler's Finally sets it back. Mouse, spacebar, drag and DataIn input is ignored
    ''' while it is False.
    ''' </summary>
    Private FlagGetWs As Boolean
    Private FlagRequest As Boolean
    ''' <summary>
    ''' Chooses the request format in GetWebService and which tool-strip inputs SetModeType shows.
    ''' </summary>
    Private enumModeType As TypeProcess
    ''' <summary>
    ''' Holds ListOfSymbols, keyed by symbol, with each clsSymbol carrying its grid Row, and
    ''' RowActive, the row that the editor or the next new symbol targets.
    ''' </summary>
    Private oData As New clsDataCollection
    ''' <summary>
    ''' Used to format service dates; the fixed culture keeps the year on the Gregorian calendar
    ''' even when the user culture uses another calendar.
    ''' </summary>
    Private oGlobal As New CultureInfo("en-GB")

    Public EnumTypeMode As TypeProcess
    ''' <summary>
    ''' True only for requests started from the symbol editor; completion raises StartGetWs for each
    ''' symbol just then, and its Finally resets the flag.
    ''' </summary>
    Private bNewRequestSymbol As Boolean
    ''' <summary>
    ''' A symbol waiting to be placed; SymbolList sets it after load, and the next grid MouseOver
    ''' consumes it through GetWsFromDragSymbol.
    ''' </summary>
    Private strDragSymbol As String = ""
    ''' <summary>
    ''' Copied into bUseYearBE whenever StartDate or EndDate is assigned, so ConvertShowDate uses
    ''' the value current at that moment.
    ''' </summary>
    Public Property IsBuddhistYear As Boolean = False 'false = a.d. true = b.e.

#Region "Declare event"
    Public Event Activated()
    Public Event Drag(ByVal Symbol As String, ByVal Color As System.Drawing.Color)
    Public Event OpenWith(ByVal Symbol As String)
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event DoubleClickColumn(ByVal Symbol As String, ByVal Row As Integer, ByVal Col As Integer)
    Public Event ItemChange(ByVal DateBefor As String, ByVal DateAfter As String)
    Public Event EnableLoading()
    Public Event Disableloading()
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)
#End Region

#Region "Property Method Get/Set"
    ''' <summary>
    ''' Filled lazily by SetCurrentYear on the first ConvertShowDate; 0 means not yet read, and a
    ''' failed read leaves it 0 so the next call retries.
    ''' </summary>
    Private YearCurrent As Integer = 0
    Private CultureDefault As CultureInfo
    Private bUseYearBE As Boolean = False

    'Font
    Private m_FontSize As Integer = 10
    Private m_FontName As String = "ARIAL"
    ''' <summary>
    ''' Before load the value is only stored, and LoadControl applies it. After load the fonts are
    ''' re-applied and the minimum widths re-measured; those widths reach the grid columns when
    ''' ResizePictureBox next runs.
    ''' </summary>
    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            If m_FontSize <> value Then
                m_FontSize = value
                If bLoaded Then
                    SetFont()
                    SetMinColumnWidth()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal value As String)
            If m_FontName <> value Then
                m_FontName = value
                If bLoaded Then
                    SetFont()
                    SetMinColumnWidth()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    'SymbolData
    Private strSymbolData As String
    ''' <summary>
    ''' Semicolon-separated "symbol,row" pairs, the same format GetListSymbol returns;
    ''' InitialLoadSymbols reads it once at the end of LoadControl, so it must be set before that
    ''' call.
    ''' </summary>
    Public Property SymbolData() As String
        Get
            Return strSymbolData
        End Get
        Set(ByVal value As String)
            If strSymbolData <> value Then
                strSymbolData = value
            End If
        End Set
    End Property

    'Font Header Color
    Private oFontHeaderColor As Color
    Public Property FontHeaderColor() As Color
        Get
            Return oFontHeaderColor
        End Get
        Set(ByVal value As Color)
            If oFontHeaderColor <> value Then
                oFontHeaderColor = value
                If bLoaded Then
                    SetHeaderFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    'Grid color
    Private oGridColor As Color
    ''' <summary>
    ''' Like the other color setters, hides the symbol editor before repainting once loaded.
    ''' </summary>
    Public Property GridColor() As Color
        Get
            Return oGridColor
        End Get
        Set(ByVal value As Color)
            If oGridColor <> value Then
                oGridColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetGridColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    'Background color
    Private oBgColor As Color
    Public Property BgColor() As Color
        Get
            Return oBgColor
        End Get
        Set(ByVal value As Color)
            If oBgColor <> value Then
                oBgColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetBgColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    'Header Background Color
    Private oHeadBgColor As Color
    Public Property HeadBgColor() As Color
        Get
            Return oHeadBgColor
        End Get
        Set(ByVal value As Color)
            If oHeadBgColor <> value Then
                oHeadBgColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetHeaderBgColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_ValueColor As Color
    ''' <summary>
    ''' SetFontColor redraws every stored symbol through AddDataToGrid, so a change shows on rows
    ''' already filled. UpColor, DownColor and NoChgColor are also what GetCompareColor returns.
    ''' </summary>
    Public Property ValueColor() As Color
        Get
            Return m_ValueColor
        End Get
        Set(ByVal value As Color)
            If m_ValueColor <> value Then
                m_ValueColor = value
                If bLoaded Then
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_UpColor As Color
    Public Property UpColor() As Color
        Get
            Return m_UpColor
        End Get
        Set(ByVal value As Color)
            If m_UpColor <> value Then
                m_UpColor = value
                If bLoaded Then
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_NoChgColor As Color
    Public Property NoChgColor() As Color
        Get
            Return m_NoChgColor
        End Get
        Set(ByVal value As Color)
            If m_NoChgColor <> value Then
                m_NoChgColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_DownColor As Color
    Public Property DownColor() As Color
        Get
            Return m_DownColor
        End Get
        Set(ByVal value As Color)
            If m_DownColor <> value Then
                m_DownColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_CeilingColor As Color
    Public Property CeilingColor() As Color
        Get
            Return m_CeilingColor
        End Get
        Set(ByVal value As Color)
            If m_CeilingColor <> value Then
                m_CeilingColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_FloorColor As Color
    Public Property FloorColor() As Color
        Get
            Return m_FloorColor
        End Get
        Set(ByVal value As Color)
            If m_FloorColor <> value Then
                m_FloorColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_VolumeColor As Color
    Public Property VolumeColor() As Color
        Get
            Return m_VolumeColor
        End Get
        Set(ByVal value As Color)
            If m_VolumeColor <> value Then
                m_VolumeColor = value
                If bLoaded Then
                    VisibleComboBox()
                    SetFontColor()
                    PictureBox.Refresh()
                End If
            End If
        End Set
    End Property

    Private m_FlashColor As Color
    ''' <summary>
    ''' Forwarded to the grid at once, without the change or load checks; oGridList exists from the
    ''' constructor, so this works before LoadControl.
    ''' </summary>
    Public Property FlashColor() As Color
        Get
            Return m_FlashColor
        End Get
        Set(ByVal value As Color)
            m_FlashColor = value
            oGridList.FlashColor = m_FlashColor
        End Set
    End Property

    Private m_KeyAuth As String
    ''' <summary>
    ''' Passed as the first argument of each ReturnValueAsync call in GetWebService.
    ''' </summary>
    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            If m_KeyAuth <> value Then
                m_KeyAuth = value
            End If
        End Set
    End Property
    Private m_URL As String
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            If m_URL <> value Then
                m_URL = value
                ws.Url = m_URL
            End If
        End Set
    End Property

    Private m_AutoComplete As Boolean
    ''' <summary>
    ''' The flag gates both Enter handlers and SelectedValueChanged; a change re-styles the combo
    ''' immediately through initialAutoComplete, whether or not the control is loaded.
    ''' </summary>
    Public Property AutoComplete() As Boolean
        Get
            Return m_AutoComplete
        End Get
        Set(ByVal value As Boolean)
            If m_AutoComplete <> value Then
                m_AutoComplete = value
                initialAutoComplete()
            End If
        End Set
    End Property

    Private m_Flash As Boolean
    Public Property Flash() As Boolean
        Get
            Return m_Flash
        End Get
        Set(ByVal value As Boolean)
            m_Flash = value

        End Set
    End Property

    'SymbolList
    Private m_SymbolList As String = ""
    ''' <summary>
    ''' After load, a new value arms strDragSymbol, and the request is made when the pointer next
    ''' moves over a grid row. Assigning the same symbol twice in a row arms nothing the second
    ''' time, because of the change check.
    ''' </summary>
    Public Property SymbolList() As String
        Get
            Return m_SymbolList
        End Get
        Set(ByVal value As String)
            If m_SymbolList <> value Then
                m_SymbolList = value
                If bLoaded Then
                    strDragSymbol = m_SymbolList
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The write-only Set* properties pass connection settings straight to the service client,
    ''' casting to the base protocol class that declares each setting.
    ''' </summary>
    Public WriteOnly Property SetIProxy() As WebProxy
        Set(ByVal value As WebProxy)
            CType(ws, HttpWebClientProtocol).Proxy = value
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            CType(ws, WebClientProtocol).Timeout = value
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            ws.MyKeepAlive = value
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion() As SoapProtocolVersion
        Set(ByVal value As SoapProtocolVersion)
            CType(ws, SoapHttpClientProtocol).SoapVersion = value
        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion() As Version
        Set(ByVal value As Version)
            ws.MyHttpVersion = value
        End Set
    End Property

    ''' <summary>
    ''' The designer controls are exposed here; since they are WithEvents fields bound with Handles
    ''' clauses, assigning a replacement moves this class's handlers onto the new control.
    ''' </summary>
    Public Property ComboBoxAutoComplete() As ComboBox
        Get
            Return cmbAutoCompleted
        End Get
        Set(ByVal value As ComboBox)
            cmbAutoCompleted = value
        End Set
    End Property

    Public Property ComboBoxModeType() As ToolStripComboBox
        Get
            Return ToolSelectMode
        End Get
        Set(ByVal value As ToolStripComboBox)
            ToolSelectMode = value
        End Set
    End Property

    Public Property ToolStrip_1() As ToolStrip
        Get
            Return ToolStrip1
        End Get
        Set(ByVal value As ToolStrip)
            ToolStrip1 = value
        End Set
    End Property

    Public Property TextBoxDateStart() As ToolStripTextBox
        Get
            Return TooltxtBoxDateStart
        End Get
        Set(ByVal value As ToolStripTextBox)
            TooltxtBoxDateStart = value
        End Set
    End Property

    Public Property TextBoxDateEnd() As ToolStripTextBox
        Get
            Return TooltxtBoxDateEnd
        End Get
        Set(ByVal value As ToolStripTextBox)
            TooltxtBoxDateEnd = value
        End Set
    End Property
    Public Property TextBoxDay() As ToolStripTextBox
        Get
            Return TooltxtBoxDay
        End Get
        Set(ByVal value As ToolStripTextBox)
            TooltxtBoxDay = value
        End Set
    End Property

    Private strStartDate As String
    ''' <summary>
    ''' Non-date input is ignored and the previous value is kept. The stored text is formatted in
    ''' the current culture, where "/" in the pattern becomes that culture's date separator;
    ''' ConvertShowDate splits on the same separator.
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return strStartDate
        End Get
        Set(ByVal value As String)
            Dim dtStart As New DateTime

            If IsDate(value) Then

                ' Refreshed before formatting so the text box display below follows the latest
                ' IsBuddhistYear.
                bUseYearBE = IsBuddhistYear

                dtStart = Date.Parse(value)
                ' A date at or before the calendar's minimum gets 543 years added before it is
                ' stored; for example 1480-06-01 becomes 2023-06-01. Later dates are stored as
                ' parsed.
                If DateTime.Compare(dtStart, ToolCalendarStart.MinDate) <= 0 Then
                    dtStart = dtStart.AddYears(+543)
                    strStartDate = dtStart.ToString("yyyy/MM/dd")
                    TooltxtBoxDateStart.Text = ConvertShowDate(strStartDate)
                    'set selected calender start
                    ToolCalendarStart.SelectionRange.Start = strStartDate
                    ToolCalendarStart.SelectionRange.End = strStartDate
                    ToolCalendarStart.SetDate(strStartDate)
                Else
                    strStartDate = dtStart.ToString("yyyy/MM/dd")
                    TooltxtBoxDateStart.Text = ConvertShowDate(strStartDate)
                    'set selected calender start
                    ToolCalendarStart.SelectionRange.Start = strStartDate
                    ToolCalendarStart.SelectionRange.End = strStartDate
                    ToolCalendarStart.SetDate(strStartDate)
                End If

            End If
        End Set
    End Property
    Private strEndDate As String
    ''' <summary>
    ''' Mirrors StartDate for the end calendar and text box, with the same 543-year shift for dates
    ''' at or before ToolCalendarEnd.MinDate.
    ''' </summary>
    Public Property EndDate() As String
        Get
            Return strEndDate
        End Get
        Set(ByVal value As String)
            Dim dtEnd As New DateTime
            If IsDate(value) Then

                bUseYearBE = IsBuddhistYear

                dtEnd = Date.Parse(value)
                If DateTime.Compare(dtEnd, ToolCalendarEnd.MinDate) <= 0 Then
                    dtEnd = dtEnd.AddYears(+543)
                    strEndDate = dtEnd.ToString("yyyy/MM/dd")
                    TooltxtBoxDateEnd.Text = ConvertShowDate(strEndDate)
                    'set selected calender end
                    ToolCalendarEnd.SelectionRange.Start = strEndDate
                    ToolCalendarEnd.SelectionRange.End = strEndDate
                    ToolCalendarEnd.SetDate(strEndDate)
                Else
                    strEndDate = CDate(value).ToString("yyyy/MM/dd")
                    TooltxtBoxDateEnd.Text = ConvertShowDate(strEndDate)
                    'set selected calender end
                    ToolCalendarEnd.SelectionRange.Start = strEndDate
                    ToolCalendarEnd.SelectionRange.End = strEndDate
                    ToolCalendarEnd.SetDate(strEndDate)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposed as an integer cast to and from TypeProcess. InitialTool shows it as combo index
    ''' ModeType - 1, while the combo handler reads index 0 back as BETWEEN, so the two agree when
    ''' BETWEEN is 1.
    ''' </summary>
    Public Property ModeType() As Integer
        Get
            Return CInt(enumModeType)
        End Get
        Set(ByVal value As Integer)
            enumModeType = CType(value, TypeProcess)
        End Set
    End Property

    Private intPrevDay As Integer
    ''' <summary>
    ''' Shown in TooltxtBoxDay by InitialTool; GetWebService overwrites it from that text box on
    ''' every PREVIOUS request.
    ''' </summary>
    Public Property PreviousDay() As Integer
        Get
            Return intPrevDay
        End Get
        Set(ByVal value As Integer)
            intPrevDay = value
        End Set
    End Property

    Private strLimitDay As String
    ''' <summary>
    ''' An empty value is stored as "0". The limit is sent in every request and its label is updated
    ''' at once, even before load.
    ''' </summary>
    Public Property LimitDay() As String
        Get
            Return strLimitDay
        End Get
        Set(ByVal value As String)
            strLimitDay = value
            If strLimitDay = "" Then
                strLimitDay = "0"
            End If
            SetTextLimitDay()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Opening the list clears the wheel flag, so picking an item from it can still start a
    ''' request.
    ''' </summary>
    Private Sub cmbAutoCompleted_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAutoCompleted.DropDown
        FlagMouseWheel = False
    End Sub

#Region "cmbAutoCompleted_KeyDown"
    ''' <summary>
    ''' The KeyDown handler and the KeyPress handler below run the same Enter logic. When both fire
    ''' for one key press and the first has already sent a request, FlagGetWs is False and the
    ''' second GetWebService call returns without sending.
    ''' </summary>
    Private Sub cmbAutoCompleted_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbAutoCompleted.KeyDown

        Try

            ' Key code 13 is Enter; nothing happens unless auto-complete is on and
            ' SelectedValueChanged has not just issued the request.
            If e.KeyCode = 13 And m_AutoComplete And FlagKeyDown = False Then
                Dim Symbol As String = ""

                Symbol = cmbAutoCompleted.Text.ToUpper

                ' An empty editor clears the active row and removes its symbol. This exit and the
                ' two below leave before FlagKeyDown is reset at the end.
                If Symbol = "" Then
                    ClearGridRow(oData.RowActive)
                    FlagMouseWheel = False
                    Exit Sub
                End If

                ' Only text present in the auto-complete source is requested; anything else leaves
                ' the editor open as it is.
                If CheckInAutoComplete(Symbol) = False Then
                    Exit Sub
                End If

                ' A symbol already in the grid is not fetched again; the editor just closes.
                If oData.ListOfSymbols.ContainsKey(Symbol) = True Then
                    VisibleComboBox()
                    Exit Sub
                End If

                bNewRequestSymbol = True
                GetWebService(Symbol)
            End If

            ' Reached after any key that did not take an early exit, re-arming Enter handling
            ' after SelectedValueChanged set the flag.
            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cmbAutoCompleted_KeyDown", ex.Message)
        End Try


    End Sub
#End Region

#Region "cmbAutoCompleted_KeyPress"
    Private Sub cmbAutoCompleted_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbAutoCompleted.KeyPress
        Try
            If Asc(e.KeyChar) = 13 And m_AutoComplete And FlagKeyDown = False Then
                Dim Symbol As String = ""

                Symbol = cmbAutoCompleted.Text.ToUpper

                If Symbol = "" Then
                    ClearGridRow(oData.RowActive)
                    FlagMouseWheel = False
                    Exit Sub
                End If

                If CheckInAutoComplete(Symbol) = False Then
                    Exit Sub
                End If

                If oData.ListOfSymbols.ContainsKey(Symbol) = True Then
                    VisibleComboBox()
                    Exit Sub
                End If

                bNewRequestSymbol = True
                GetWebService(Symbol)

            End If
            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cmbAutoComplete_KeyPress", ex.Message)
        End Try
    End Sub
#End Region

#Region "cmbAutoCompleted_MouseWheel"
    ''' <summary>
    ''' With the list open, wheel scrolling only browses it; with it closed, the wheel changes the
    ''' selected value, which SelectedValueChanged must not turn into a request.
    ''' </summary>
    Private Sub cmbAutoCompleted_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbAutoCompleted.MouseWheel
        If cmbAutoCompleted.DroppedDown = True And cmbAutoCompleted.Visible = True Then
            FlagMouseWheel = False
        Else
            FlagMouseWheel = True
        End If
    End Sub
#End Region

#Region "cmbAutoCompleted_SelectedValueChanged"
    ''' <summary>
    ''' Runs only while the editor is shown, and requests only a known symbol that differs from what
    ''' the active row already holds.
    ''' </summary>
    Private Sub cmbAutoCompleted_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAutoCompleted.SelectedValueChanged

        If cmbAutoCompleted.Visible = False Then
            Exit Sub
        End If

        Dim Symbol As String = cmbAutoCompleted.Text.ToUpper

        If oGridList.TextMatrix(oData.RowActive, 1) <> Symbol And m_AutoComplete = True And FlagMouseWheel = False Then

            If cmbAutoCompleted.Visible = False Then
                Exit Sub
            End If
            If CheckInAutoComplete(Symbol) = False Then
                Exit Sub
            End If

            ' Set before the request so the Enter handlers that may follow skip it; the editor
            ' text is cleared once the request is sent.
            FlagKeyDown = True
            bNewRequestSymbol = True
            GetWebService(UCase(Trim(cmbAutoCompleted.Text)))
            cmbAutoCompleted.Text = ""

        End If

    End Sub
#End Region


    ''' <summary>
    ''' Keeps the combo disabled whenever it is hidden, so it takes no input while out of view.
    ''' </summary>
    Private Sub cmbAutoCompleted_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAutoCompleted.VisibleChanged
        If cmbAutoCompleted.Visible = False Then
            cmbAutoCompleted.Enabled = False
        ElseIf cmbAutoCompleted.Visible = True Then
            cmbAutoCompleted.Enabled = True
        End If
    End Sub

#Region "Sub New And ucNVDRCostAvgAnalysis_Load"
    ''' <summary>
    ''' The grid object is made right after the designer controls, so property setters that reach
    ''' oGridList work before LoadControl.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        oGridList = New StockGridList
    End Sub

    ''' <summary>
    ''' Setup happens in the public LoadControl, not in this Load handler.
    ''' </summary>
    Private Sub ucNVDRCostAvgAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region


#Region "Private Sub"
    ' ------------------------------------------------------------------------------------------
    ' Function:		ucNVDRCostAvgAnalysis_MouseWheel
    ' Description:	Mouse Wheel 
    ' Parameters:   sender, e
    ' Return:		NA
    ' ------------------------------------------------------------------------------------------
#Region "ucNVDRCostAvgAnalysis_MouseWheel"
    ''' <summary>
    ''' Forwards wheel input on the control to the grid, for scrolling.
    ''' </summary>
    Private Sub ucNVDRCostAvgAnalysis_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        Try
            Me.oGridList.OnMouseWheel(sender, e)

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ucNVDRCostAvgAnalysis_MouseWheel ", ex.Message)
        End Try
    End Sub
#End Region

#Region "LoadControl"
    ''' <summary>
    ''' Runs its setup only once. Order matters: DrawTable builds the header cells the color setters
    ''' write to, getDC and SetArrTextColumnWidth must come before SetMinColumnWidth measures, and
    ''' those widths must exist before ResizePictureBox applies them.
    ''' </summary>
    Public Sub LoadControl()
        Try
            If bLoaded = False Then
                SetFont()
                getDC()
                DrawTable()
                SetArrTextColumnWidth()
                SetMinColumnWidth()
                SetBgColor()
                SetGridColor()
                SetHeaderBgColor()
                SetHeaderFontColor()
                SetFontColor()
                ResizePictureBox()
                initialAutoComplete()
                InitialTimer()
                ' The flags are set before InitialTool and InitialLoadSymbols; GetWebService sends
                ' nothing unless FlagGetWs is already True.
                bLoaded = True
                FlagGetWs = True
                FlagRequest = False
                bNewRequestSymbol = False
                InitialTool()
                PictureBox.Refresh()
                PictureBox.Focus()
                ' Last step, so that mode, dates and limit are in place when the saved symbols are
                ' requested.
                InitialLoadSymbols()
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub LoadControl", ex.Message)
        End Try

    End Sub
#End Region

#Region "SetBgColor"
    Private Sub SetBgColor()
        Try
            Me.BackColor = oBgColor
            PictureBox.BackColor = oBgColor
            oGridList.BackColor = oBgColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgColor", ex.Message)
        End Try

    End Sub
#End Region

#Region "SetGridColor"
    Private Sub SetGridColor()
        Try
            oGridList.Border = True
            oGridList.BorderColor = oGridColor
            oGridList.ColumnBorderColor = oGridColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetGridColor", ex.Message)
        End Try
    End Sub
#End Region

#Region "SetFont"
    Private Sub SetFont()
        Try
            oGridList.FontName = m_FontName
            oGridList.FontSize = m_FontSize
            cmbAutoCompleted.Font = New Font(m_FontName, m_FontSize)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFont", ex.Message)
        End Try
    End Sub
#End Region

#Region "getDC"
    ''' <summary>
    ''' Disposes the previous Graphics before taking a new one from the current handle; called at
    ''' load and on every resize.
    ''' </summary>
    Private Sub getDC()
        Try
            If Not gDC Is Nothing Then
                gDC.Dispose()
            End If
            gDC = Graphics.FromHwnd(PictureBox.Handle)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub getDC", ex.Message)
        End Try
    End Sub
#End Region

#Region "DrawTable"
    ''' <summary>
    ''' Header text and colors go in row 1. Columns start at equal width, PictureBox.Width / 7, so
    ''' 700 pixels gives 100 each, until ResizePictureBox sets the measured minimums.
    ''' </summary>
    Private Sub DrawTable()
        Try
            oGridList.PictureBox = PictureBox

            oGridList.ColumnHeaderVisible = True
            oGridList.CanSwapColumn = False
            oGridList.CanResizeColumn = True
            oGridList.CanSortByColumn = False
            oGridList.ColumnBorder3D = Border3DStyle.Adjust
            oGridList.CanSelectionRow = False
            oGridList.AutoScrollBar = True
            oGridList.StepFirstRow = 2
            oGridList.StepFirstCol = 1

            Dim i As Byte, j As Byte
            'Add Heading
            For i = 1 To arrColumnName.Length - 1
                oGridList.AddColumn(arrColumnName(i), Math.Round(CType(PictureBox.Width / (arrColumnName.Length - 1), Double)))
                oGridList.InitialEditColumn(arrColumnName(i), System.Math.Round(PictureBox.Width / (arrColumnName.Length - 1)))
                oGridList.TextMatrix(1, i) = arrColumnName(i)
                oGridList.ForeColorMatrix(1, i) = oFontHeaderColor
                oGridList.BackColorMatrix(1, i) = oHeadBgColor
                oGridList.FontBoldMatrix(1, i) = True
                oGridList.TextAlignMatrix(1, i) = StockGridList.TextAlign.CenterTop
            Next

            ' Adds grid rows 2 to 16, one per data row, with the symbol left-aligned and the
            ' numbers right-aligned and formatted to two decimals. Last uses "#0.00", the others
            ' use thousands separators.
            For j = 2 To RowTable + 1
                oGridList.AddItem("")
                oGridList.TextAlignMatrix(j, 1) = StockGridList.TextAlign.LeftMiddle
                oGridList.TextAlignMatrix(j, 2) = StockGridList.TextAlign.RightMiddle
                oGridList.TextAlignMatrix(j, 3) = StockGridList.TextAlign.RightMiddle
                oGridList.TextAlignMatrix(j, 4) = StockGridList.TextAlign.RightMiddle
                oGridList.TextAlignMatrix(j, 5) = StockGridList.TextAlign.RightMiddle
                oGridList.TextAlignMatrix(j, 6) = StockGridList.TextAlign.RightMiddle
                oGridList.TextAlignMatrix(j, 7) = StockGridList.TextAlign.RightMiddle
                oGridList.FormatStringMatrix(j, 1) = ""
                oGridList.FormatStringMatrix(j, 2) = "#0.00"
                oGridList.FormatStringMatrix(j, 3) = "#,##0.00"
                oGridList.FormatStringMatrix(j, 4) = "#,##0.00"
                oGridList.FormatStringMatrix(j, 5) = "#,##0.00"
                oGridList.FormatStringMatrix(j, 6) = "#,##0.00"
                oGridList.FormatStringMatrix(j, 7) = "#,##0.00"
                ' Underlining Last fits the hand cursor from MouseOver and the double-click
                ' handling on column 2.
                oGridList.TextUnderlineMatrix(j, 2) = True

            Next

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub DrawTable ", ex.Message)
        End Try

    End Sub
#End Region

#Region "SetArrTextColumnWidth"
    ''' <summary>
    ''' Each column's minimum width is the measured width of a run of X characters, so column 1 fits
    ''' 16 of them in the current font.
    ''' </summary>
    Private Sub SetArrTextColumnWidth()
        Try
            arrTextColumn(0) = ""
            arrTextColumn(1) = "XXXXXXXXXXXXXXXX"
            arrTextColumn(2) = "XXXXXXXXXXXX"
            arrTextColumn(3) = "XXXXXXX"
            arrTextColumn(4) = "XXXXXXX"
            arrTextColumn(5) = "XXXXXXXXXXXX"
            arrTextColumn(6) = "XXXXXXXXXX"
            arrTextColumn(7) = "XXXXXXXXXXXXXXX"
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetArrTextColumnWidth ", ex.Message)
        End Try
    End Sub
#End Region

#Region "SetMinColumnWidth"
    ''' <summary>
    ''' Measures with a temporary font of the current name and size and disposes it in Finally;
    ''' widths are rounded to whole pixels.
    ''' </summary>
    Private Sub SetMinColumnWidth()
        Dim f As New Font(m_FontName, m_FontSize)
        Dim stringSize As SizeF
        Try
            Dim i As Byte

            For i = 1 To arrColumnName.Length - 1
                stringSize = gDC.MeasureString(arrTextColumn(i), f)
                arrMinWidthColumn(i) = Math.Round(CType(stringSize.Width, Double))
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetMinColumnWidth ", ex.Message)
        Finally
            f.Dispose()
        End Try
    End Sub
#End Region

#Region "SetHeaderBgColor"
    Private Sub SetHeaderBgColor()
        Try
            Dim i As Byte

            For i = 1 To arrColumnName.Length - 1
                oGridList.BackColorMatrix(1, i) = oHeadBgColor
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetHeaderBgColor", ex.Message)
        End Try
    End Sub
#End Region

#Region "SetHeaderFontColor"
    Private Sub SetHeaderFontColor()
        Try
            Dim i As Byte
            For i = 1 To arrColumnName.Length - 1
                oGridList.ForeColorMatrix(1, i) = oFontHeaderColor
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetHeaderBgColor", ex.Message)
        End Try
    End Sub
#End Region

#Region "initialAutoComplete"
    ''' <summary>
    ''' On, it is an editable drop-down with suggestions; off, a simple box with no suggestions.
    ''' </summary>
    Private Sub initialAutoComplete()
        Try

            If m_AutoComplete = True Then
                cmbAutoCompleted.DropDownStyle = ComboBoxStyle.DropDown
                cmbAutoCompleted.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                cmbAutoCompleted.DropDownStyle = ComboBoxStyle.Simple
                cmbAutoCompleted.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub initialAutoComplete ", ex.Message)
        End Try
    End Sub
#End Region

#Region "ResizePictureBox"
    ''' <summary>
    ''' Sets each grid column to its measured minimum width from arrMinWidthColumn; the PictureBox
    ''' itself is not resized.
    ''' </summary>
    Private Sub ResizePictureBox()
        Try

            Dim i As Single
            Dim DefaultWidthCol As Double
            For i = 1 To arrColumnName.Length - 1

                DefaultWidthCol = arrMinWidthColumn(i)
                oGridList.ColumnWidth(i) = CType(DefaultWidthCol, Integer)
            Next

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ResizePictureBox", ex.Message)
        End Try
    End Sub
#End Region


#Region "PictureBox Event"
    ' -------------------------------------------------------------------------------------------
    ' Function:		PictureBox_MouseDoubleClick
    ' Description:	PictureBox MouseDoubleClick
    ' Parameters:   sender, e
    ' Return:		NA
    ' ------------------------------------------------------------------------------------------
#Region "PictureBox_MouseDoubleClick"
    ''' <summary>
    ''' OnMouseDown works here as a hit test that sets RowSel and ColSel. Only double left-clicks on
    ''' column 2 (Last) or column 4 (%Chg) of a filled data row raise DoubleClickColumn, and nothing
    ''' happens while a request is pending.
    ''' </summary>
    Private Sub PictureBox_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseDoubleClick
        Try
            If FlagGetWs = False Then
                Exit Sub
            End If

            If oGridList.OnMouseDown(e.X, e.Y) = True Then
                Dim Col As Integer = oGridList.ColSel
                Dim Row As Integer = oGridList.RowSel
                Dim SymNow As String = oGridList.TextMatrix(Row, 1)

                If Row <= 1 Then
                    Exit Sub
                End If

                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If SymNow <> "" And Col = 2 Then
                        RaiseEvent DoubleClickColumn(SymNow, Row, Col)
                    ElseIf SymNow <> "" And Col = 4 Then
                        RaiseEvent DoubleClickColumn(SymNow, Row, Col)
                    End If
                End If

            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox_MouseDoubleClick ", ex.Message)
        End Try

    End Sub
#End Region


#Region "PictureBox_MouseDown"
    ''' <summary>
    ''' Activated is raised and the editor hidden on every press, even while a request is pending;
    ''' the rest is skipped during a request, and any exception is swallowed.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseDown
        Try
            RaiseEvent Activated()
            VisibleComboBox()

            If oGridList Is Nothing Then
                Exit Sub
            End If
            If Not FlagGetWs Then
                Exit Sub
            End If

            If oGridList.OnMouseDown(e.X, e.Y) = True Then
                Dim Row As Int32 = oGridList.RowSel
                Dim Col As Int32 = oGridList.ColSel

                ' A right-click passes the row's symbol to OpenWith, or an empty string for the
                ' header row or a cell reading "Enter".
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If Not oGridList Is Nothing AndAlso Not oGridList.TextMatrix(Row, 1) = "Enter" And Not Row = 1 Then
                        RaiseEvent OpenWith(oGridList.TextMatrix(Row, 1))
                    Else
                        RaiseEvent OpenWith("")
                    End If

                End If

                ' A left press on a filled symbol cell starts a drag, carrying the symbol and its
                ' current text color.
                If Row >= 2 AndAlso Col = 1 Then

                    If e.Button = Windows.Forms.MouseButtons.Left AndAlso _
                        Not oGridList Is Nothing AndAlso oGridList.TextMatrix(Row, Col) <> "" _
                        AndAlso oGridList.TextMatrix(Row, Col) <> "Enter" Then
                        RaiseEvent Drag(oGridList.TextMatrix(Row, Col), oGridList.ForeColorMatrix(Row, Col))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "PictureBox_MouseMove"
    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseMove

    End Sub
#End Region

#Region "PictureBox_MouseUp"
    ''' <summary>
    ''' Any release closes the calendars and the editor. Only a left release on the symbol column of
    ''' a data row, with no request pending, reopens the editor; other hits just refocus the
    ''' PictureBox.
    ''' </summary>
    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox.MouseUp
        Try
            VisibleComboBox()
            CloseCalendarView()
            cmbAutoCompleted.Text = ""

            If oGridList.OnMouseDown(e.X, e.Y) = True Then
                ' Rows outside 1 to Rows are ignored; the header row, or any row while a request
                ' is pending, only refocuses.
                If (oGridList.RowSel > oGridList.Rows) OrElse oGridList.RowSel < 1 Then
                    Exit Sub
                ElseIf (Not FlagGetWs) OrElse oGridList.RowSel <= 1 Then
                    PictureBox.Focus()
                    Exit Sub
                End If

                Dim Col As Int32 = oGridList.ColSel
                If Col <> 1 Then
                    PictureBox.Focus()
                    Exit Sub
                End If

                If e.Button = Windows.Forms.MouseButtons.Left Then
                    cmbAutoCompleted.Text = oGridList.TextMatrix(oGridList.RowSel, oGridList.ColSel).ToUpper
                    cmbAutoCompleted.SelectionLength = Len(cmbAutoCompleted.Text)

                    ' Places the combo exactly over the clicked symbol cell, one column wide and
                    ' one row high.
                    cmbAutoCompleted.Left = oGridList.GetCellLeft(oGridList.RowSel, oGridList.ColSel)
                    cmbAutoCompleted.Top = oGridList.GetCellTop(oGridList.RowSel, oGridList.ColSel)
                    cmbAutoCompleted.Width = oGridList.ColumnWidth(1)
                    cmbAutoCompleted.Height = oGridList.RowHeight

                    ShowComboBox()
                    ' Recorded so that a new symbol from this editor replaces this row in
                    ' ws_ReturnValueCompleted.
                    oData.RowActive = oGridList.RowSel
                    cmbAutoCompleted.Focus()
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "PictureBox_Resize"
    ''' <summary>
    ''' After load, hides the editor, whose position came from the old layout, re-applies the column
    ''' widths and takes a new Graphics for measuring.
    ''' </summary>
    Private Sub PictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox.Resize

        If bLoaded = True Then
            VisibleComboBox()
            ResizePictureBox()
            getDC()
            PictureBox.Refresh()
        End If

    End Sub
#End Region
#End Region

#Region "cmdAutoCompleted Event"

    ''' <summary>
    ''' Hides the editor if it is showing; called before most repaints, requests and mouse handling
    ''' so it never stays over a stale cell.
    ''' </summary>
    Private Sub VisibleComboBox()
        Try
            If Not cmbAutoCompleted Is Nothing Then
                If cmbAutoCompleted.Visible = True Then
                    cmbAutoCompleted.Visible = False
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub VisibleComboBox ", ex.Message)
        End Try
    End Sub
    Private Sub ShowComboBox()
        Try
            If Not cmbAutoCompleted Is Nothing Then
                If cmbAutoCompleted.Visible = False Then
                    cmbAutoCompleted.Visible = True
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ShowComboBox ", ex.Message)
        End Try

    End Sub

#End Region

#Region "Set Font Color"
    ''' <summary>
    ''' Redraws each stored symbol through AddDataToGrid, which receives this control; entries with
    ''' an empty Symbol are skipped.
    ''' </summary>
    Private Sub SetFontColor()
        Try

            For Each item As clsSymbol In oData.ListOfSymbols.Values
                If item.Symbol <> "" Then
                    item.AddDataToGrid(Me)
                End If
            Next

            PictureBox.Refresh()

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFontColor ", ex.Message)
        End Try

    End Sub
#End Region

#Region "CheckInAutoComplete"
    ''' <summary>
    ''' Exact, case-sensitive lookup in the custom source; callers upper-case the text first, so the
    ''' source entries are matched in upper case.
    ''' </summary>
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean

        If text <> "" AndAlso cmbAutoCompleted.AutoCompleteCustomSource.Contains(text) Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

    Public Sub OnEsc()
        VisibleComboBox()
    End Sub

#Region "OnSpacebar"
    ''' <summary>
    ''' Opens the editor on the next row's symbol cell, ignoring the key while a request is pending.
    ''' </summary>
    Public Sub OnSpacebar()
        Try
            VisibleComboBox()

            If Not FlagGetWs Then
                Exit Sub
            End If

            ' Steps RowActive through data rows 2 to 16 and wraps: 5 becomes 6, 16 becomes 2, and
            ' 0 or any out-of-range value becomes 2.
            If (oData.RowActive > RowTable) OrElse (oData.RowActive < 2) Then
                oData.RowActive = 2
            Else
                oData.RowActive += 1
            End If

            ' The new font replaces the combo's font only when name or size differ; otherwise it
            ' is disposed unused.
            Dim f As New Font(m_FontName, m_FontSize)

            If cmbAutoCompleted.Font.Name <> f.Name OrElse cmbAutoCompleted.Font.Size <> f.Size Then
                cmbAutoCompleted.Font = f
            Else
                f.Dispose()
            End If
            cmbAutoCompleted.SelectedText = ""
            cmbAutoCompleted.Text = oGridList.TextMatrix(oData.RowActive, 1)
            cmbAutoCompleted.Left = oGridList.GetCellLeft(oData.RowActive, 1)
            cmbAutoCompleted.Top = oGridList.GetCellTop(oData.RowActive, 1)
            cmbAutoCompleted.Height = oGridList.RowHeight
            cmbAutoCompleted.Width = oGridList.ColumnWidth(1)
            ShowComboBox()

            cmbAutoCompleted.Focus()

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub OnSpacebar", ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' For SymbolData "AAA,2;BBB,5" it creates entries for AAA in row 2 and BBB in row 5, then
    ''' sends one request for "AAA;BBB". An empty SymbolData sends nothing. A pair without a row
    ''' number raises an error that is reported, and no request is sent.
    ''' </summary>
    Private Sub InitialLoadSymbols()
        Try
            If strSymbolData = "" Then Exit Sub
            Dim strSplitKey As String() = strSymbolData.Split(";")
            Dim strData As String()
            Dim strSym As String = ""
            Dim i As Byte
            For i = 0 To UBound(strSplitKey)
                strData = strSplitKey(i).Split(",")
                If oData.ListOfSymbols.ContainsKey(strData(0)) = False Then
                    oData.ListOfSymbols.Add(strData(0), New clsSymbol)
                    oData.ListOfSymbols(strData(0)).Symbol = strData(0)
                End If
                ' Rows are preset here; the completion handler finds these keys already present
                ' and keeps these rows instead of using RowActive.
                oData.ListOfSymbols(strData(0)).Row = CInt(strData(1))
                strSym = strSym & strData(0) & ";"

            Next
            ' Drops the trailing semicolon added by the loop.
            strSym = strSym.Substring(0, strSym.Length - 1)
            GetWebService(strSym)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub InitialLoadSymbols", ex.Message)
        End Try

    End Sub

#Region "ToolStrip and Tooltip Method"
    ''' <summary>
    ''' Setting SelectedIndex raises SelectedIndexChanged, which re-derives enumModeType from the
    ''' index and calls SetModeType again; exceptions here are swallowed.
    ''' </summary>
    Private Sub InitialTool()
        Try
            SetModeType()
            ToolSelectMode.SelectedIndex = enumModeType - 1 'start with 0
            TooltxtBoxDay.Text = CStr(intPrevDay)
            SetTextLimitDay()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetTextLimitDay()
        TooltxtLimitDay.Text = "* Limit " & strLimitDay & " Day(s)."
    End Sub

    ''' <summary>
    ''' BETWEEN shows the date inputs and PREVIOUS shows the day-count input; any other value leaves
    ''' the tools as they are.
    ''' </summary>
    Private Sub SetModeType()
        If enumModeType = TypeProcess.BETWEEN Then
            VisibleModeBetweenTool(True)
            VisibleModePreviousTool(False)
        ElseIf enumModeType = TypeProcess.PREVIOUS Then
            VisibleModeBetweenTool(False)
            VisibleModePreviousTool(True)
        End If
    End Sub

    Private Sub VisibleModePreviousTool(ByVal Visible As Boolean)
        Try
            TooltxtPrev.Visible = Visible
            TooltxtDay.Visible = Visible
            TooltxtBoxDay.Visible = Visible
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub VisibleModePreviousTool", ex.Message)
        End Try
    End Sub

    Private Sub VisibleModeBetweenTool(ByVal Visible As Boolean)
        Try
            TooltxtStart.Visible = Visible
            TooltxtEnd.Visible = Visible
            ToolBtnDateStart.Visible = Visible
            ToolBtnDateEnd.Visible = Visible

            TooltxtBoxDateStart.Visible = Visible
            TooltxtBoxDateEnd.Visible = Visible

            ' Both calendars start hidden whatever the mode; they open only from the date buttons.
            ToolCalendarStart.Visible = False
            ToolCalendarEnd.Visible = False

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub VisibleModeBetweenTool", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Index 0 maps to BETWEEN and every other index to PREVIOUS.
    ''' </summary>
    Private Sub ToolSelectMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSelectMode.SelectedIndexChanged
        If ToolSelectMode.SelectedIndex = 0 Then
            'Between
            enumModeType = TypeProcess.BETWEEN
        Else
            enumModeType = TypeProcess.PREVIOUS
        End If
        SetModeType()
    End Sub

    ''' <summary>
    ''' Toggles the start calendar and always closes the end one, so at most one calendar is open;
    ''' the end button works the same way.
    ''' </summary>
    Private Sub ToolBtnDateStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBtnDateStart.Click
        ToolCalendarEnd.Visible = False
        If ToolCalendarStart.Visible = True Then
            ToolCalendarStart.Visible = False
        Else
            ToolCalendarStart.Visible = True
        End If
    End Sub

    Private Sub ToolBtnDateEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBtnDateEnd.Click
        ToolCalendarStart.Visible = False
        If ToolCalendarEnd.Visible Then
            ToolCalendarEnd.Visible = False
        Else
            ToolCalendarEnd.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Ignored before load. A valid pick goes through the StartDate setter, which stores and
    ''' formats it. An invalid one has already been warned about in IsValidStartEndDate, and the
    ''' calendar is set back to the stored StartDate.
    ''' </summary>
    Private Sub ToolCalendarStart_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles ToolCalendarStart.DateSelected
        Try
            If bLoaded = False Then
                Exit Sub
            End If

            ToolCalendarStart.Visible = False
            If IsValidStartEndDate() Then
                StartDate = ToolCalendarStart.SelectionRange.Start.ToString("yyyy/MM/dd")
            ElseIf IsDate(StartDate) = True Then
                ' Restores all four selection members so the calendar shows the last accepted
                ' start again.
                ToolCalendarStart.SelectionRange.Start = StartDate
                ToolCalendarStart.SelectionRange.End = StartDate
                ToolCalendarStart.SelectionStart = StartDate
                ToolCalendarStart.SelectionEnd = StartDate
            End If
            TooltxtBoxDateStart.Text = ConvertShowDate(StartDate)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ToolCalendarStart_DateSelected ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The end-calendar counterpart of the start handler, storing through EndDate or restoring the
    ''' stored end date.
    ''' </summary>
    Private Sub ToolCalendarEnd_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles ToolCalendarEnd.DateSelected
        Try

            If bLoaded = False Then
                Exit Sub
            End If

            ToolCalendarEnd.Visible = False
            If IsValidStartEndDate() Then
                EndDate = ToolCalendarEnd.SelectionRange.Start.ToString("yyyy/MM/dd")

            ElseIf IsDate(EndDate) = True Then
                ToolCalendarEnd.SelectionRange.Start = EndDate
                ToolCalendarEnd.SelectionRange.End = EndDate
                ToolCalendarEnd.SelectionStart = EndDate
                ToolCalendarEnd.SelectionEnd = EndDate
            End If
            TooltxtBoxDateEnd.Text = ConvertShowDate(EndDate)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ToolCalendarEnd_DateSelected ", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Compares both calendars' current selections, so it checks the pair including the date just
    ''' picked; equal dates pass. With start 2024/03/10 and end 2024/03/01 it warns and returns
    ''' False. If the comparison throws, the error is reported and True is returned.
    ''' </summary>
    Private Function IsValidStartEndDate() As Boolean
        Dim val As Boolean = True
        Try
            If Not ToolCalendarStart.SelectionRange.Start <= ToolCalendarEnd.SelectionRange.Start Then
                MsgBox("Invalid Selection Range Date.", MsgBoxStyle.Exclamation, "Alert Warning")
                val = False

            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function IsValidStartEndDate ", ex.Message)
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Bound to the Leave and LostFocus events of both calendars, so focus leaving either one
    ''' closes both.
    ''' </summary>
    Private Sub ToolCalendarStart_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolCalendarStart.LostFocus, ToolCalendarStart.Leave, ToolCalendarEnd.LostFocus, ToolCalendarEnd.Leave
        CloseCalendarView()
    End Sub

    Private Sub CloseCalendarView()
        ToolCalendarStart.Visible = False
        ToolCalendarEnd.Visible = False
    End Sub

    Private Sub ToolStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown
        CloseCalendarView()
    End Sub

    Private Sub TooltxtBoxDay_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TooltxtBoxDay.KeyPress
        Try
            ' Enter runs the Go action. Digits and Backspace (character 8) are accepted, and every
            ' other key is dropped, because GetWebService converts this text with CInt.
            If e.KeyChar = Convert.ToChar(13) Then
                ToolStripBtnGo_Click(ToolStripBtnGo, Nothing)
            ElseIf Not IsNumeric(e.KeyChar) AndAlso Not e.KeyChar = Convert.ToChar(8) Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Method"

    ''' <summary>
    ''' Reads the non-public static CultureInfo.UserDefaultCulture by reflection, the user's own
    ''' culture rather than the thread's. It formats the current year in it, so a culture on a
    ''' Buddhist calendar yields that calendar's year.
    ''' </summary>
    Private Sub SetCurrentYear()
        Try
            Dim property_ As PropertyInfo = GetType(CultureInfo).GetProperty("UserDefaultCulture", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.GetProperty)
            CultureDefault = TryCast(property_.GetValue(Nothing, Nothing), CultureInfo)
            Dim d2 As DateTime = DateTime.Now
            ' The "yyyy" string is converted to Integer when assigned. If the property is missing
            ' the error is reported and YearCurrent stays 0.
            YearCurrent = d2.ToString("yyyy", CultureDefault)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetCurrentYear ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns stored text in year, month, day order, split on the current culture's separator, into
    ''' day/month/year joined with "/". Errors are rethrown with the function name prefixed, so
    ''' callers' handlers report them.
    ''' </summary>
    Private Function ConvertShowDate(ByVal timestamp As String) As String
        Dim sStr() As String
        Dim sDate As String = ""
        Dim sMonth As String = ""
        Dim sDay As String = ""
        Dim sYear As String = ""

        Try
            sStr = timestamp.Split(New String() {CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator}, StringSplitOptions.None)
            ' Input without exactly two date separators leaves all parts empty. The result is then "//",
            ' or an exception when the Buddhist-era shift is on.
            If sStr.Length = 3 Then
                sDay = sStr(2)
                sMonth = sStr(1)
                sYear = sStr(0)
            End If
            If YearCurrent = 0 Then
                SetCurrentYear()
            End If
            ' The 543-year shift applies only when the year is at least 500 below the user's year.
            ' With YearCurrent 2567, "2024/05/03" shows as 03/05/2567. With YearCurrent 2024 it
            ' stays 03/05/2024, and a year already at 2567 is left alone.
            If bUseYearBE AndAlso (YearCurrent - CInt(sYear)) >= 500 Then
                sYear = CInt(sYear) + 543
            End If

            sDate = sDay & "/" & sMonth & "/" & sYear
        Catch ex As Exception
            Throw New Exception("Sub ConvertShowDate " & ex.Message)
        End Try

        Return sDate
    End Function

    ''' <summary>
    ''' Non-numeric input counts as 0. Against 10, "10.5" gives UpColor and "abc" gives DownColor;
    ''' against 0, an empty string gives NoChgColor.
    ''' </summary>
    Function GetCompareColor(ByVal CompareValue As Double, ByVal InputValue As String) As Color
        Dim sValue As Double
        If IsNumeric(InputValue) Then
            sValue = CType(InputValue, Double)
        End If
        If sValue > CompareValue Then
            Return m_UpColor
        ElseIf sValue < CompareValue Then
            Return m_DownColor
        Else
            Return m_NoChgColor
        End If

    End Function

#Region "GetWebService"
    ''' <summary>
    ''' Sends at most one request at a time and does nothing while one is pending or the symbol text
    ''' is empty. The text may hold several symbols joined with ";". KeyAuth and the fixed code
    ''' "0108" go as separate arguments.
    ''' </summary>
    Private Sub GetWebService(ByVal strSymbol As String)
        Try

            If FlagGetWs = True AndAlso strSymbol <> "" Then

                Dim strDataGetWs As String = ""

                ' The enum's name is sent as text. BETWEEN sends
                ' "SYM|BETWEEN|limit|2024-01-01|2024-01-31", with dates from
                ' ConvertDateWebService. PREVIOUS sends "SYM|PREVIOUS|limit|days".
                If enumModeType = TypeProcess.BETWEEN Then

                    strDataGetWs = strSymbol & "|" & enumModeType.ToString & "|" & strLimitDay & "|" & _
                        ConvertDateWebService(StartDate) & "|" & ConvertDateWebService(EndDate)
                    ' Cleared before the call so that no other input can issue a second request
                    ' until the completion handler's Finally sets it back.
                    FlagGetWs = False
                    ws.ReturnValueAsync(m_KeyAuth, "0108", strDataGetWs)
                ElseIf enumModeType = TypeProcess.PREVIOUS Then
                    ' With an empty day box no request is sent, FlagGetWs stays True and no
                    ' loading event is raised; a message box appears and focus moves to the box.
                    If TooltxtBoxDay.Text = "" Then
                        MsgBox("กรุณากรอกจำนวนวันย้อนหลัง")
                        TooltxtBoxDay.Focus()
                    Else
                        intPrevDay = CInt(TooltxtBoxDay.Text)
                        strDataGetWs = strSymbol & "|" & enumModeType.ToString & "|" & strLimitDay & "|" & CStr(intPrevDay)
                        FlagGetWs = False
                        ws.ReturnValueAsync(m_KeyAuth, "0108", strDataGetWs)
                    End If
                End If
                ' The loading event is raised only when a request actually went out.
                If Not FlagGetWs Then
                    RaiseEvent EnableLoading()
                End If
                VisibleComboBox()
            End If


        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function GetWebService ", ex.Message)
        End Try
    End Sub
#End Region


#Region "Event ws"

    ''' <summary>
    ''' The reply splits on "##" into summary, data, a row count and a list of "#"-separated items,
    ''' each "SYMBOL,tick|tick|...". Each tick has ";" fields: 0 last, 1 cumulative volume, 2 price,
    ''' 4 previous close, 5 ceiling, 6 floor, and field 3 is read from the first and last ticks
    ''' only.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Dim ResultData, ResultSummary, Data(), arrSym(), arrData(), arrStrow(), arrPrevRow() As String
        Dim strSymbol As String = ""
        Dim NumRow, i, j As Integer
        Dim FlagDataEmp As Boolean = True

        Dim last_1, AccVol_1, BidPrice, CostAvgNodate, ValNodate, PrevClose, Ceiling, Floor As Double

        AccVol_1 = 0
        ValNodate = 0
        Try
            ' Reading e.Result throws when the call failed or was cancelled; Catch reports that,
            ' and Finally still re-enables requests.
            If e.Result = "" Then
                Exit Sub
            End If

            ' Data is later reused for tick fields; the header parts are copied out first.
            Data = Split(e.Result, "##")
            strSymbol = ""
            ResultSummary = Data(0)
            ResultData = Data(1)
            NumRow = CInt(Data(2))
            arrSym = Data(3).Split("#")

            Dim vClsData As clsSymbol
            For i = 0 To UBound(arrSym)
                arrStrow = arrSym(i).Split(",")
                strSymbol = arrStrow(0)
                ' Keys already present, as with InitialLoadSymbols and the Go button, which send
                ' existing keys, keep their stored Row. A new symbol takes over RowActive,
                ' replacing whatever symbol held that row.
                If Not oData.ListOfSymbols.ContainsKey(strSymbol) Then

                    ' Remove add then Add new Data Dic in this Row.
                    If oData.ListOfSymbols.Count > 0 Then
                        ' Removes the first entry found on the active row, then stops enumerating
                        ' the key collection it has just changed.
                        For Each item As String In oData.ListOfSymbols.Keys
                            If oData.ListOfSymbols(item).Row = oData.RowActive Then
                                oData.ListOfSymbols.Remove(item)
                                Exit For
                            End If
                        Next

                    End If

                    vClsData = New clsSymbol()
                    vClsData.Row = oData.RowActive
                    oData.ListOfSymbols.Add(strSymbol, vClsData)

                End If

                ' A missing comma in an item makes arrStrow(1) fail; the exception ends the loop,
                ' and Finally still restores the flags.
                vClsData = oData.ListOfSymbols(strSymbol)

                ' A blank tick list leaves every value at zero from the previous symbol's reset,
                ' so the row shows zeros.
                If arrStrow(1).Trim() <> "" Then
                    arrData = arrStrow(1).Split("|")
                    AccVol_1 = 0
                    ValNodate = 0
                    ' A single tick supplies only last, previous close, ceiling and floor; volume,
                    ' value and change stay 0, so CostAvg, AccVal and Chg come out 0.
                    If arrData.Length < 2 Then
                        If arrData.Length > 0 Then
                            Data = arrData(0).Split(";")
                            last_1 = CDbl(ChkVal(Data(0)))
                            PrevClose = CDbl(ChkVal(Data(4)))
                            Ceiling = CDbl(ChkVal(Data(5)))
                            Floor = CDbl(ChkVal(Data(6)))
                        End If
                    Else
                        'Chk val all Symbol
                        For j = 1 To UBound(arrData)

                            ' Each later tick adds its volume increase over the previous tick and
                            ' that increase times its own price; last, previous close, ceiling and
                            ' floor end up from the final tick.
                            Data = arrData(j).Split(";")
                            arrPrevRow = arrData(j - 1).Split(";")
                            last_1 = CDbl(ChkVal(Data(0)))

                            PrevClose = CDbl(ChkVal(Data(4)))
                            Ceiling = CDbl(ChkVal(Data(5)))
                            Floor = CDbl(ChkVal(Data(6)))

                            ' Ticks with volumes 100, 150, 250 and prices 10 then 12 give
                            ' increases 50 and 100, volume 150 and value 50*10 + 100*12 = 1700;
                            ' CostAvg is then 1700 / 150, about 11.33.
                            AccVol_1 += CDbl(ChkVal(Data(1))) - CDbl(ChkVal(arrPrevRow(1)))
                            ValNodate += CDbl(ChkVal(CStr((CDbl(ChkVal(Data(1))) - CDbl(ChkVal(arrPrevRow(1)))) * CDbl(ChkVal(Data(2))))))

                        Next
                        ' Change compares field 3 of the last tick with that of the first; with 10
                        ' and 11 Chg is 1 and PChg is 1 / 10 * 100 = 10.
                        CostAvgNodate = CDbl(ChkVal(arrData(0).Split(";")(3)))
                        BidPrice = CDbl(ChkVal(arrData(arrData.Length - 1).Split(";")(3)))
                    End If

                End If

                With vClsData
                    .Symbol = strSymbol
                    .Last = last_1
                    .Chg = BidPrice - CostAvgNodate
                    If .Chg <> 0 Then
                        .PChg = .Chg / CostAvgNodate * 100
                    Else
                        .PChg = 0
                    End If
                    ' Calc Cost Avg Col 5
                    If ValNodate = 0 OrElse AccVol_1 = 0 Then
                        ' Either total at zero, from a single or blank tick list, shows cost
                        ' average 0 instead of dividing.
                        .CostAvg = 0
                    Else
                        .CostAvg = ValNodate / AccVol_1
                    End If
                    ' Calc diff Last col 7
                    If .Last = 0 OrElse .CostAvg = 0 Then
                        .PDiffLast = 0
                    Else
                        ' Both prices are rounded to two places first: Last 12.50 against CostAvg
                        ' 11.333 gives (12.50 - 11.33) / 11.33 * 100, about 10.33. DataIn uses the
                        ' same formula.
                        .PDiffLast = (System.Math.Round(.Last, 2) - System.Math.Round(.CostAvg, 2)) / System.Math.Round(.CostAvg, 2) * 100
                    End If

                    ' Calc Accval Col 8
                    If ValNodate = 0 Then
                        .AccVal = CDec(0)
                    Else
                        .AccVal = CDec(ValNodate)
                    End If

                    .Prev = PrevClose
                    .Ceiling = Ceiling
                    .Floor = Floor

                    .AddDataToGrid(Me)

                End With

                ' Only editor-entered requests announce each symbol to the host.
                If bNewRequestSymbol Then
                    RaiseEvent StartGetWs(strSymbol, "SET")
                End If

                strSymbol = ""

                ' Resets every accumulator so the next symbol starts from zero, including one
                ' whose tick list is blank.
                AccVol_1 = 0
                ValNodate = 0
                last_1 = 0
                CostAvgNodate = 0
                BidPrice = 0
                PrevClose = 0
                Ceiling = 0
                Floor = 0

            Next

            ' Passes the reply's summary and data parts on unchanged.
            RaiseEvent ItemChange(ResultSummary, ResultData)
            PictureBox.Refresh()

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ws_ReturnValueCompleted ", ex.Message)
        Finally
            ' Runs on success, empty result or error alike, so the loading indicator always stops
            ' and requests are allowed again.
            PictureBox.Focus()
            RaiseEvent Disableloading()
            RaiseEvent LoadComplete("", "SET")
            bNewRequestSymbol = False
            FlagGetWs = True
        End Try
    End Sub
#End Region

#Region "ChkVal"
    ''' <summary>
    ''' Returns "0" for empty or non-numeric text so the CDbl calls never throw; "abc" gives "0" and
    ''' "12.5" comes back unchanged.
    ''' </summary>
    Private Function ChkVal(ByVal Value As String) As String
        If Value = "" OrElse Not IsNumeric(Value) Then
            Value = CStr(0)
        Else
            Value = Value
        End If
        Return Value

    End Function
#End Region


#End Region

#Region "ToolStrip1"

#Region "ConvertDateWebService"
    ''' <summary>
    ''' Parses the stored date in the current culture and rewrites it with the fixed culture, so
    ''' "2024/01/31" becomes "2024-01-31"; text that does not parse is returned unchanged.
    ''' </summary>
    Private Function ConvertDateWebService(ByVal strDate As String) As String
        Try
            Return CDate(strDate).ToString("yyyy-MM-dd", oGlobal)
        Catch ex As Exception
            Return strDate
        End Try
    End Function
#End Region


#Region "ToolStripBtnGo_Click"
    ''' <summary>
    ''' Re-requests every current symbol in one call with the current mode, dates and limit; nothing
    ''' is sent when the list is empty, and exceptions are swallowed.
    ''' </summary>
    Private Sub ToolStripBtnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnGo.Click
        Dim strSymbol As String
        Dim strSym As String
        Try
            If Not oData.ListOfSymbols Is Nothing AndAlso oData.ListOfSymbols.Count > 0 Then
                strSym = ""
                For Each strSymbol In oData.ListOfSymbols.Keys
                    strSym = strSym & strSymbol & ";"
                Next

                strSym = strSym.Substring(0, strSym.Length - 1)
                GetWebService(strSym)

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Reads the symbol before blanking the row, because that text is the dictionary key to remove;
    ''' ItemChange with empty strings tells the host the data is gone.
    ''' </summary>
    Private Sub ClearGridRow(ByVal Row As Integer)
        Dim Symbol As String
        Dim i As Byte
        Try
            Symbol = oGridList.TextMatrix(Row, 1)
            For i = 1 To arrColumnName.Length - 1
                oGridList.TextMatrix(Row, i) = ""
            Next
            If Symbol <> "" AndAlso oData.ListOfSymbols.ContainsKey(Symbol) Then
                oData.ListOfSymbols.Remove(Symbol)
            End If
            RaiseEvent ItemChange("", "")
            PictureBox.Refresh()
            VisibleComboBox()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blanks data rows 2 to 16, raising ItemChange once per row, then empties the symbol
    ''' dictionary.
    ''' </summary>
    Private Sub ClearGridData()
        Dim i, j As Byte
        Try

            For i = 2 To RowTable + 1
                For j = 1 To arrColumnName.Length - 1
                    oGridList.TextMatrix(i, j) = ""
                Next
                RaiseEvent ItemChange("", "")
            Next
            oData.ListOfSymbols.Clear()

            PictureBox.Refresh()
            VisibleComboBox()
        Catch ex As Exception

        End Try
    End Sub

#Region "ToolStripBtnClear_Click"
    Private Sub ToolStripBtnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBtnClear.Click
        If MsgBox("Do you want to clear data ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm") = MsgBoxResult.Yes Then
            ClearGridData()
        End If
    End Sub
#End Region

#End Region

#Region "DataIn"
    ''' <summary>
    ''' Applies streamed price messages. They are ignored while a request is pending or nothing is
    ''' tracked, and only "LE" messages for symbols in the grid are used.
    ''' </summary>
    Public Sub DataIn(ByVal Text As String)
        Dim vCls As clsSymbol
        Dim CurValue As Double
        Try
            If Text = "" OrElse Not FlagGetWs OrElse oData.ListOfSymbols.Count = 0 Then
                Exit Sub
            End If
            oMsg.DataInMsg(Text)

            If oData.ListOfSymbols.ContainsKey(oMsg.GetValue(Message.SET_LE.SYMBOL)) Then

                Select Case oMsg.MsgType
                    Case "LE"
                        vCls = oData.ListOfSymbols(oMsg.GetValue(Message.SET_LE.SYMBOL))
                        CurValue = vCls.Last
                        vCls.Last = CDbl(ChkVal(oMsg.GetValue(Message.SET_LE.PRICE)))
                        ' Nothing is redrawn when the price is unchanged; a non-numeric price
                        ' becomes 0, which sets PDiffLast to 0.
                        If CurValue <> vCls.Last Then
                            If vCls.Last = 0 OrElse vCls.CostAvg = 0 Then
                                vCls.PDiffLast = 0
                            Else
                                vCls.PDiffLast = (System.Math.Round(vCls.Last, 2) - System.Math.Round(vCls.CostAvg, 2)) / System.Math.Round(vCls.CostAvg, 2) * 100
                            End If
                            vCls.RefreshTextData(Me)
                            ' Flashes column 2, Last, of the symbol's row after its text is
                            ' refreshed.
                            oGridList.FlashActive(vCls.Row, 2)
                        End If

                End Select

            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub DataIn ", ex.Message)
        End Try

    End Sub
#End Region

#Region "oGridList"
    ''' <summary>
    ''' Always reports the leave with False, and restores the default cursor after leaving a filled
    ''' Last cell.
    ''' </summary>
    Private Sub oGridList_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridList.MouseLeave
        Try
            RaiseEvent MouseLeaveColumn(False)
            If Row > 1 AndAlso Col = 2 AndAlso oGridList.TextMatrix(Row, 1) <> "" Then
                PictureBox.Cursor = Cursors.Default
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' A pending dropped symbol is placed first, in the row now under the pointer.
    ''' </summary>
    Private Sub oGridList_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridList.MouseOver

        Try
            If strDragSymbol <> "" Then
                GetWsFromDragSymbol(Row)
            End If

            If Row > 1 Then

                If oGridList.TextMatrix(Row, Col) <> "" Then
                    ' The hand cursor appears only over filled Last cells, the ones that respond
                    ' to a double-click; empty cells get the default cursor, and filled cells in
                    ' other columns keep the current cursor.
                    Select Case Col
                        Case 2

                            PictureBox.Cursor = Cursors.Hand

                    End Select
                Else
                    PictureBox.Cursor = Cursors.Default
                End If


            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub oGridList_MouseOver ", ex.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Stops itself on its first tick and repaints once, working as a single delayed refresh.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            Timer1.Stop()
            PictureBox.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets a 300 ms interval and leaves the timer stopped.
    ''' </summary>
    Private Sub InitialTimer()
        Try
            Timer1.Interval = 300
            Timer1.Enabled = True
            Timer1.Stop()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "SYM,row;SYM,row", the format InitialLoadSymbols parses from SymbolData, or an empty
    ''' string when no symbols are held.
    ''' </summary>
    Public Function GetListSymbol() As String
        Dim strDataSymbol As String = ""
        Dim strSymbol As String
        Try
            If Not oData.ListOfSymbols Is Nothing AndAlso oData.ListOfSymbols.Count > 0 Then

                For Each strSymbol In oData.ListOfSymbols.Keys
                    strDataSymbol = strDataSymbol & strSymbol & "," & CStr(oData.ListOfSymbols(strSymbol).Row) & ";"
                Next
                strDataSymbol = strDataSymbol.Substring(0, strDataSymbol.Length - 1)
            End If
        Catch ex As Exception

        End Try
        Return strDataSymbol
    End Function

    ''' <summary>
    ''' The pending symbol is kept while a request is running and retried on a later hover. It
    ''' leaves bNewRequestSymbol False, so no StartGetWs is raised for a dropped symbol.
    ''' </summary>
    Private Sub GetWsFromDragSymbol(ByVal Row As Integer)
        Try
            If FlagGetWs = True AndAlso strDragSymbol <> "" Then

                ' Hovering the header discards the drop; a data row becomes RowActive, the row a
                ' new symbol will fill.
                If Row = 1 Then
                    strDragSymbol = ""
                    Exit Sub
                ElseIf Row > 1 Then
                    oData.RowActive = Row
                End If
                ' Requests only a known symbol not already in the grid; the pending symbol is
                ' cleared either way.
                If CheckInAutoComplete(strDragSymbol) = True AndAlso oData.ListOfSymbols.ContainsKey(strDragSymbol) = False Then
                    GetWebService(strDragSymbol)
                End If
                strDragSymbol = ""
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetWsFromDragSymbol ", ex.Message)
        End Try
    End Sub
#End Region

End Class
