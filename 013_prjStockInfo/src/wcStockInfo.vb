' Shows live quote figures for one stock or market index in a two-column, 20-row table that
' oGridList draws onto PictureBox1, with labels on the left and values on the right. Setting
' SymbolList, or calling LoadControl with one already set, classifies the text through IsType.
' GetWebService then blanks the value column, closes the bGetWs gate and starts ReturnValueAsync,
' and WebService_ReturnValueCompleted parses the semicolon-separated reply into oSymbol, retries
' failed replies up to intMaxRetryGetWs times and reopens the gate once it stops retrying. While
' no request is pending, DataIn takes pushed text messages, parses them through oMsg and updates
' oSymbol along the branch chosen by SymbolType and the message type, flashing the Last cell when
' its shown value changes. Appearance properties reach the screen only after LoadControl has built
' the table and set Loaded; before that they only record their values, which LoadControl applies
' in one pass.
Option Explicit On
Imports System.Drawing
Imports System.Net
Imports System.Threading
Imports System.Timers

Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.EncryptCharacter

Imports clsGridList


''' <summary>
''' Holds one symbol at a time in oSymbol; GetWebService and ClearData replace that object with a
''' new clsSymbol instead of clearing it, so any other reference to the previous instance stops
''' seeing updates.
''' </summary>
Public Class wcStockInfo

    'Event ...
    Public Event Activated()
    ''' <summary>
    ''' Raised from PictureBox1_MouseDown for a left-button press on the symbol cell (row 1, column
    ''' 2) while no request is pending, carrying the symbol and that cell's current fore colour.
    ''' </summary>
    Public Event Drag(ByVal Symbol As String, ByVal Color As System.Drawing.Color)
    ''' <summary>
    ''' Raised on a left-button double-click inside the grid when a symbol is set; Row is the
    ''' clicked row, limited to 1 to 20, and Col the clicked column as reported by oGridList.
    ''' </summary>
    Public Event DoubleClickColumn(ByVal Symbol As String, ByVal Row As Byte, ByVal Col As Byte)
    ''' <summary>
    ''' Raised with the new symbol after a symbol found in the autocomplete list is accepted and its
    ''' request started, and with an empty string when ClearData runs after Loaded.
    ''' </summary>
    Public Event ItemChange(ByVal Symbol As String)
    ''' <summary>
    ''' Most methods catch their own exceptions and report them here with a label naming the method,
    ''' so a failing step is reported and the rest of the control keeps running.
    ''' </summary>
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    ''' <summary>
    ''' TypeSymbol is "SET" when SymbolType is SYMBOL (an ordinary stock) and empty for every index,
    ''' industry or sector type; raised on every request, retries included.
    ''' </summary>
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    ''' <summary>
    ''' Raised from the Finally block of the reply handler once no retry is pending, with the same
    ''' TypeSymbol rule as StartGetWs.
    ''' </summary>
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    ''' <summary>
    ''' Raised on any right-button press over the picture with the current m_SymbolList, even when
    ''' it is empty; the press then continues into the drag check.
    ''' </summary>
    Public Event OpenWith(ByVal Symbol As String)
    ''' <summary>
    ''' Raised from the grid hover handler with the hovered cell's text when that text is non-empty
    ''' and not numeric, so labels and the symbol are reported but figures are not.
    ''' </summary>
    Public Event MouseOverColumn(ByVal strColumn As String)
    ''' <summary>
    ''' Raised from the grid leave handler, always with False.
    ''' </summary>
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)

    ''' <summary>
    ''' Raised after each request is started, including each retry, so a listener may receive
    ''' several EnableLoading calls for a single Disableloading.
    ''' </summary>
    Public Event EnableLoading()
    ''' <summary>
    ''' Raised once per finished lookup, after the reply handler has given up retrying or succeeded.
    ''' </summary>
    Public Event Disableloading()
    ''' <summary>
    ''' Lets ClearDRxSessionStat call itself on the control's thread through Invoke when DataIn is
    ''' reached from another thread.
    ''' </summary>
    Private Delegate Sub ClearDRxSessionStatHandler(ByVal oSymbol As clsSymbol)
    ''' <summary>
    ''' Used by the refresh timer's Elapsed handler, which runs on a thread-pool thread, to run
    ''' RefreshPictureBoxProcess on the control's thread.
    ''' </summary>
    Private Delegate Sub RefreshPictureBoxHandler()

    'GridList ...
    Public WithEvents oGridList As New clsGridList.clsGridList

    'Symbol ...
    Private oSymbol As New clsSymbol

    'Object WebService Reference ...
    Private WithEvents ws As New wsRef.Service

    'Draw Table ...
    Dim gDC As Graphics = Nothing

    'Refresh Symbol ...
    Public Loaded As Boolean = False

    'Use to active Flash ...
    Private FlagFlashActive As Boolean = False
    ''' <summary>
    ''' Interval in milliseconds given to each System.Timers.Timer created to flash the Last cell.
    ''' </summary>
    Private m_Interval As Double = 1000

    'Use to active MouseWheel ...
    Private FlagMouseWheel As Boolean = False
    ''' <summary>
    ''' Set True by SelectedValueChanged when a list choice has been accepted, so the Enter KeyDown
    ''' that follows does not process the same text a second time; cleared after every key and every
    ''' reply.
    ''' </summary>
    Private FlagKeyDown As Boolean = False

    'Use to get Width of Column ...
    Private arrColWidth() As Double = New Double() {0, 40, 60}
    ''' <summary>
    ''' arrColWidth holds each column's share of the PictureBox width in percent, indexed by column
    ''' (index 0 unused, 1 = labels at 40, 2 = values at 60); arrMinWidthCol receives the measured
    ''' pixel width of arrTextCol so a column never shrinks below its sample text.
    ''' </summary>
    Private arrMinWidthCol() As Double = New Double(2) {}
    ''' <summary>
    ''' Sample texts measured by SetMinColumnWidth; LoadControl fills them with "Symbol" for the
    ''' label column and "XXXXXXX" for the value column.
    ''' </summary>
    Private arrTextCol() As String = New String(2) {}

    'Use to Get WebService Completed ...
    Private bGetWs As Boolean = True

    ''' <summary>
    ''' Symbol to IPO price, consulted by the reply handler only when the reply carries a previous
    ''' close of 0.
    ''' </summary>
    Public dictIPO As New Dictionary(Of String, Single)
    ''' <summary>
    ''' Group names that IsType maps to INDUSTRY; their keys are also copied into dictSpecialSymbol
    ''' by InitialSpecialSymbol.
    ''' </summary>
    Public dictIndustry As New Dictionary(Of String, String)
    ''' <summary>
    ''' MAI industry names; IsType maps them to INDUSTRYMAI, and InitialIndustryMAIIndex converts
    ''' each value to an Integer to order the groups, so the values must be numeric text.
    ''' </summary>
    Public dictIndustryMAI As New Dictionary(Of String, String)
    ''' <summary>
    ''' Sector names that IsType maps to SECTOR; also copied into dictSpecialSymbol.
    ''' </summary>
    Public dictSector As New Dictionary(Of String, String)
    'Special symbols shown with the Remark label ...
    Private arrSpecialSymbol() As String = Nothing
    ''' <summary>
    ''' When True, each LE message recomputes P/E and P/BV from the new Last; when False those
    ''' figures keep the values from the reply.
    ''' </summary>
    Public bDisplayCalculatePE_PBV_Realtime As Boolean = True
    ''' <summary>
    ''' Rebuilt by InitialSpecialSymbol from the fixed index names and the three group dictionaries;
    ''' a symbol found here gets market cap, P/E and P/BV from the reply with "**" labels and the
    ''' end-of-day remark.
    ''' </summary>
    Public dictSpecialSymbol As New Dictionary(Of String, String)
    ''' <summary>
    ''' When True, LoadControl lists strSETTHSIUseName instead of "SETTHSI" among the special
    ''' symbols; IsType accepts both spellings either way.
    ''' </summary>
    Public bIsSupportSETTHSIChangeName As Boolean = False
    Public bIsSupportSET50FF As Boolean = False
    Public bIsSupportSET100FF As Boolean = False
    ''' <summary>
    ''' Alternative names that IsType and the IS message filter accept for SETTHSI, SET50FF and
    ''' SET100FF; they are compared without upper-casing, so they should be set in upper case.
    ''' </summary>
    Public strSETTHSIUseName As String = "SETESG"
    Public strSET50FFUseName As String = "SET50FF"
    Public strSET100FFUseName As String = "SET100FF"

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private m_URL As String = ""
    ''' <summary>
    ''' Sent as the first argument of every ReturnValueAsync request made by GetWebService.
    ''' </summary>
    Private m_KeyAuth As String = ""
    'Use to send data to GridList ...
    Private m_GridColor As System.Drawing.Color = Nothing
    Private m_BgColor As System.Drawing.Color = Nothing
    ''' <summary>
    ''' The symbol currently shown; written through the SymbolList property so that the type, the
    ''' request and ItemChange follow each change.
    ''' </summary>
    Private m_SymbolList As String = ""
    Private m_FontSize As Integer = 10
    Private m_FontName As String = ""

    'Use to send data to Control AutoComplete ... 
    Private m_AutoComplete As Boolean = True

    'Use to set color of character and background ...
    Private m_CeilingColor As Color = Nothing
    Private m_FloorColor As Color = Nothing
    Private m_UpColor As Color = Nothing
    Private m_DownColor As Color = Nothing
    Private m_NoChgColor As Color = Nothing
    Private m_PrevColor As Color = Nothing
    Private m_AvgColor As Color = Nothing
    Private m_VolumeColor As Color = Nothing
    Private m_ValueColor As Color = Nothing
    Private m_Flash As Boolean = True
    Private m_DisplayVolume As Boolean
    Private m_FlashColor As Color = Nothing
    Private m_HeaderBgColor As Color = Nothing
    Private m_SubHeaderBgColor As Color = Nothing
    Private m_FontHeaderColor As Color = Nothing
    Private m_RemarkColor As Color = Nothing
    Private m_NormalColor As Color = Nothing
    ''' <summary>
    ''' Chosen by IsType whenever SymbolList changes; DataIn uses it to pick which message types to
    ''' accept, and SetUnitColumn uses it for the AccVal label.
    ''' </summary>
    Private enumSymbolType As enumType = enumType.SYMBOL
    Private m_ToolTip As Boolean = True
    ''' <summary>
    ''' One-based position of the current MAI industry in slIndustryMAI order, set by
    ''' InitialIndustryMAIIndex; the IM branch reads field 4 + this position, so 1 reads field 5 and
    ''' 8 reads field 12.
    ''' </summary>
    Private intIndystryMAIIdx As Integer = 0
    ''' <summary>
    ''' Built once, on first use, from dictIndustryMAI and kept afterwards, so later changes to that
    ''' dictionary are not reflected in the ordering.
    ''' </summary>
    Private slIndustryMAI As SortedList(Of Integer, String) = Nothing

    'SymbolDRx list ...
    Public oListOfSymbolDRx As New List(Of String)

    'Message ...
    Private oMsg As New Message

    'Encrypt Symbol ...
    Private oEncryptDecrypt As New EncryptCharacter

    ''' <summary>
    ''' Number of retries after a failed reply; with 7, one lookup makes at most 8 requests before
    ''' the reply handler gives up.
    ''' </summary>
    Private intMaxRetryGetWs As Integer = 7
    Private intRetryGetWsNumber As Integer = 0

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
            frmMainAppRef = Me

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub New", ex.Message)
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------
    Public Property ToolTip() As Boolean
        Get
            Return m_ToolTip
        End Get
        Set(ByVal value As Boolean)
            m_ToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Public setter allows an override, but the next change to SymbolList replaces it with the
    ''' result of IsType.
    ''' </summary>
    Public Property SymbolType() As enumType
        Get
            Return enumSymbolType
        End Get
        Set(ByVal value As enumType)
            enumSymbolType = value
        End Set
    End Property


    '---------------------------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property PictureBox() As System.Windows.Forms.PictureBox
        Get
            ' Exposes the drawing surface so a host can size or position it; resizing it triggers
            ' PictureBox1_Resize.
            Return PictureBox1
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property RemarkColor() As Color
        Get
            Return m_RemarkColor
        End Get
        Set(ByVal value As Color)
            ' Before Loaded the colour is only stored; LoadControl applies it to both remark
            ' labels through SetGridColor.
            If m_RemarkColor <> value Then
                m_RemarkColor = value
                If Loaded Then
                    Me.lblRemark.ForeColor = m_RemarkColor
                    Me.lblRemark2.ForeColor = m_RemarkColor
                End If
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property [ComboBox]() As System.Windows.Forms.ComboBox
        Get
            Return ComboBox_AutoComplete
        End Get
        Set(ByVal value As System.Windows.Forms.ComboBox)
            ' ComboBox_AutoComplete is bound with Handles clauses, so assigning a new combo moves
            ' the KeyDown, KeyPress, MouseWheel and other handlers to it as a WithEvents field
            ' does.
            ComboBox_AutoComplete = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property HeaderBgColor() As Color
        Get
            Return m_HeaderBgColor
        End Get
        Set(ByVal value As Color)
            ' Repaints only the label-column backgrounds, through SetHeaderBgColor, which also
            ' reapplies the special-symbol colouring of rows 15, 16 and the last row.
            If m_HeaderBgColor <> value Then
                m_HeaderBgColor = value
                If Loaded Then
                    SetHeaderBgColor()
                End If
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property SubHeaderBgColor() As Color
        Get
            Return m_SubHeaderBgColor
        End Get
        Set(ByVal value As Color)
            ' Rows 17 and 18 and, for special symbols, rows 15, 16 and the last row use this
            ' colour; SetSubHeaderBgColor repaints them.
            If m_SubHeaderBgColor <> value Then
                m_SubHeaderBgColor = value
                If Loaded Then
                    SetSubHeaderBgColor()
                End If
            End If
        End Set
    End Property
    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property FontHeaderColor() As Color
        Get
            Return m_FontHeaderColor
        End Get
        Set(ByVal value As Color)
            If m_FontHeaderColor <> value Then
                m_FontHeaderColor = value
                If Loaded Then
                    SetFontHeaderColor()
                End If
            End If
        End Set
    End Property


    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property FlashColor() As Color
        Get
            Return m_FlashColor
        End Get
        Set(ByVal value As Color)
            ' Read at the moment each flash is created, so a change affects later flashes only.
            m_FlashColor = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property DisplayVolume() As Boolean
        Get
            Return m_DisplayVolume

        End Get
        Set(ByVal value As Boolean)
            ' After Loaded, hides the editing combo and asks SetShowData to redraw the figures
            ' with the current settings.
            If m_DisplayVolume <> value Then
                m_DisplayVolume = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property AvgColor() As Color
        Get
            Return m_AvgColor
        End Get
        Set(ByVal value As Color)
            If m_AvgColor <> value Then
                m_AvgColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property
    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property Flash() As Boolean
        Get
            Return m_Flash
        End Get
        Set(ByVal value As Boolean)
            ' Checked when a Last change is detected and again before the flash starts, so turning
            ' it off stops new flashes but not ones already running.
            m_Flash = value
            If Loaded Then
                Me.ComboBox_AutoComplete.Visible = False
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Property Url() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            m_URL = value
            ' Forwarded to ws.Url at once, so it applies to the next request even when set before
            ' LoadControl.
            ws.Url = m_URL
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property [SetIProxy]() As WebProxy

        Set(ByVal value As WebProxy)
            ' Forwarded to ws.Proxy as soon as it is set; there is no getter.
            ws.Proxy = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a symbol text to enumType: fixed index names first, then the three group dictionaries,
    ''' otherwise SYMBOL. For example " set50 " trims and upper-cases to "SET50" and gives SET50,
    ''' while an unknown name gives SYMBOL; any exception, such as a Nothing argument, also leaves
    ''' SYMBOL.
    ''' </summary>
    Private Function IsType(ByVal strSymbol As String) As enumType
        Dim objenumType As enumType = enumType.SYMBOL
        Try
            ' Only the fixed-name cases see the trimmed, upper-cased text; the dictionary lookups
            ' in Case Else use strSymbol exactly as passed.
            Select Case strSymbol.Trim.ToUpper
                Case enumType.SET.ToString.ToUpper
                    objenumType = enumType.SET
                Case enumType.MAI.ToString.ToUpper
                    objenumType = enumType.MAI
                Case enumType.SET50.ToString.ToUpper
                    objenumType = enumType.SET50
                Case enumType.SET100.ToString.ToUpper
                    objenumType = enumType.SET100
                Case enumType.SETHD.ToString.ToUpper
                    objenumType = enumType.SETHD
                Case enumType.SSET.ToString.ToUpper
                    objenumType = enumType.SSET
                Case enumType.SETCLMV.ToString.ToUpper
                    objenumType = enumType.SETCLMV
                ' SETTHSI is matched both by its enum name and by the configured alias; with the
                ' default alias "SETESG", both "SETTHSI" and "SETESG" give SETTHSI.
                Case enumType.SETTHSI.ToString.ToUpper, strSETTHSIUseName
                    objenumType = enumType.SETTHSI
                Case enumType.SETWB.ToString.ToUpper
                    objenumType = enumType.SETWB
                ' SET50FF and SET100FF are recognised only through their configured names, which
                ' default to the enum names themselves.
                Case strSET50FFUseName
                    objenumType = enumType.SET50FF
                Case strSET100FFUseName
                    objenumType = enumType.SET100FF
                Case Else
                    ' The dictionaries are checked in the order industry, MAI industry, sector, so
                    ' a name present in more than one takes the first type found.
                    If dictIndustry.ContainsKey(strSymbol) Then
                        objenumType = enumType.INDUSTRY
                    ElseIf dictIndustryMAI.ContainsKey(strSymbol) Then
                        objenumType = enumType.INDUSTRYMAI
                    ElseIf dictSector.ContainsKey(strSymbol) Then
                        objenumType = enumType.SECTOR
                    Else
                        objenumType = enumType.SYMBOL
                    End If
            End Select
        Catch ex As Exception

        End Try
        Return objenumType
    End Function

    '---------------------------------------------------------------------------------------------------------------------------------------

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            ' These four write-only settings are passed straight to ws when set and take effect on
            ' the next request.
            If Not ws Is Nothing Then ws.Timeout = value
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            If Not ws Is Nothing Then ws.MyKeepAlive = value
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            If Not ws Is Nothing Then ws.SoapVersion = value
        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion() As System.Version
        Set(ByVal value As System.Version)
            If Not ws Is Nothing Then ws.MyHttpVersion = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            ' Only stored here; GetWebService reads it for each request.
            m_KeyAuth = value

        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property GridColor() As System.Drawing.Color
        Get
            Return m_GridColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' GridColor also reapplies the remark colour because SetGridColor sets both, then
            ' repaints the whole picture.
            If value <> m_GridColor Then
                m_GridColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetGridColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property BgColor() As System.Drawing.Color
        Get
            Return m_BgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' SetBgcolor paints the control, both remark labels, the grid and the value cells of
            ' rows 2 to 20, then the picture is repainted.
            If value <> m_BgColor Then
                m_BgColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetBgcolor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            ' Order matters: the new size goes to the grid first, SetMinColumnWidth measures the
            ' sample texts with it, ReSizePictureBox applies widths floored at those minimums, and
            ' only then is the picture repainted; measuring after resizing would leave columns
            ' sized for the old font.
            If value <> m_FontSize Then
                m_FontSize = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetFontSize()
                    SetMinColumnWidth()
                    ReSizePictureBox()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal value As String)
            ' Same sequence as FontSize: apply the font, re-measure, resize the columns, repaint.
            If value <> m_FontName Then
                m_FontName = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetFontName()
                    SetMinColumnWidth()
                    ReSizePictureBox()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property AutoComplete() As Boolean
        Get
            Return m_AutoComplete
        End Get
        Set(ByVal value As Boolean)
            ' After Loaded the combo style is switched at once; this also decides whether Enter is
            ' handled in KeyDown (autocomplete on) or KeyPress (off).
            If value <> m_AutoComplete Then
                m_AutoComplete = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    initialAutoComplete()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property SymbolList() As String
        Get
            Return m_SymbolList
        End Get
        Set(ByVal value As String)
            ' Ignores an unchanged value and the text "symbol" in any case. The type is
            ' reclassified even before Loaded; after Loaded only a symbol found in the
            ' autocomplete list starts a request and raises ItemChange, while any other text is
            ' stored but not fetched. Setting a symbol before LoadControl stores it, and
            ' LoadControl requests it later.
            If value <> m_SymbolList AndAlso value.ToLower <> "symbol" Then
                m_SymbolList = value
                ' Classifying before the request means GetWebService's StartGetWs argument and the
                ' DataIn branch already reflect the new symbol.
                SymbolType = IsType(m_SymbolList)
                If Loaded Then
                    ' An empty string never passes CheckInAutoComplete, so assigning "" from
                    ' ClearData resets the type to SYMBOL without sending a request.
                    If CheckInAutoComplete(m_SymbolList) Then
                        GetWebService()
                        RaiseEvent ItemChange(m_SymbolList)
                    End If
                End If

            End If

        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "Set Color"
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property CeilingColor() As Color
        Get
            Return m_CeilingColor
        End Get
        Set(ByVal value As Color)
            ' Each price colour setter follows this pattern: after Loaded it hides the editor and
            ' calls SetShowData, which redraws only when a symbol with a non-zero Last is loaded;
            ' otherwise the colour shows up with the next update.
            If value <> m_CeilingColor Then
                m_CeilingColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If

            End If
        End Set
    End Property

    Public Property PrevColor() As Color
        Get
            Return m_PrevColor
        End Get
        Set(ByVal value As Color)
            If value <> m_PrevColor Then
                m_PrevColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If

            End If
        End Set

    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------

    Public Property VolumeColor() As Color
        Get
            Return m_VolumeColor
        End Get
        Set(ByVal value As Color)
            If value <> m_VolumeColor Then
                m_VolumeColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If

            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property ValueColor() As Color
        Get
            Return m_ValueColor
        End Get
        Set(ByVal value As Color)
            If value <> m_ValueColor Then
                m_ValueColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property FloorColor() As Color
        Get
            Return m_FloorColor
        End Get
        Set(ByVal value As Color)
            If value <> m_FloorColor Then
                m_FloorColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property UpColor() As Color
        Get
            Return m_UpColor
        End Get
        Set(ByVal value As Color)
            If value <> m_UpColor Then
                m_UpColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Property DownColor() As Color
        Get
            Return m_DownColor
        End Get
        Set(ByVal value As Color)
            If value <> m_DownColor Then
                m_DownColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    Public Property NoChgColor() As Color
        Get
            Return m_NoChgColor
        End Get
        Set(ByVal value As Color)
            If value <> m_NoChgColor Then
                m_NoChgColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

    Public Property NormalColor() As Color
        Get
            Return m_NormalColor
        End Get
        Set(ByVal value As Color)
            If m_NormalColor <> value Then
                m_NormalColor = value
                If Loaded Then
                    Me.ComboBox_AutoComplete.Visible = False
                    SetShowData()
                End If
            End If
        End Set
    End Property

#End Region

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetShowData()
        ' Skipped while no symbol is loaded or Last is still 0, so changing colours on an empty
        ' table draws nothing.
        Try
            If (Not oSymbol Is Nothing AndAlso oSymbol.Symbol <> "" AndAlso oSymbol.Last <> 0) Then
                oSymbol.RefreshTextMatrix(Me)
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgcolor ", ex.Message)
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetBgcolor()
        Try
            ' Row 1 of the value column (the symbol cell) and the label column are left out; their
            ' colours come from the header settings.
            Me.BackColor = m_BgColor
            Me.lblRemark.BackColor = m_BgColor
            Me.lblRemark2.BackColor = m_BgColor
            oGridList.BackColor = m_BgColor

            ' Covers rows 2 to 20, matching the 20 rows DrawTable creates.
            For b As Byte = 2 To 20
                oGridList.BackColorMatrix(b, 2) = m_BgColor
            Next

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgcolor ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetFontSize()

        Try
            ' The combo gets the grid's font so that, placed over the symbol cell, it lines up
            ' with the cell text.
            oGridList.FontSize = m_FontSize
            Dim f As New Font(m_FontName, m_FontSize)
            Me.ComboBox_AutoComplete.Font = f
            ' The remark labels keep a fixed 8-point size in the chosen face, whatever FontSize
            ' is.
            Me.lblRemark.Font = New Font(m_FontName, 8)
            Me.lblRemark2.Font = New Font(m_FontName, 8)

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFontSize ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetFontName()
        Try
            oGridList.FontName = m_FontName
            Dim f As New Font(m_FontName, m_FontSize)
            Me.ComboBox_AutoComplete.Font = f
            Me.lblRemark.Font = New Font(m_FontName, 8)
            Me.lblRemark2.Font = New Font(m_FontName, 8)
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFontName ", ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------
    Private Sub SetGridColor()
        Try
            ' Turns the grid border on every time, so a grid colour always comes with a visible
            ' border.
            oGridList.Border = True
            oGridList.BorderColor = m_GridColor
            Me.lblRemark.ForeColor = m_RemarkColor
            Me.lblRemark2.ForeColor = m_RemarkColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetGridColor ", ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------
    Public Function GetCompareColor(ByVal CompareValue As String, ByVal InputValue As String) As Color
        ' Non-numeric input on either side counts as 0.0. For example InputValue "12.50" against
        ' "12.30" gives UpColor, and "" against "1" compares 0 with 1 and gives DownColor.
        Try
            If Not IsNumeric(CompareValue) Then CompareValue = "0.0"
            If Not IsNumeric(InputValue) Then InputValue = "0.0"

            If CDbl(InputValue) > CDbl(CompareValue) Then
                Return m_UpColor
            ElseIf CDbl(InputValue) < CDbl(CompareValue) Then
                Return m_DownColor
            Else
                Return m_NoChgColor
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function GetCompareColor ", ex.Message)
        End Try

    End Function

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ClearData()
        ' Returns the control to its empty state: "Enter" prompt in the symbol cell, blank values,
        ' the normal labels for market cap, P/E, P/BV and DPS, a fresh oSymbol and an empty
        ' SymbolList.
        Try
            Dim i As Integer = 0

            RefreshFontColor(1, 2, m_NoChgColor)
            RefreshTextMatrix(1, 2, "Enter")

            ' Starts at row 2 so the "Enter" prompt written just above stays.
            For i = 2 To oGridList.Rows
                RefreshTextMatrix(i, 2, "")
            Next

            'Refresh Color Header ...
            RefreshBgColor(Me.oGridList.Rows, 1, m_HeaderBgColor)
            ' Rows 15, 16 and the last row are the ones SetBgColorMkCap recolours and relabels for
            ' special symbols, so they are put back to the normal header look here.
            RefreshBgColor(15, 1, m_HeaderBgColor)
            RefreshBgColor(16, 1, m_HeaderBgColor)

            RefreshTextMatrix(Me.oGridList.Rows, 1, "MktCap(Mil.)")
            RefreshTextMatrix(15, 1, "P/E")
            RefreshTextMatrix(16, 1, "P/BV")
            ' Removes any dividend date the reply handler may have inserted into the DPS label.
            RefreshTextMatrix(17, 1, "DPS(Baht) *")

            lblRemark2.Visible = False

            ' A new instance rather than cleared fields, so nothing from the previous symbol
            ' survives.
            oSymbol = Nothing
            oSymbol = New clsSymbol

            If Loaded Then
                RaiseEvent ItemChange("")
            End If

            ' Goes through the setter, which reclassifies the type as SYMBOL and, because "" is
            ' not listed, sends no request; if SymbolList is already empty the setter does
            ' nothing.
            SymbolList = ""
            ComboBox_AutoComplete.Visible = False
            FlagMouseWheel = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ClearData ", ex.Message)
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RefreshTextMatrix(ByVal row As Integer, ByVal column As Integer, ByVal Value As String)
        ' Compares the cell's current text with the new value and redraws only that cell when they
        ' differ. Numeric texts on both sides are compared after formatting to two decimals, so
        ' "12.3" and "12.30" count as equal and nothing is drawn; the raw Value, not the formatted
        ' text, is what gets stored.
        Try
            Dim strTmp As String = ""
            Dim strTmp2 As String = ""

            strTmp = oGridList.TextMatrix(row, column)
            strTmp2 = Value

            ' Normalising both sides keeps a number that arrives in a different notation from
            ' triggering a redraw and a flicker.
            If IsNumeric(strTmp) Then strTmp = CDbl(strTmp).ToString("#,##0.00")
            If IsNumeric(strTmp2) Then strTmp2 = CDbl(strTmp2).ToString("#,##0.00")

            If strTmp <> strTmp2 Then
                ' GetDC makes sure gDC exists and is handed to the grid before DrawCell uses it.
                GetDC()
                oGridList.TextMatrix(row, column) = Value
                oGridList.DrawCell(row, column, gDC)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshTextMatrix ", ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean
        Try
            ' Callers upper-case the text before calling, so entries are matched against the
            ' upper-cased form; an empty string is rejected before the list is consulted.
            If text <> "" AndAlso ComboBox_AutoComplete.AutoCompleteCustomSource.Contains(text) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function CheckInAutoComplete ", ex.Message)
        End Try
    End Function

    '---------------------------------------------------------------------------------------------------------------------------------------

    Public Sub RefreshFontColor(ByVal row As Integer, ByVal column As Integer, ByVal FontColor As Color)
        Try
            ' Redraws the single cell only when the colour actually changes, avoiding flicker on
            ' repeated updates with the same colour.
            If oGridList.ForeColorMatrix(row, column) <> FontColor Then
                GetDC()
                oGridList.ForeColorMatrix(row, column) = FontColor
                oGridList.DrawCell(row, column, gDC)
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshFontColor ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RefreshBgColor(ByVal row As Integer, ByVal column As Integer, ByVal FontColor As Color)
        Try
            ' The parameter is applied as the cell's background despite its name.
            If oGridList.BackColorMatrix(row, column) <> FontColor Then
                GetDC()
                oGridList.BackColorMatrix(row, column) = FontColor
                oGridList.DrawCell(row, column, gDC)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshBgColor ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub GetDC()
        Try
            ' gDC is created from the PictureBox window when it is Nothing and handed to
            ' oGridList on every call; it must be current before DrawCell or MeasureString.
            ' Reading Handle creates the window if it does not exist yet.
            If gDC Is Nothing Then gDC = Graphics.FromHwnd(PictureBox1.Handle)
            oGridList.gDC = gDC
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetDC ", ex.Message)
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub initialAutoComplete()
        Try
            ' DropDown with Suggest shows suggestions while typing; Simple with None turns them
            ' off, and then KeyPress instead of KeyDown accepts the Enter key.
            If m_AutoComplete Then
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

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnSpacebar()
        ' Opens the symbol editor from the keyboard: places the combo over row 1, column 2 at that
        ' column's width and pre-fills it with the loaded symbol.
        Try
            Dim Cx As Long = 0
            Dim Cy As Long = 0
            Dim strText As String = ""

            Cx = oGridList.GetCellLeft(1, 2)
            Cy = oGridList.GetCellTop(1, 2)

            If Not oSymbol Is Nothing Then
                strText = oSymbol.Symbol
            Else
                strText = ""
            End If

            ComboBox_AutoComplete.Left = Cx
            ComboBox_AutoComplete.Top = Cy
            ComboBox_AutoComplete.Width = oGridList.ColumnWidth(2)

            ComboBox_AutoComplete.Text = strText
            ' Selects the length of the whole symbol so that typing can replace it.
            ComboBox_AutoComplete.SelectionLength = Len(strText)
            ComboBox_AutoComplete.Visible = True
            ComboBox_AutoComplete.BringToFront()
            ComboBox_AutoComplete.Focus()
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub OnSpacebar ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnEsc()
        ComboBox_AutoComplete.Visible = False

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ReSizePictureBox()

        Try
            ' The editor is hidden first because its position was taken from the old column
            ' widths.
            If Loaded Then Me.ComboBox_AutoComplete.Visible = False

            Dim ResizeWidth As Long = 0
            ' Width in pixels is the percentage share times the picture width over 100; with a
            ' 200-pixel picture, column 1 gets 80 and column 2 gets 120, unless the measured
            ' minimum is larger, in which case the minimum is used.
            ResizeWidth = arrColWidth(1) * PictureBox1.Width / 100

            If ResizeWidth < arrMinWidthCol(1) Then ResizeWidth = arrMinWidthCol(1)
            oGridList.ColumnWidth(1) = ResizeWidth

            ResizeWidth = arrColWidth(2) * PictureBox1.Width / 100
            If ResizeWidth < arrMinWidthCol(2) Then ResizeWidth = arrMinWidthCol(2)
            oGridList.ColumnWidth(2) = ResizeWidth

            ' The remark labels sit under the grid, so they are moved whenever the grid may have
            ' changed size.
            SetRemarkPosition()
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ReSizePictureBox ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetRemarkPosition()
        Try
            ' lblRemark sits 5 pixels right of the grid's left edge and 3 pixels below its height;
            ' lblRemark2 is stacked 2 pixels under lblRemark.
            Me.lblRemark.Left = oGridList.LeftPos + 5
            Me.lblRemark.Top = oGridList.Height + 3

            Me.lblRemark2.Left = Me.lblRemark.Left
            Me.lblRemark2.Top = Me.lblRemark.Top + Me.lblRemark.Height + 2

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetRemarkPosition ", ex.Message)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetMinColumnWidth()
        Try
            ' Measures with gDC, so GetDC must have run first; LoadControl calls it beforehand,
            ' and the FontSize and FontName setters only reach here after Loaded.
            Dim lsw As New SizeF
            Dim f As Font = Nothing

            f = New Font(m_FontName, m_FontSize)
            ' Walks indices 0 to 2, the length of arrColWidth, using them to index arrTextCol and
            ' arrMinWidthCol as well.
            For k As Single = 0 To arrColWidth.Length - 1
                lsw = gDC.MeasureString(arrTextCol(k), f)
                arrMinWidthCol(k) = Math.Round(lsw.Width)
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetMinColumnWidth ", ex.Message)
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DrawTable()
        Try
            ' Builds the grid once: two columns sized from their percentage of the picture width,
            ' no column header, and 20 rows whose label cells are bold, left-aligned and in header
            ' colours while value cells are right-aligned.
            Dim intCount As Byte = 0

            oGridList.AddColumn("Symbol", arrColWidth(1) * PictureBox1.Width / 100)
            oGridList.AddColumn("Value", arrColWidth(2) * PictureBox1.Width / 100)
            Me.oGridList.ColumnHeaderVisible = False

            'Create data...
            For intCount = 1 To 20
                oGridList.AddItem("")
                oGridList.FontBoldMatrix(intCount, 1) = True
                oGridList.ForeColorMatrix(intCount, 1) = m_FontHeaderColor
                oGridList.BackColorMatrix(intCount, 1) = m_HeaderBgColor
                oGridList.TextAlignMatrix(intCount, 1) = clsGridList.TextAlign.LeftCenter
                oGridList.TextAlignMatrix(intCount, 2) = clsGridList.TextAlign.RightCenter
            Next
            ' The symbol cell shows the stored symbol, or the "Enter" prompt when none is set yet.
            oGridList.ForeColorMatrix(1, 2) = m_NoChgColor
            'check no value
            If m_SymbolList = "" Then
                ' Other methods address rows by these fixed numbers: 15 P/E, 16 P/BV, 17 DPS, 19
                ' EPS (the tooltip row) and 20 market cap, which is also reached as
                ' oGridList.Rows.
                oGridList.TextMatrix(1, 2) = "Enter"
            Else
                oGridList.TextMatrix(1, 2) = m_SymbolList
            End If

            oGridList.TextMatrix(1, 1) = "Symbol"
            oGridList.TextMatrix(2, 1) = "Last"
            oGridList.TextMatrix(3, 1) = "Chg"
            oGridList.TextMatrix(4, 1) = "%Chg"
            oGridList.TextMatrix(5, 1) = "Open"
            oGridList.TextMatrix(6, 1) = "High"
            oGridList.TextMatrix(7, 1) = "Low"
            oGridList.TextMatrix(8, 1) = "Prev"
            oGridList.TextMatrix(9, 1) = "Avg"
            oGridList.TextMatrix(10, 1) = "AccVol"
            oGridList.TextMatrix(11, 1) = "AccVal(K฿)"
            oGridList.TextMatrix(12, 1) = "Ceiling"
            oGridList.TextMatrix(13, 1) = "Floor"
            oGridList.TextMatrix(14, 1) = "%Fluct"
            oGridList.TextMatrix(15, 1) = "P/E"
            oGridList.TextMatrix(16, 1) = "P/BV"
            oGridList.TextMatrix(17, 1) = "DPS(Baht) *"
            oGridList.TextMatrix(18, 1) = "Announce Yield(%) *"
            oGridList.TextMatrix(19, 1) = "EPS(Baht)"
            oGridList.TextMatrix(20, 1) = "MktCap(Mil.)"
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub DrawTable ", ex.Message)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetHeaderBgColor()
        'Set Bg color not equal to index 17, 18 and 19
        For lRow As Byte = 1 To oGridList.Rows
            ' Rows 17 and 18 take the sub-header colour in SetSubHeaderBgColor, and row 19 is left
            ' with the colour DrawTable gave it; the special-symbol rows are then settled by
            ' SetBgColorMkCap.
            If lRow <> 17 AndAlso lRow <> 18 AndAlso lRow <> 19 Then
                RefreshBgColor(lRow, 1, m_HeaderBgColor)
            End If
        Next lRow
        'Refresh Color Header ...
        SetBgColorMkCap()
    End Sub

    Private Sub SetSubHeaderBgColor()
        'Set Bg only index 17, 18
        For lRow As Byte = 1 To oGridList.Rows
            ' Only rows 17 and 18 get the sub-header colour here; rows 15, 16 and the last row
            ' follow the special-symbol rule below.
            If lRow = 17 OrElse lRow = 18 Then
                RefreshBgColor(lRow, 1, m_SubHeaderBgColor)
            End If
        Next lRow
        'Refresh Color Header ...
        SetBgColorMkCap()
    End Sub

    Private Sub SetBgColorMkCap()
        Try
            ' The lookup uses SymbolList as it stands, and dictionary keys are case-sensitive, so
            ' a special symbol must be given in the case it was stored with; any exception in this
            ' method is ignored without raising SendErrorMsg.
            If dictSpecialSymbol.ContainsKey(Me.SymbolList) Then
                RefreshBgColor(oGridList.Rows, 1, m_SubHeaderBgColor)
                RefreshBgColor(15, 1, m_SubHeaderBgColor)
                RefreshBgColor(16, 1, m_SubHeaderBgColor)

                ' The end-of-day remark is shown only when the loaded symbol already carries an
                ' EndOfDay value from the reply.
                If Not Me.oSymbol Is Nothing AndAlso Me.oSymbol.EndOfDay <> "" Then
                    lblRemark2.Visible = True
                Else
                    lblRemark2.Visible = False
                End If

                RefreshTextMatrix(oGridList.Rows, 1, "MktCap(Mil.) **")
                RefreshTextMatrix(15, 1, "P/E **")
                RefreshTextMatrix(16, 1, "P/BV **")
            Else
                RefreshBgColor(Me.oGridList.Rows, 1, m_HeaderBgColor)
                RefreshBgColor(15, 1, m_HeaderBgColor)
                RefreshBgColor(16, 1, m_HeaderBgColor)

                RefreshTextMatrix(Me.oGridList.Rows, 1, "MktCap(Mil.)")
                RefreshTextMatrix(15, 1, "P/E")
                RefreshTextMatrix(16, 1, "P/BV")

                lblRemark2.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetFontHeaderColor()
        ' Applies the header font colour to every label cell, row 1 included.
        For lRow As Byte = 1 To oGridList.Rows
            RefreshFontColor(lRow, 1, m_FontHeaderColor)
        Next lRow
    End Sub


    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetFormat()
        Try
            ' Prices use two decimals while AccVol (row 10) and market cap (row 20) are whole
            ' numbers; rows 11 and 19 get no format string here.
            oGridList.FormatStringMatrix(2, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(3, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(4, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(5, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(6, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(7, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(8, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(9, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(10, 2) = "#,##0"
            oGridList.FormatStringMatrix(12, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(13, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(14, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(15, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(16, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(17, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(18, 2) = "#,##0.00"
            oGridList.FormatStringMatrix(20, 2) = "#,##0"
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFormat ", ex.Message)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SetUnitColumn()
        Try
            ' The fixed indexes SET, SET50, SET100, MAI, SETHD and SSET get the "AccVal(M฿)"
            ' label; every other type, stocks and the remaining indexes included, gets
            ' "AccVal(K฿)".
            Select Case SymbolType
                Case enumType.SET, enumType.SET50, enumType.SET100, enumType.MAI, enumType.SETHD, enumType.SSET
                    RefreshTextMatrix(11, 1, "AccVal(M฿)")
                Case Else
                    RefreshTextMatrix(11, 1, "AccVal(K฿)")
            End Select
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetUnitColumn", ex.Message)
        End Try
    End Sub

    Private Sub InitialIndustryMAIIndex(ByVal strSymbol As String)
        Try
            Dim strTmpSymbol As String = ""
            Dim intTmpindex As Integer = 0
            ' Keys are the dictionary values converted to Integer, so the SortedList orders groups
            ' numerically. Two groups with the same value make Add throw; the exception is
            ' reported and the partly built list is kept, since it is no longer Nothing.
            If slIndustryMAI Is Nothing Then
                slIndustryMAI = New SortedList(Of Integer, String)
                For Each strTmpSymbol In dictIndustryMAI.Keys
                    intTmpindex = dictIndustryMAI(strTmpSymbol)
                    slIndustryMAI.Add(intTmpindex, strTmpSymbol)
                Next
            End If
            ' Counts from 1 through the sorted groups until the symbol is found; with values "2"
            ' for A and "1" for B, A gets position 2. When the symbol is absent the count ends at
            ' the number of groups.
            intIndystryMAIIdx = 0
            For Each intTmpindex In slIndustryMAI.Keys
                strTmpSymbol = slIndustryMAI(intTmpindex)
                intIndystryMAIIdx += 1
                If strTmpSymbol = strSymbol Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub InitialIndustryMAIIndex", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Events can only be raised from inside their declaring class, so this public method lets
    ''' other code report an error through SendErrorMsg.
    ''' </summary>
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ClearDRxSessionStat(ByVal oSymbol As clsSymbol)
        Try

            ' When called from another thread, the same method is re-run on the control's thread
            ' through Invoke, which waits for it to finish, and the calling copy stops there.
            If Me.InvokeRequired Then
                Dim d As New ClearDRxSessionStatHandler(AddressOf ClearDRxSessionStat)
                Me.Invoke(d, New Object() {oSymbol})
                Exit Sub
            End If

            ' Applies only when the current symbol is listed in oListOfSymbolDRx; the parameter
            ' shadows the field, so the object passed in is the one reset.
            If SymbolList <> "" AndAlso oListOfSymbolDRx.Contains(SymbolList) AndAlso oSymbol IsNot Nothing Then
                With oSymbol
                    ' Starts a new session from the last price: with Last 12.50, Prev becomes
                    ' 12.50 while change, totals, open, high, low and average go to 0. The caller
                    ' redraws afterwards.
                    .Prev = .Last
                    .Chg = CStr(0)
                    .PChg = CStr(0)
                    .AccVal = 0
                    .AccVol = 0
                    .High = 0
                    .Low = 0
                    .Open = 0
                    .Avg = 0
                End With
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodInfo.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub LoadControl()

        Try
            ' Runs its setup only once, guarded by Loaded. The alias switches and the IPO,
            ' industry, MAI industry and sector dictionaries must be filled before the call,
            ' because the special-symbol list is built from them here and not rebuilt later.
            If Loaded = False Then
                'Initial array of special symbol
                If bIsSupportSETTHSIChangeName Then
                    ' With the alias switch on, the alias replaces "SETTHSI" in the special list,
                    ' so "SETTHSI" itself no longer gets the "**" treatment.
                    arrSpecialSymbol = New String() {"SET", _
                                                     "SET50", _
                                                     "SET100", _
                                                     "MAI", _
                                                     "SETHD", _
                                                     "SSET", _
                                                     "SETCLMV", _
                                                     strSETTHSIUseName, _
                                                     "SETWB", _
                                                     strSET50FFUseName, _
                                                     strSET100FFUseName}
                Else
                    arrSpecialSymbol = New String() {"SET", _
                                                     "SET50", _
                                                     "SET100", _
                                                     "MAI", _
                                                     "SETHD", _
                                                     "SSET", _
                                                     "SETCLMV", _
                                                     "SETTHSI", _
                                                     "SETWB", _
                                                     strSET50FFUseName, _
                                                     strSET100FFUseName}
                End If

                ' These two buttons feed fixed test messages into DataIn and are hidden for normal
                ' use.
                btnOldSS.Visible = False
                btnSSNew.Visible = False

                'Set Array Header ...
                arrTextCol(0) = ""
                arrTextCol(1) = "Symbol"
                ' The width of this sample text is the minimum width of the value column.
                arrTextCol(2) = "XXXXXXX"

                ' Must precede the first request so SetBgColorMkCap and the reply handler can tell
                ' special symbols apart.
                InitialSpecialSymbol()
                'Prepare Draw Table ...
                GetDC()
                ' GetDC has to run before DrawTable so that gDC is ready for drawing and
                ' measuring.
                DrawTable()

                'Set Format ...
                SetFormat()

                'Set Grid Color ...
                SetGridColor()

                'Set Background Color ...
                SetBgcolor()

                'Set FontSize ..
                SetFontSize()

                'Set FontName ...
                SetFontName()

                'Set Width Column ...
                SetMinColumnWidth()

                'Set Background of Header ...
                SetHeaderBgColor()

                'Set Sub-Header 
                SetSubHeaderBgColor()

                'Set Control AutoComplete ...
                initialAutoComplete()

                'Set remark not visible
                lblRemark2.Visible = False

                ' Requested before Loaded is set, so GetWebService skips PrepareLoad; the table
                ' was just built with blank values and the symbol already in row 1.
                If SymbolList <> "" Then GetWebService()

                'Set Position Remark...
                SetRemarkPosition()

                ' From here on the property setters redraw immediately instead of only storing
                ' their values.
                Loaded = True
                PictureBox1.Refresh()
                ' Keeps the editing combo above the picture so it can show over the symbol cell
                ' when opened.
                ComboBox_AutoComplete.BringToFront()
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub Page Load ", ex.Message)
        Finally

        End Try

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub wcStockInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        Try

            Dim bRow, bCol As Byte

            bRow = 0
            bCol = 0

            ' OnMouseDown serves as the hit test and updates RowSel and ColSel to the cell under
            ' the pointer.
            If oGridList.OnMouseDown(e.X, e.Y) Then
                If e.Button = MouseButtons.Left Then
                    bRow = oGridList.RowSel
                    bCol = oGridList.ColSel
                    ' Rows outside 1 to 20 are not grid rows, so no event is raised for them.
                    If bRow < 1 OrElse bRow > 20 Then Exit Sub
                    If SymbolList <> "" Then
                        RaiseEvent DoubleClickColumn(SymbolList, bRow, bCol)
                    End If
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseDoubleClick ", ex.Message)
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            RaiseEvent Activated()

            ' A right-button press raises OpenWith and then continues into the drag check, which
            ' requires the left button and so does nothing further.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                RaiseEvent OpenWith(m_SymbolList)
            End If

            ' No drag starts while a request is pending, because oSymbol is being replaced at that
            ' time.
            If Not oGridList Is Nothing AndAlso bGetWs Then
                Dim bRow, bCol As Byte

                bRow = 0
                bCol = 0

                If oGridList.OnMouseDown(e.X, e.Y) Then
                    bRow = oGridList.RowSel
                    bCol = oGridList.ColSel

                    If m_SymbolList <> "" Then
                        ' Only the symbol cell, row 1 column 2, can start a drag, and only when a
                        ' symbol is set.
                        If bRow <> 1 Then Exit Sub
                        If bCol <> 2 Then Exit Sub
                    Else
                        Exit Sub
                    End If

                    ' The drag carries the cell's fore colour so the receiver can show the symbol
                    ' in the same colour.
                    If oGridList.TextMatrix(bRow, bCol) <> "" Then
                        If Not oSymbol Is Nothing AndAlso oSymbol.Symbol <> "" AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                            RaiseEvent Drag(oSymbol.Symbol, oGridList.ForeColorMatrix(bRow, bCol))
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseDown ", ex.Message)
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        If Not oGridList Is Nothing Then
            ' Passes the pointer position to the grid; the grid's MouseOver and MouseLeave events
            ' are handled by oGridList_MouseOver and oGridList_MouseLeave below.
            oGridList.OnMouseOver(e.X, e.Y)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Try
            ' The editor opens on button release rather than press so that the press can still
            ' start a drag; clicking any other cell hides it.
            If oGridList.OnMouseDown(e.X, e.Y) Then
                If bGetWs AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

                    Me.ComboBox_AutoComplete.BringToFront()
                    Dim Cx As Long = 0
                    Dim Cy As Long = 0
                    Dim bRow, bCol As Byte
                    Dim strText As String = ""

                    bRow = 0 : bCol = 0
                    bRow = oGridList.RowSel
                    bCol = oGridList.ColSel

                    ' The editor is placed over the symbol cell and sized to its column width and
                    ' row height, pre-filled with the loaded symbol in upper case.
                    If bRow = 1 AndAlso bCol = 2 Then
                        If Not oSymbol Is Nothing Then
                            strText = oSymbol.Symbol
                        Else
                            strText = ""
                        End If
                        If strText = "" Then
                            ComboBox_AutoComplete.Text = ""
                        Else

                            ComboBox_AutoComplete.Text = strText.ToUpper
                        End If


                        Cx = oGridList.GetCellLeft(bRow, bCol)
                        Cy = oGridList.GetCellTop(bRow, bCol)

                        ComboBox_AutoComplete.Left = Cx
                        ComboBox_AutoComplete.Top = Cy
                        ComboBox_AutoComplete.Width = oGridList.ColumnWidth(bCol)
                        ComboBox_AutoComplete.Height = oGridList.RowHeight
                        ' Cleared so that the next Enter in the editor is processed as a new
                        ' entry.
                        FlagKeyDown = False
                        ComboBox_AutoComplete.Visible = True
                        ComboBox_AutoComplete.BringToFront()
                        ComboBox_AutoComplete.Focus()
                    Else
                        ComboBox_AutoComplete.Visible = False
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseUp ", ex.Message)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Full repaint from the grid's stored state, as opposed to the single-cell drawing done by
        ' RefreshTextMatrix and its companions.
        oGridList.DrawColumns(e.Graphics)
        oGridList.DrawRows(e.Graphics)
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ComboBox_AutoComplete_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.DropDown
        ' Opening the list counts as a deliberate choice, so a selection made from it is no longer
        ' suppressed as a wheel scroll.
        FlagMouseWheel = False
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ComboBox_AutoComplete_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox_AutoComplete.KeyDown

        Try
            ' Handles Enter only in autocomplete mode and only when SelectedValueChanged has not
            ' already accepted the text. Empty text clears the table, a listed symbol becomes
            ' SymbolList, and anything else blanks the editor.
            If e.KeyCode = Keys.Enter AndAlso m_AutoComplete Then
                ' FlagKeyDown is True right after a list choice, which would otherwise be
                ' submitted a second time by the Enter that confirmed it.
                If FlagKeyDown = False Then
                    Dim strText As String = ""
                    strText = ComboBox_AutoComplete.Text.ToUpper
                    ComboBox_AutoComplete.Visible = False

                    ' The editor is hidden before acting, and its VisibleChanged handler then
                    ' disables it.
                    If strText = "" Then
                        ClearData()
                    ElseIf CheckInAutoComplete(strText) Then
                        SymbolList = strText
                    Else
                        ComboBox_AutoComplete.Text = ""
                    End If
                End If

            End If
            ' Reset after every key so only the Enter immediately following a list choice is
            ' skipped.
            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyDown ", ex.Message)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ComboBox_AutoComplete_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox_AutoComplete.KeyPress

        Try

            ' Counterpart of the KeyDown handler for manual mode; the Enter key's character code
            ' equals Keys.Enter, 13, so the comparison matches Enter.
            If Asc(e.KeyChar) = Keys.Enter AndAlso Not m_AutoComplete Then
                Dim strText As String = ""
                strText = ComboBox_AutoComplete.Text.ToUpper
                ComboBox_AutoComplete.Visible = False

                If strText = "" Then
                    ClearData()
                ElseIf CheckInAutoComplete(strText) Then
                    SymbolList = strText
                Else
                    ComboBox_AutoComplete.Text = ""
                End If

            End If
            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyPress ", ex.Message)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PrepareLoad()
        ' Blanks every value cell, the symbol cell included, then writes the requested symbol back
        ' into row 1 in the no-change colour, so the table shows only the symbol while the reply
        ' is awaited.
        For i As Byte = 1 To oGridList.Rows
            RefreshTextMatrix(i, 2, "")
        Next
        RefreshFontColor(1, 2, m_NoChgColor)
        RefreshTextMatrix(1, 2, SymbolList)
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub GetWebService()
        Try
            ' A single-request gate: while bGetWs is False the call does nothing, so a symbol
            ' assigned during a pending request is stored in SymbolList but not requested here.
            If bGetWs Then
                ' A fresh clsSymbol holding only the symbol text, which the reply handler then
                ' fills.
                oSymbol = Nothing
                oSymbol = New clsSymbol

                With oSymbol
                    .Symbol = SymbolList
                End With
                ' Skipped during LoadControl, where the table has just been built empty.
                If Loaded Then PrepareLoad()

                ' Closing the gate also makes DataIn drop pushed messages and stops the mouse
                ' handlers from opening the editor or starting a drag until the reply handler
                ' reopens it.
                bGetWs = False

                ' The AccVal unit label and the special-symbol rows are set for the new symbol
                ' before the reply arrives.
                SetUnitColumn()
                SetBgColorMkCap()

                ' The third argument joins SymbolList and "New" with a pipe, for example
                ' "ABC|New"; the result arrives in WebService_ReturnValueCompleted.
                ws.ReturnValueAsync(m_KeyAuth, "031", SymbolList & "|" & "New")

                ' Ordinary stocks are announced with "SET" and every index or group type with an
                ' empty type.
                If SymbolType = enumType.SYMBOL Then
                    RaiseEvent StartGetWs(SymbolList, "SET")
                Else
                    RaiseEvent StartGetWs(SymbolList, "")
                End If
                RaiseEvent EnableLoading()

                ' The position of an MAI industry is worked out here so that IM messages read the
                ' right field.
                If SymbolType = enumType.INDUSTRYMAI Then
                    InitialIndustryMAIIndex(SymbolList)
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetWebService ", ex.Message)
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ComboBox_AutoComplete_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_AutoComplete.MouseWheel
        ' A wheel turn over a closed or hidden combo changes its selection without the user
        ' choosing, so the flag marks the following SelectedValueChanged to be ignored; over an
        ' open list the turn counts as browsing and the flag is cleared.
        If ComboBox_AutoComplete.DroppedDown = True And ComboBox_AutoComplete.Visible = True Then
            FlagMouseWheel = False
        Else
            FlagMouseWheel = True
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ComboBox_AutoComplete_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.SelectedValueChanged
        Try
            ' Accepts a choice from the list in autocomplete mode while the editor is visible and
            ' the change did not come from a stray wheel turn.
            If m_AutoComplete AndAlso Not FlagMouseWheel AndAlso ComboBox_AutoComplete.Visible Then
                ' Marks the choice as handled so that the KeyDown for the Enter confirming it does
                ' not resubmit the same text.
                FlagKeyDown = True
                Dim strText As String = ""
                strText = ComboBox_AutoComplete.Text.ToUpper
                ComboBox_AutoComplete.Visible = False

                If CheckInAutoComplete(strText) Then
                    SymbolList = strText
                Else
                    ComboBox_AutoComplete.Text = ""
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_SelectedValueChanged ", ex.Message)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        ' Ignored until Loaded, since there is no table to lay out before that.
        If Loaded Then
            ReSizePictureBox()
            ' The cached Graphics was created for the old window size, so it is dropped and
            ' recreated before repainting.
            gDC = Nothing
            GetDC()
            PictureBox1.Refresh()
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Function CheckDisplayFlag(ByVal strRet As String) As String
        ' Normalises a comma-separated flag list: items are trimmed, empty ones dropped and the
        ' rest joined with single commas. " SP, ,XD, " becomes "SP,XD" and Nothing becomes "";
        ' duplicates are kept.
        If strRet Is Nothing Then strRet = ""
        strRet = strRet.Trim
        If strRet <> "" Then
            Dim arrDisplayFlag() As String = Nothing
            Dim intLoop As Integer = 0
            ' Splitting on "," with a text comparison; the separator has no letters, so the
            ' comparison mode does not change the result.
            arrDisplayFlag = Split(strRet, ",", , CompareMethod.Text)
            strRet = ""
            For intLoop = 0 To UBound(arrDisplayFlag)
                If arrDisplayFlag(intLoop).Trim <> "" Then
                    If strRet <> "" Then
                        strRet = strRet & ","
                    End If
                    strRet = strRet & arrDisplayFlag(intLoop).Trim
                End If
            Next
        End If
        strRet = strRet.Trim
        Return strRet
    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Sub DataIn(ByVal Text As String)
        '-----------------for AP------------------------------------------------------------------------------------------------------------------------------------
        Dim Secnum As String = ""
        Dim Avg As Double = 0

        '--------------------for ss-------------------------------------------------------------------------------------------------------------------------------
        Dim Secnum_ss As String = ""

        Try

            ' Empty text and a table with no symbol are ignored.
            If Text <> "" Then
                ' oSymbol is set by every request, so in practice this drops every message while
                ' bGetWs is False, that is, while a request is pending.
                If Not bGetWs AndAlso Not oSymbol Is Nothing Then Exit Sub
                If m_SymbolList = "" Then Exit Sub
            Else
                Exit Sub
            End If

            ' oMsg parses the text once; MsgType and GetValue below read from this parse.
            oMsg.DataInMsg(Text)
            Dim sCheck As String = ""
            Dim sData As String = ""
            sCheck = ""
            sData = ""

            ' The branch is chosen by SymbolType, and each branch accepts only its own message
            ' types; any other type for the current branch is ignored.
            Select Case SymbolType
                Case enumType.SYMBOL
                    Select Case oMsg.MsgType
                        ' AP updates the average: the message's TRADING_DATETIME field must equal
                        ' oSymbol.Secnum, its VOLUME field becomes Avg and the fluctuation is
                        ' recomputed.
                        Case "AP"
                            '--- getdata ---
                            Secnum = oMsg.GetValue(Message.SET_AP.TRADING_DATETIME)

                            ' A non-numeric field makes CDbl throw; the exception goes to the
                            ' outer handler and is reported as a DataIn error.
                            If CDbl(Secnum) = oSymbol.Secnum Then
                                Avg = ChkVal(oMsg.GetValue(Message.SET_AP.VOLUME)) 'AP,126178;149667.65;13201.89; นี่เป็น ค่าเฉลี่ย (ราคาที่แสดงต่อจากแท่งเทียน) ที่เป็นหน่วยเงินเท่านั้น ตัวอย่าง "149667.65" 
                                With oSymbol
                                    .Avg = Avg
                                    ' Fluctuation is the high-low range as a percentage of the
                                    ' average: High 12.40, Low 11.80, Avg 12.00 give 0.60 × 100 /
                                    ' 12 = 5; it is 0 when the average is not positive or no high
                                    ' or low is known yet.
                                    If (.Avg <= 0 OrElse (.High <= 0 AndAlso .Low <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg
                                    End If
                                End With

                                oSymbol.RefreshTextMatrix(Me)
                            End If

                        Case "LE"
                            ' LE messages name their symbol in text, and only those for the shown
                            ' symbol are applied.
                            sCheck = oMsg.GetValue(Message.SET_LE.SYMBOL)

                            If sCheck <> SymbolList Then Exit Sub

                            Dim Last_Pre As Double = 0
                            Dim Last_Cur As Double = 0

                            'แปลงค่า ด้วยฟังก์ชั่น ChkVal ใน mdlFunction.vb
                            With oSymbol
                                Last_Pre = 0
                                Last_Cur = 0
                                Last_Pre = .Last
                                .Last = ChkVal(oMsg.GetValue(Message.SET_LE.LAST))

                                .Chg = ChkVal(oMsg.GetValue(Message.SET_LE.CHG))
                                .PChg = ChkVal(oMsg.GetValue(Message.SET_LE.PCHG))
                                .Open = ChkVal(oMsg.GetValue(Message.SET_LE.OPEN))
                                .High = ChkVal(oMsg.GetValue(Message.SET_LE.HIGH))
                                .Low = ChkVal(oMsg.GetValue(Message.SET_LE.LOW))
                                .Prev = ChkVal(oMsg.GetValue(Message.SET_LE.PREV))

                                .AccVol = ChkVal(oMsg.GetValue(Message.SET_LE.ACCVOL))
                                .AccVal = ChkVal(oMsg.GetValue(Message.SET_LE.ACCVAL))
                                ' Floor, ceiling, board lot and IPO are read at positions counted
                                ' back from the field count (count minus 2, 3, 5 and 7), so they
                                ' follow the end of the message whatever its length.
                                .Floor = ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 2))
                                .Ceiling = ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 3))
                                .BoardLot = ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 5))
                                .IPO = ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 7))

                                'MktCap
                                If .Last > 0 Then
                                    ' Market cap in millions: listed shares times Last over 1000²,
                                    ' so 1,000,000,000 shares at 12.50 give 12,500.
                                    .MktCap = .ListedShare * .Last / 1000 ^ 2

                                    ' With the switch off, P/E and P/BV keep the values from the
                                    ' reply instead of following the price.
                                    If bDisplayCalculatePE_PBV_Realtime Then
                                        If .Eps = 0 Then
                                            .Pe = 0
                                        Else
                                            ' Rounded to two decimals by formatting and parsing
                                            ' back; Last 12.50 with EPS 0.80 gives 15.625, stored
                                            ' as 15.63. A zero EPS or book value gives 0 instead
                                            ' of dividing.
                                            .Pe = CDbl((.Last / .Eps).ToString("#,##0.00"))
                                        End If
                                        If .BookNetVal = 0 Then
                                            .Pbv = 0
                                        Else
                                            .Pbv = CDbl((.Last / .BookNetVal).ToString("#,##0.00"))
                                        End If
                                    End If
                                Else
                                    .MktCap = 0
                                    If bDisplayCalculatePE_PBV_Realtime Then
                                        .Pe = 0
                                        .Pbv = 0
                                    End If
                                End If

                                ' The average is taken from field 23 of the whole text split on
                                ' ";" when it has at least 31 fields; because the split includes
                                ' the message prefix, the first element holds the prefix and the
                                ' first value together. Non-numeric values and errors leave the
                                ' previous average.
                                Try
                                    sData = Text
                                    If sData <> "" Then
                                        Dim arrData() As String = Split(sData, ";", , CompareMethod.Text)
                                        If Not arrData Is Nothing Then
                                            ' Shorter LE messages leave Avg as it was.
                                            If arrData.Length >= 31 Then
                                                Dim strAvg As String = arrData(23)
                                                If strAvg <> "" Then
                                                    If IsNumeric(strAvg) Then
                                                        .Avg = CDbl(strAvg)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try

                                ' Same fluctuation rule as the AP case, recomputed because high,
                                ' low or average may have changed.
                                If .Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0) Then
                                    .PFluct = 0
                                Else
                                    .PFluct = ((.High - .Low) * 100) / .Avg
                                End If

                                Last_Cur = .Last
                            End With

                            ' The flash is decided on the two-decimal text, so 12.501 followed by
                            ' 12.504 (both "12.50") does not flash.
                            If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                If m_Flash Then
                                    FlagFlashActive = True
                                End If
                            End If

                            'Prev IPO
                            With oSymbol
                                ' Rule for unusual previous closes: with both Prev and IPO at 0
                                ' nothing changes; with Last at 0 change and percent change are
                                ' zeroed; with Prev at 0 but an IPO price, change is measured from
                                ' the IPO, so Last 13 and IPO 10 give Chg 3 and PChg 30.
                                If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                    '           Equal
                                ElseIf .Last = 0 Then
                                    '       Equal
                                    .Chg = CStr(0)
                                    .PChg = CStr(0)
                                ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                    .Chg = CStr(.Last - .IPO)
                                    .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                End If

                                oSymbol.RefreshTextMatrix(Me)

                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    ' Each detected change creates a new timer and clsFlash aimed
                                    ' at the Last value cell (row 2, column 2), using the current
                                    ' background, flash colour and gDC.
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    ' System.Timers.Timer raises Elapsed on a thread-pool thread,
                                    ' so ActiveFlash is called off the control's thread every
                                    ' m_Interval milliseconds.
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End With

                        Case "SS"
                            ' SS messages carry status flags for the symbol and are matched by
                            ' their symbol field against oSymbol.Secnum.
                            Secnum_ss = oMsg.GetValue(Message.SET_SS.SYMBOL)

                            'แยกค่า ss ออกมาเป็น Array
                            Dim arrSS() As String = Nothing
                            Dim strManipulate As String = ""
                            arrSS = Split(Text, ",", , CompareMethod.Text)
                            ' Drops the first three characters, the "SS," prefix, so the arrSS
                            ' indexes below count from the first value field.
                            strManipulate = Text.Substring(3, Text.Length - 3)

                            'แปลง ค่า Array ของ strManipulate ออกมาเป็น Array ของ arrSS
                            arrSS = Split(strManipulate, ";", , CompareMethod.Text)

                            ' A non-numeric symbol field makes CDbl throw, ending the message
                            ' through the outer handler.
                            If CDbl(Secnum_ss) = oSymbol.Secnum Then

                                With oSymbol
                                    'ตัวอย่าง Text --> SS,1114;8;6;0;;N;;;C;;92;50;CS;0;0;S;;;;100;S;Y;
                                    Dim strFlag As String = ""
                                    Dim dblIPO As Double = 0

                                    dblIPO = 0
                                    If oMsg.GetValue(Message.SET_SS.IPO_PRICE) <> "" Then
                                        dblIPO = ChkVal(oMsg.GetValue(Message.SET_SS.IPO_PRICE))    '14
                                    Else
                                        dblIPO = 0
                                    End If
                                    ' The IPO price comes from this message; with no previous
                                    ' close the change is then measured from it.
                                    .IPO = dblIPO

                                    'Prev IPO
                                    If (ChkVal(CStr(.Prev)) = 0 AndAlso .IPO <> 0) Then ' ' CASE A
                                        .Chg = CStr(ChkVal(CStr(.Last)) - .IPO)
                                        .PChg = CStr(ChkVal(.Chg) * 100 / .IPO)
                                    End If

                                    ' When an IPO price is present the flag text is only "IPO="
                                    ' with the price, and none of the other flags below are added;
                                    ' price 12 gives "IPO=12.00,".
                                    If dblIPO > 0 Then
                                        strFlag = "IPO=" & Format(CDbl(ChkVal(oMsg.GetValue(Message.SET_SS.IPO_PRICE))), "#,##0.00") & ","
                                    Else
                                        ' FLAG "S" gives "SP," and "P" gives "P,"; the second
                                        ' check overwrites the first, but both cannot match the
                                        ' same value.
                                        If oMsg.GetValue(Message.SET_SS.FLAG) <> "" Then
                                            If Trim(oMsg.GetValue(Message.SET_SS.FLAG).ToUpper) = "S" Then
                                                strFlag = "SP,"
                                            End If

                                            If Trim(oMsg.GetValue(Message.SET_SS.FLAG).ToUpper) = "P" Then
                                                strFlag = "P,"
                                            End If
                                        End If

                                        '/////////////////////////////////////////////////
                                        If oMsg.GetValue(Message.SET_SS.DISPLAY_FLAG_1) <> "" Then
                                            ' DISPLAY_FLAG_1 may hold several comma-separated
                                            ' codes; R and P are renamed to NR and NP, listed
                                            ' codes pass through unchanged, and unlisted codes are
                                            ' dropped.
                                            Dim arrTmpDisplayFlag() As String = Nothing
                                            Dim strTmpDisplayFlag As String = ""
                                            strTmpDisplayFlag = Trim(oMsg.GetValue(Message.SET_SS.DISPLAY_FLAG_1))
                                            If strTmpDisplayFlag <> "" Then
                                                arrTmpDisplayFlag = Split(strTmpDisplayFlag, ",", , CompareMethod.Text)
                                                If Not arrTmpDisplayFlag Is Nothing AndAlso arrTmpDisplayFlag.Length > 0 Then
                                                    Dim strTmpDisplayFlagChar As String = ""
                                                    Dim intIdx As Integer = 0
                                                    For intIdx = 0 To UBound(arrTmpDisplayFlag)
                                                        If arrTmpDisplayFlag(intIdx).Trim <> "" Then
                                                            strTmpDisplayFlagChar = arrTmpDisplayFlag(intIdx).Trim.ToUpper
                                                            Select Case strTmpDisplayFlagChar
                                                                Case "R"
                                                                    strFlag = strFlag & "NR,"
                                                                Case "P"
                                                                    strFlag = strFlag & "NP,"
                                                                Case "NRC"
                                                                    strFlag = strFlag & "NRC,"
                                                                Case "NPC"
                                                                    strFlag = strFlag & "NPC,"
                                                                Case "C"
                                                                    strFlag = strFlag & "C,"
                                                                Case "CB"
                                                                    strFlag = strFlag & "CB,"
                                                                Case "CS"
                                                                    strFlag = strFlag & "CS,"
                                                                Case "CF"
                                                                    strFlag = strFlag & "CF,"
                                                                Case "CC"
                                                                    strFlag = strFlag & "CC,"
                                                            End Select
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                        '/////////////////////////////////////////////////

                                        If oMsg.GetValue(Message.SET_SS.CONNECTED_MARKET) <> "" Then
                                            If Trim(oMsg.GetValue(Message.SET_SS.CONNECTED_MARKET)).ToUpper = "M" Then
                                                strFlag = strFlag & "XM,"
                                            End If
                                        End If

                                        ' DISPLAY_FLAG_2 holds one letter, shown as "X" followed
                                        ' by that letter, such as "D" giving "XD,".
                                        If oMsg.GetValue(Message.SET_SS.DISPLAY_FLAG_2) <> "" Then
                                            Select Case Trim(oMsg.GetValue(Message.SET_SS.DISPLAY_FLAG_2)).ToUpper
                                                Case "D"
                                                    ' The InStr check adds each X-code at most once per
                                                    ' message.
                                                    If InStr(strFlag, "XD", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XD,"
                                                    End If
                                                Case "R"
                                                    If InStr(strFlag, "XR", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XR,"
                                                    End If
                                                Case "A"
                                                    If InStr(strFlag, "XA", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XA,"
                                                    End If
                                                Case "I"
                                                    If InStr(strFlag, "XI", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XI,"
                                                    End If
                                                Case "W"
                                                    If InStr(strFlag, "XW", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XW,"
                                                    End If
                                                Case "N"
                                                    If InStr(strFlag, "XN", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XN,"
                                                    End If
                                                Case "T"
                                                    If InStr(strFlag, "XT", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XT,"
                                                    End If
                                                Case "S"
                                                    If InStr(strFlag, "XS", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XS,"
                                                    End If
                                                Case "B"
                                                    If InStr(strFlag, "XB", CompareMethod.Text) <= 0 Then
                                                        strFlag = strFlag & "XB,"
                                                    End If
                                            End Select
                                        End If


                                        Try
                                            Dim strFieldIndex As String = "S"
                                            ' An AIX value of "S" appends "S,"; any error in this
                                            ' step is ignored and the rest of the flags are still
                                            ' built.
                                            Dim strMarketIndex As String = Trim(oMsg.GetValue(Message.SET_SS.AIX)).ToUpper
                                            If strMarketIndex <> "" Then
                                                Select Case strMarketIndex
                                                    Case "S"
                                                        strFlag = strFlag & strFieldIndex & ","
                                                End Select
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        If strFlag Is Nothing Then strFlag = ""

                                        ' Q_FLAG is compared after trimming but without
                                        ' upper-casing, so only upper-case "H" or "R" is appended.
                                        If oMsg.GetValue(Message.SET_SS.Q_FLAG) <> "" Then
                                            Select Case Trim(oMsg.GetValue(Message.SET_SS.Q_FLAG))
                                                Case "H"
                                                    strFlag = strFlag & "H,"
                                                Case "R"
                                                    strFlag = strFlag & "R,"
                                            End Select
                                        End If

                                        ' A market condition of "C" shows as "NC" and a market
                                        ' status of "Z" as "ST".
                                        If oMsg.GetValue(Message.SET_SS.MKT_CONDITION) <> "" Then

                                            If Trim(oMsg.GetValue(Message.SET_SS.MKT_CONDITION)).ToUpper = "C" Then
                                                strFlag = strFlag & "NC,"
                                            End If
                                        End If

                                        ' MKT_STATUS is compared without upper-casing, like
                                        ' Q_FLAG.
                                        If oMsg.GetValue(Message.SET_SS.MKT_STATUS) <> "" Then
                                            If Trim(oMsg.GetValue(Message.SET_SS.MKT_STATUS)) = "Z" Then
                                                strFlag = strFlag & "ST,"
                                            End If
                                        End If

                                        ' The length checks stop the arrSS lookups on short
                                        ' messages; a settlement code of "Z" or "T" is shown as
                                        ' itself.
                                        If arrSS.Length >= 21 Then
                                            Select Case arrSS(Message.SET_SS.TRS_SETTLE_Z).Trim.ToUpper
                                                Case "Z"
                                                    strFlag = strFlag & arrSS(Message.SET_SS.TRS_SETTLE_Z).Trim.ToUpper & ","
                                                Case "T"
                                                    strFlag = strFlag & arrSS(Message.SET_SS.TRS_SETTLE_Z).Trim.ToUpper & ","
                                            End Select
                                        End If

                                        ' OrderBookStateCode is read from the position named
                                        ' CMLT_ORDER_QTY_BUY, and only when at least 26 fields are
                                        ' present.
                                        If arrSS.Length >= 26 Then .OrderBookStateCode = arrSS(Message.SET_SS.CMLT_ORDER_QTY_BUY).Trim

                                        ' Position 27 holding "RESET", in any case, reloads
                                        ' ceiling and floor from the message and resets the
                                        ' session figures through ClearDRxSessionStat.
                                        If arrSS.Length >= 28 Then
                                            If arrSS(27).Trim <> "" Then
                                                If arrSS(27).Trim.ToUpper = "RESET" Then
                                                    oSymbol.Ceiling = ChkVal(oMsg.GetValue(Message.SET_SS.CEILING)) '10
                                                    oSymbol.Floor = ChkVal(oMsg.GetValue(Message.SET_SS.FLOOR)) '11

                                                    ' ClearDRxSessionStat changes only symbols listed in
                                                    ' oListOfSymbolDRx; for others the reset reloads
                                                    ' ceiling and floor alone.
                                                    ClearDRxSessionStat(oSymbol) 'Clear AccVol, AccVal, FFMC
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The flag text is rewritten on every matched SS message, so
                                    ' one carrying no flags clears the previous ones;
                                    ' CheckDisplayFlag removes the trailing comma, turning
                                    ' "SP,XD," into "SP,XD".
                                    oSymbol.Flag = CheckDisplayFlag(strFlag)
                                    oSymbol.RefreshTextMatrix(Me)
                                End With

                            End If
                    End Select

                    '---Industry&MAI-----
                Case enumType.INDUSTRYMAI
                    Select Case oMsg.MsgType
                        ' IVM carries, in field 0, entries separated by ":" of the form
                        ' index#volume#value; the first entry whose index equals Secnum updates
                        ' AccVol and AccVal.
                        Case "IVM"

                            Dim strTmp As String = ""
                            strTmp = oMsg.GetValue(0)
                            If strTmp.Trim <> "" Then
                                Dim arrDetail() As String = Nothing
                                Dim arrTmp() As String = Nothing
                                Dim j As Byte
                                arrDetail = Split(strTmp, ":", , CompareMethod.Text)
                                arrTmp = Nothing
                                For j = 0 To arrDetail.Length - 1
                                    If arrDetail(j).Trim <> "" Then
                                        arrTmp = Split(arrDetail(j), "#", , CompareMethod.Text)
                                        ' A non-numeric index throws and ends the message through
                                        ' the outer handler.
                                        If CDbl(arrTmp(0)) = oSymbol.Secnum Then
                                            oSymbol.AccVol = arrTmp(1)
                                            oSymbol.AccVal = arrTmp(2)
                                            oSymbol.RefreshTextMatrix(Me)
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' Once the list is non-empty the message is finished here, whether
                                ' or not an entry matched.
                                Exit Sub
                            End If

                        Case "IM"
                            ' IM messages are used only after the reply handler has set a non-zero
                            ' Secnum.
                            If oSymbol.Secnum <> 0 Then

                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0

                                Dim sData_Last As String = ""
                                Dim dblTmp As Double = 0

                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    ' The group's position picks its field: 1 reads field 5 and 8
                                    ' reads field 12; any other position leaves the text empty and
                                    ' the message changes nothing.
                                    Select Case intIndystryMAIIdx
                                        Case 1
                                            sData_Last = oMsg.GetValue(5)
                                        Case 2
                                            sData_Last = oMsg.GetValue(6)
                                        Case 3
                                            sData_Last = oMsg.GetValue(7)
                                        Case 4
                                            sData_Last = oMsg.GetValue(8)
                                        Case 5
                                            sData_Last = oMsg.GetValue(9)
                                        Case 6
                                            sData_Last = oMsg.GetValue(10)
                                        Case 7
                                            sData_Last = oMsg.GetValue(11)
                                        Case 8
                                            sData_Last = oMsg.GetValue(12)
                                    End Select

                                    ' Missing, non-numeric or zero values are ignored, so the
                                    ' previous Last stays on screen.
                                    If sData_Last <> "" AndAlso IsNumeric(sData_Last) Then
                                        dblTmp = CDbl(sData_Last)
                                    End If

                                    If dblTmp <> 0 Then
                                        Last_Cur = dblTmp
                                        .Last = Last_Cur
                                        ' Change and percent change are computed against Prev:
                                        ' Prev 100 and Last 102 give Chg 2 and PChg 2.
                                        .Chg = CStr(.Last - .Prev)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .Prev)
                                        If .AccVol <> 0 Then
                                            ' Open is the first Last seen once volume is non-zero,
                                            ' and it stays 0 while there is no volume.
                                            If .Open = 0 Then
                                                .Open = .Last
                                            End If
                                        Else
                                            .Open = 0
                                        End If
                                        If .AccVol <> 0 Then
                                            ' High and low track the running extremes while there
                                            ' is volume; a low of 0 counts as unset, so Last 101
                                            ' becomes the low even though 101 is above 0.
                                            If .Last >= .High Then
                                                .High = .Last
                                            End If

                                            If .Last <= .Low OrElse .Low <= 0 Then
                                                .Low = .Last
                                            End If
                                        Else
                                            .Low = 0
                                            .High = 0
                                        End If


                                        ' Same fluctuation rule as for stocks.
                                        If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                            .PFluct = 0
                                        Else
                                            .PFluct = ((.High - .Low) * 100) / .Avg
                                        End If

                                        Last_Cur = .Last


                                        ' Flash decision on two-decimal text, as in the LE case.
                                        If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                            If m_Flash Then
                                                FlagFlashActive = True
                                            End If
                                        End If

                                        'Prev IPO
                                        If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                            '           Equal
                                        ElseIf .Last = 0 Then
                                            '       Equal
                                            .Chg = CStr(0)
                                            .PChg = CStr(0)
                                        ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                            .Chg = CStr(.Last - .IPO)
                                            .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                        End If

                                        oSymbol.RefreshTextMatrix(Me)

                                        ' The flash is set up as in the LE case, on the Last cell.
                                        If FlagFlashActive AndAlso m_Flash Then
                                            FlagFlashActive = False
                                            Dim t As New System.Timers.Timer
                                            Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                            'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                            t.Enabled = True
                                            t.Interval = m_Interval

                                            AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                        End If
                                    End If

                                End With
                            End If
                    End Select

                    '---Industry------------------------------------------------------------------
                Case enumType.INDUSTRY
                    Select Case oMsg.MsgType
                        ' IVV is handled like IVM, with the entry list taken from
                        ' GROUP_INDEX_ACC_VOLUME_VALUE.
                        Case "IVV"
                            'IVV,ind_acc1#aacvol1#accval1:ind_acc2#accvol2#accval2:.....:ind_accn#accvoln#accvaln
                            Dim strTmp As String = ""
                            ' An empty list falls through to the end of the Select without further
                            ' action.
                            strTmp = oMsg.GetValue(Message.SET_IVV.GROUP_INDEX_ACC_VOLUME_VALUE)
                            If strTmp.Trim <> "" Then
                                Dim arrDetail() As String = Nothing
                                Dim arrTmp() As String = Nothing
                                Dim j As Byte
                                arrDetail = Split(strTmp, ":", , CompareMethod.Text)
                                arrTmp = Nothing
                                For j = 0 To arrDetail.Length - 1
                                    If arrDetail(j).Trim <> "" Then
                                        arrTmp = Split(arrDetail(j), "#", , CompareMethod.Text)
                                        If CDbl(arrTmp(0)) = oSymbol.Secnum Then
                                            oSymbol.AccVol = arrTmp(1)
                                            oSymbol.AccVal = arrTmp(2)
                                            oSymbol.RefreshTextMatrix(Me)
                                            Exit For
                                        End If
                                    End If
                                Next
                                Exit Sub
                            End If
                        Case "IV"

                            ' IV messages carry values for all industries; they are used only when
                            ' the reply handler has set a Secnum.
                            If oSymbol.Secnum <> 0 Then

                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0

                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    ' The industry's value sits Secnum fields after LAST, so
                                    ' Secnum 3 reads LAST + 3; the text is assigned straight to
                                    ' Last, and unlike IM a zero is not filtered out.
                                    .Last = oMsg.GetValue(CType(Message.SET_IV.LAST + .Secnum, Message.SET_IV))
                                    Last_Cur = .Last
                                    .Chg = CStr(.Last - .Prev)
                                    .PChg = CStr(CDbl(.Chg) * 100 / .Prev)
                                    ' Open, high and low follow the same volume-dependent rules as
                                    ' the IM case.
                                    If .AccVol <> 0 Then
                                        If .Open = 0 Then
                                            .Open = .Last
                                        End If
                                    Else
                                        .Open = 0
                                    End If
                                    If .AccVol <> 0 Then
                                        If .Last >= .High Then
                                            .High = .Last
                                        End If

                                        If .Last <= .Low OrElse .Low <= 0 Then
                                            .Low = .Last
                                        End If
                                    Else
                                        .Low = 0
                                        .High = 0
                                    End If


                                    If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg

                                    End If

                                    Last_Cur = .Last


                                    If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                        If m_Flash Then
                                            FlagFlashActive = True
                                        End If
                                    End If

                                    'Prev IPO
                                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                        '           Equal
                                    ElseIf .Last = 0 Then
                                        '       Equal
                                        .Chg = CStr(0)
                                        .PChg = CStr(0)
                                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                        .Chg = CStr(.Last - .IPO)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                    End If

                                    oSymbol.RefreshTextMatrix(Me)
                                End With

                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End If
                    End Select

                    '---Sector----------------------------------------------------------------------
                Case enumType.SECTOR
                    Select Case oMsg.MsgType
                        ' SIV is handled like IVV, for sectors.
                        Case "SIV"
                            'SIV,sec_acc1#acc_vol1#acc_val1:sec_acc2#acc_vol2#acc_val2:.........:sec_accn#acc_voln#acc_valn
                            Dim strTmp As String = ""
                            Dim arrTmp() As String = Nothing

                            ' arrTmp is reset after each entry, so a later non-matching entry
                            ' cannot see values left from an earlier one.
                            strTmp = oMsg.GetValue(Message.SET_SIV.GROUP_INDEX_ACC_VOLUME_VALUE)
                            If strTmp.Trim <> "" Then
                                Dim arrDetail() As String = Nothing
                                Dim j As Byte
                                arrDetail = Split(strTmp, ":", , CompareMethod.Text)
                                For j = 0 To arrDetail.Length - 1
                                    If arrDetail(j).Trim <> "" Then
                                        arrTmp = Split(arrDetail(j), "#", , CompareMethod.Text)
                                        If CDbl(arrTmp(0)) = oSymbol.Secnum Then
                                            oSymbol.AccVol = arrTmp(1)
                                            oSymbol.AccVal = arrTmp(2)
                                            oSymbol.RefreshTextMatrix(Me)
                                            Exit For
                                        End If
                                    End If
                                    arrTmp = Nothing
                                Next
                                Exit Sub
                            End If

                        ' SI mirrors IV for sectors, with the value offset counted from LAST.
                        Case "SI"
                            If oSymbol.Secnum <> 0 Then

                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0

                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    ' The offset is Secnum − 1, so sector 1 reads LAST itself, one
                                    ' position less than the IV case.
                                    .Last = oMsg.GetValue(CType(Message.SET_SI.LAST + (.Secnum - 1), Message.SET_SI))
                                    Last_Cur = .Last
                                    .Chg = CStr(.Last - .Prev)
                                    .PChg = CStr(CDbl(.Chg) * 100 / .Prev)
                                    If .AccVol <> 0 Then
                                        If .Open = 0 Then
                                            .Open = .Last
                                        End If
                                    Else
                                        .Open = 0
                                    End If
                                    If .AccVol <> 0 Then
                                        If .Last >= .High Then
                                            .High = .Last
                                        End If

                                        If .Last <= .Low OrElse .Low <= 0 Then
                                            .Low = .Last
                                        End If
                                    Else
                                        .Low = 0
                                        .High = 0
                                    End If


                                    If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg

                                    End If

                                    Last_Cur = .Last


                                    If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                        If m_Flash Then
                                            FlagFlashActive = True
                                        End If
                                    End If

                                    'Prev IPO
                                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                        '           Equal
                                    ElseIf .Last = 0 Then
                                        '       Equal
                                        .Chg = CStr(0)
                                        .PChg = CStr(0)
                                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                        .Chg = CStr(.Last - .IPO)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                    End If

                                    oSymbol.RefreshTextMatrix(Me)
                                End With

                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End If
                    End Select

                    '--------------------------for MAI----------------------------------------------------------
                Case enumType.MAI
                    Select Case oMsg.MsgType

                        ' MIU updates the MAI index, and only when the shown symbol is exactly
                        ' "MAI"; every MIU message ends the sub.
                        Case "MIU"

                            If SymbolList = "MAI" Then
                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0


                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    .Last = ChkVal(oMsg.GetValue(Message.SET_MIU.LAST))
                                    .Chg = ChkVal(oMsg.GetValue(Message.SET_MIU.CHG))
                                    .PChg = ChkVal(oMsg.GetValue(Message.SET_MIU.PCHG))
                                    ' Volume and value from MIU are divided by 1000 before being
                                    ' stored.
                                    .AccVol = ChkVal(oMsg.GetValue(Message.SET_MIU.ACCVOL)) / 1000
                                    .AccVal = ChkVal(oMsg.GetValue(Message.SET_MIU.ACCVAL)) / 1000


                                    Last_Cur = .Last

                                    ' Prev is derived rather than sent: Last 400 with Chg 4 gives
                                    ' Prev 396.
                                    .Prev = .Last - CDbl(.Chg)
                                    Dim arr() As String = Nothing
                                    Dim arr_field() As String = Nothing

                                    ' The split takes the text after the first comma and counts
                                    ' its ";" fields to tell the two message layouts apart.
                                    arr = Split(Text, ",", , CompareMethod.Text)
                                    arr_field = Split(arr(1), ";", , CompareMethod.Text)

                                    If .AccVol <> 0 Then
                                        If .Open = 0 Then
                                            .Open = .Last
                                        End If
                                    Else
                                        .Open = 0

                                    End If

                                    ' Up to 16 fields: high and low are tracked from Last as in
                                    ' the industry cases; more fields: they are read from the
                                    ' message's HIGH and LOW.
                                    If arr_field.Length <= 16 Then
                                        If .AccVol <> 0 Then
                                            If .Last >= .High Then
                                                .High = .Last
                                            End If

                                            If .Last <= .Low OrElse .Low <= 0 Then
                                                .Low = .Last
                                            End If
                                        Else
                                            .Low = 0
                                            .High = 0

                                        End If
                                    Else
                                        ' With the longer layout the message's own high and low
                                        ' replace the tracked ones.
                                        .High = ChkVal(oMsg.GetValue(Message.SET_MIU.HIGH))
                                        .Low = ChkVal(oMsg.GetValue(Message.SET_MIU.LOW))
                                    End If

                                    If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg
                                    End If

                                    Last_Cur = .Last

                                End With


                                If (Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00") Then
                                    If m_Flash Then
                                        FlagFlashActive = True
                                    End If
                                End If
                                'Prev IPO

                                With oSymbol
                                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                        '           Equal
                                    ElseIf .Last = 0 Then
                                        '       Equal
                                        .Chg = CStr(0)
                                        .PChg = CStr(0)
                                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                        .Chg = CStr(.Last - .IPO)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                    End If

                                    oSymbol.RefreshTextMatrix(Me)
                                End With


                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End If
                            ' Every MIU message ends here, matched or not.
                            Exit Sub
                    End Select

                    '-----------------------------for set------------------------------------------------------
                Case enumType.SET

                    Select Case oMsg.MsgType
                        ' IU mirrors MIU for the SET index, accepted only when SymbolList is
                        ' exactly "SET".
                        Case "IU"
                            If SymbolList = "SET" Then
                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0

                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    .Last = ChkVal(oMsg.GetValue(Message.SET_IU.LAST))
                                    Last_Cur = .Last
                                    ' Volume and value are divided by 1000, as for MAI.
                                    .AccVol = ChkVal(oMsg.GetValue(Message.SET_IU.ACCVOL)) / 1000
                                    .AccVal = ChkVal(oMsg.GetValue(Message.SET_IU.ACCVAL)) / 1000
                                    .Chg = ChkVal(oMsg.GetValue(Message.SET_IU.CHG))
                                    .PChg = ChkVal(oMsg.GetValue(Message.SET_IU.PCHG))

                                    .Prev = .Last - CDbl(.Chg)
                                    Dim arr() As String = Nothing
                                    Dim arr_field() As String = Nothing

                                    arr = Split(Text, ",", , CompareMethod.Text)
                                    arr_field = Split(arr(1), ";", , CompareMethod.Text)

                                    If .AccVol <> 0 Then
                                        If .Open = 0 Then
                                            .Open = .Last
                                        End If
                                    Else
                                        .Open = 0

                                    End If
                                    ' The layout threshold here is 17 fields, one more than for
                                    ' MIU.
                                    If arr_field.Length <= 17 Then
                                        If .AccVol <> 0 Then
                                            If .Last >= .High Then
                                                .High = .Last
                                            End If

                                            If .Last <= .Low OrElse .Low <= 0 Then
                                                .Low = .Last
                                            End If
                                        Else
                                            .Low = 0
                                            .High = 0
                                        End If
                                    Else
                                        ' The longer layout supplies its own high and low.
                                        .High = ChkVal(oMsg.GetValue(Message.SET_IU.HIGH))
                                        .Low = ChkVal(oMsg.GetValue(Message.SET_IU.LOW))
                                    End If


                                    If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg
                                    End If

                                    Last_Cur = .Last

                                End With

                                If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                    If m_Flash Then
                                        FlagFlashActive = True
                                    End If
                                End If



                                'Prev IPO
                                With oSymbol
                                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                        '           Equal
                                    ElseIf .Last = 0 Then
                                        '       Equal
                                        .Chg = CStr(0)
                                        .PChg = CStr(0)
                                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                        .Chg = CStr(.Last - .IPO)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                    End If

                                    oSymbol.RefreshTextMatrix(Me)
                                End With


                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End If
                            ' Every IU message ends the sub, whether or not it was applied.
                            Exit Sub
                    End Select

                    '-------------------------for Sub Set----------------------------------------------------------------

                Case enumType.SET50, enumType.SET100, enumType.SETHD, enumType.SSET, enumType.SETCLMV, enumType.SETTHSI, enumType.SETWB, enumType.SET50FF, enumType.SET100FF

                    Select Case oMsg.MsgType
                        ' IS carries sub-index data; a message is applied only when its market
                        ' type is "A" and its structure type is the code paired with the shown
                        ' symbol.
                        Case "IS"
                            Dim MarketType As String = ""
                            Dim StructureType As String = ""

                            ' The pairing is SET50 95, SET100 90, SETHD 88, SSET 89, SETCLMV 87,
                            ' SETTHSI and its alias 86, SET50FF alias 81, SET100FF alias 80, SETWB
                            ' 85; the first three names are compared as given, the rest after
                            ' upper-casing SymbolList.
                            MarketType = oMsg.GetValue(Message.SET_IS.MARKET_TYPE)
                            StructureType = oMsg.GetValue(Message.SET_IS.STRUCTURE_TYPE)

                            'ระบบจะตรวจสอบว่าชุดข้อมูลนี้ เป็น SUB-SET หรือ SET-SECTOR-INDEX
                            If (SymbolList = "SET50" AndAlso MarketType = "A" AndAlso StructureType = "95") _
                                OrElse (SymbolList = "SET100" AndAlso MarketType = "A" AndAlso StructureType = "90") _
                                OrElse (SymbolList = "SETHD" AndAlso MarketType = "A" AndAlso StructureType = "88") _
                                OrElse (SymbolList.ToUpper = "SSET" AndAlso MarketType = "A" AndAlso StructureType = "89") _
                                OrElse (SymbolList.ToUpper = "SETCLMV" AndAlso MarketType = "A" AndAlso StructureType = "87") _
                                OrElse (SymbolList.ToUpper = "SETTHSI" AndAlso MarketType = "A" AndAlso StructureType = "86") _
                                OrElse (SymbolList.ToUpper = strSETTHSIUseName AndAlso MarketType = "A" AndAlso StructureType = "86") _
                                OrElse (SymbolList.ToUpper = strSET50FFUseName AndAlso MarketType = "A" AndAlso StructureType = "81") _
                                OrElse (SymbolList.ToUpper = strSET100FFUseName AndAlso MarketType = "A" AndAlso StructureType = "80") _
                                OrElse (SymbolList.ToUpper = "SETWB" AndAlso MarketType = "A" AndAlso StructureType = "85") Then

                                ' The update follows the IU pattern with a layout threshold of 18
                                ' fields.
                                Dim Last_Pre As Double = 0
                                Dim Last_Cur As Double = 0

                                With oSymbol
                                    Last_Pre = 0
                                    Last_Cur = 0
                                    Last_Pre = .Last

                                    ' Values are assigned from the message text directly, without
                                    ' passing through ChkVal.
                                    .Last = oMsg.GetValue(Message.SET_IS.LAST)
                                    Last_Cur = .Last
                                    .Chg = oMsg.GetValue(Message.SET_IS.CHG)
                                    .PChg = oMsg.GetValue(Message.SET_IS.PCHG)

                                    ' Volume and value are divided by 1000 before storing.
                                    .AccVol = oMsg.GetValue(Message.SET_IS.ACCVOL) / 1000
                                    .AccVal = oMsg.GetValue(Message.SET_IS.ACCVAL) / 1000

                                    ' Prev is derived as Last minus Chg, as for SET and MAI.
                                    .Prev = .Last - CDbl(.Chg)

                                    Dim arr() As String = Nothing
                                    Dim arr_field() As String = Nothing

                                    arr = Split(Text, ",", , CompareMethod.Text)
                                    arr_field = Split(arr(1), ";", , CompareMethod.Text)

                                    If .AccVol <> 0 Then
                                        If .Open = 0 Then
                                            .Open = .Last
                                        End If
                                    Else
                                        .Open = 0

                                    End If

                                    ' Up to 18 fields: high and low are tracked locally; more
                                    ' fields: taken from the message.
                                    If arr_field.Length <= 18 Then

                                        If .AccVol <> 0 Then
                                            If .Last >= .High Then
                                                .High = .Last
                                            End If

                                            If .Last <= .Low OrElse .Low <= 0 Then
                                                .Low = .Last
                                            End If
                                        Else
                                            .Low = 0
                                            .High = 0
                                        End If
                                    Else
                                        .High = ChkVal(oMsg.GetValue(Message.SET_IS.HIGH))
                                        .Low = ChkVal(oMsg.GetValue(Message.SET_IS.LOW))
                                    End If

                                    If (.Avg <= 0 OrElse (.Low <= 0 AndAlso .High <= 0)) Then
                                        .PFluct = 0
                                    Else
                                        .PFluct = ((.High - .Low) * 100) / .Avg
                                    End If

                                    Last_Cur = .Last

                                End With

                                If ((Last_Pre).ToString("#,##0.00") <> (Last_Cur).ToString("#,##0.00")) Then
                                    If m_Flash Then
                                        FlagFlashActive = True
                                    End If
                                End If

                                'Prev IPO
                                With oSymbol
                                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                                        '           Equal
                                    ElseIf .Last = 0 Then
                                        '       Equal
                                        .Chg = CStr(0)
                                        .PChg = CStr(0)
                                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                                        .Chg = CStr(.Last - .IPO)
                                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                                    End If

                                    oSymbol.RefreshTextMatrix(Me)
                                End With


                                If FlagFlashActive AndAlso m_Flash Then
                                    FlagFlashActive = False
                                    Dim t As New System.Timers.Timer
                                    Dim objFlash As New clsFlash(oGridList, 2, 2, m_BgColor, gDC, m_FlashColor)
                                    'm_FlashColor refer to color flash by user -----> oFlash.FlashClr_New
                                    t.Enabled = True
                                    t.Interval = m_Interval

                                    AddHandler t.Elapsed, AddressOf objFlash.ActiveFlash
                                End If
                            End If
                            ' Every IS message ends the sub.
                            Exit Sub

                    End Select

            End Select

        Catch ex As Exception
            ' Any error in a branch, such as a failed numeric conversion, abandons that message
            ' and is reported here.
            RaiseEvent SendErrorMsg("Sub DataIn ", ex.Message)
        End Try

    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private Function GetIPOPrice(ByVal strSymbol As String) As Double
        ' Returns 0 when the symbol has no entry.
        Dim dblTmp As Double = 0
        Try
            If dictIPO.ContainsKey(strSymbol) Then
                dblTmp = dictIPO(strSymbol)
            End If
        Catch ex As Exception

        End Try
        Return dblTmp
    End Function

#Region "Initial Special Symbol for case of Avg Price"

    '-----------------------------------------------------------------------------------------------------------------------------
    Private Sub InitialSpecialSymbol()
        Try
            Dim intLoop As Integer = 0
            Dim strTmpSymblIndys As String = ""
            Dim strTmpSymblIndyMAIs As String = ""
            Dim strTmpSymblSectors As String = ""

            ' Rebuilt from scratch each time; fixed index names are stored upper-cased, group
            ' names exactly as they appear in their dictionaries, and a name already present is
            ' skipped.
            dictSpecialSymbol.Clear()
            For intLoop = 0 To arrSpecialSymbol.Length - 1
                ' Keys and values are the same text; only the keys are consulted.
                If Not dictSpecialSymbol.ContainsKey(arrSpecialSymbol(intLoop).ToUpper) Then
                    dictSpecialSymbol.Add(arrSpecialSymbol(intLoop).ToUpper, arrSpecialSymbol(intLoop).ToUpper)
                End If
            Next
            ' Industry, MAI industry and sector names count as special as well, so they get the
            ' "**" market-cap treatment.
            For Each strTmpSymblIndys In dictIndustry.Keys
                If Not dictSpecialSymbol.ContainsKey(strTmpSymblIndys) Then
                    dictSpecialSymbol.Add(strTmpSymblIndys, strTmpSymblIndys)
                End If
            Next
            For Each strTmpSymblIndyMAIs In dictIndustryMAI.Keys
                If Not dictSpecialSymbol.ContainsKey(strTmpSymblIndyMAIs) Then
                    dictSpecialSymbol.Add(strTmpSymblIndyMAIs, strTmpSymblIndyMAIs)
                End If
            Next
            For Each strTmpSymblSectors In dictSector.Keys
                If Not dictSpecialSymbol.ContainsKey(strTmpSymblSectors) Then
                    dictSpecialSymbol.Add(strTmpSymblSectors, strTmpSymblSectors)
                End If
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub InitialSpecialSymbol ", ex.Message)
        End Try
    End Sub

#End Region

#Region "Definition for Refresh PictureBox"

    ''' <summary>
    ''' One-shot timer used to repaint the picture shortly after a reply, from whichever thread the
    ''' reply arrives on.
    ''' </summary>
    Private WithEvents tmRefreshPictureBox As System.Timers.Timer

#End Region

    '-----------------------------------------------------------------------------------------------------------------
    Private Sub RefreshPictureBox()
        Try
            ' Created on first use with a 100-millisecond interval and reused afterwards.
            If tmRefreshPictureBox Is Nothing Then
                tmRefreshPictureBox = New System.Timers.Timer
                tmRefreshPictureBox.Interval = 100
            End If
            ' Each reply starts the timer; its Elapsed handler stops it, so one start leads to a
            ' single repaint.
            tmRefreshPictureBox.Start()
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshPictureBox ", ex.Message)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    Private Sub RefreshPictureBoxProcess()
        Try
            PictureBox1.Refresh()
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub RefreshPictureBoxProcess ", ex.Message)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    Private Sub tmRefreshPictureBox_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmRefreshPictureBox.Elapsed
        Try
            ' Stopped first so the timer does not fire again before it is next started.
            CType(sender, System.Timers.Timer).Stop()
            ' Elapsed runs on a thread-pool thread, so the repaint is sent to the control's thread
            ' with Invoke, which waits for it.
            If Me.InvokeRequired Then
                Me.Invoke(New RefreshPictureBoxHandler(AddressOf RefreshPictureBoxProcess))
                Exit Sub
            End If
            RefreshPictureBoxProcess()
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub tmRefreshPictureBox_Elapsed ", ex.Message)
        End Try
    End Sub

#Region "Get Data From WebService"
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub WebService_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        ' Set when a retry has been started, so the Finally block leaves the gate closed and the
        ' loading state on.
        Dim bRetryPending As Boolean = False
        Try
            ' Starts as "error exception" so a failure reading e.Result, which stops strTmp from
            ' being replaced, is still seen as an error by the check below.
            Dim strTmp As String = "error exception"
            Dim Arr() As String = Nothing
            Dim bGetWsError As Boolean = False

            Try
                ' gDC is made ready before the parsed values are drawn.
                GetDC()
                strTmp = e.Result
            Catch ex As Exception
                bGetWsError = True
            End Try

            ' A Nothing, empty or "exception"-containing reply counts as a failure.
            If strTmp Is Nothing Then strTmp = ""
            strTmp = strTmp.Trim
            If strTmp = "" OrElse InStr(strTmp.ToLower, "exception", CompareMethod.Text) > 0 Then
                bGetWsError = True
            End If

            If bGetWsError Then
                ' Failures increment a counter shared across attempts; with intMaxRetryGetWs at 7,
                ' failures one to seven each send a new request, and the eighth gives up.
                intRetryGetWsNumber += 1
                If intRetryGetWsNumber <= intMaxRetryGetWs Then
                    ' The gate must be reopened, or GetWebService would do nothing; the retry
                    ' replaces oSymbol and, after Loaded, blanks the table again.
                    bGetWs = True
                    GetWebService()
                    bRetryPending = True
                    ' Exit Sub still passes through the Finally block, which leaves bGetWs and
                    ' the loading events alone while the new request is pending.
                    Exit Sub
                End If
            End If

            ' Reached after a usable reply or after giving up, so the next lookup starts counting
            ' from zero.
            intRetryGetWsNumber = 0

            ' After giving up, the failed reply still fails this test, so nothing is parsed and
            ' the table stays blank.
            If strTmp <> "" AndAlso InStr(strTmp.ToLower, "exception", CompareMethod.Text) <= 0 Then
                Arr = Split(strTmp, ";", , CompareMethod.Text)

                ' The reply is a ";"-separated list read by position; GetItemArray returns "" for
                ' positions past the end, so a short reply leaves later fields empty. Position 0
                ' is passed through oEncryptDecrypt.Decode and replaces the symbol text used by
                ' the lookups below.
                With oSymbol
                    '====Decryption======================================================================================================================
                    .Symbol = oEncryptDecrypt.Decode(GetItemArray(Arr, 0))
                    '============================================================================================================================
                    .Last = ChkVal(GetItemArray(Arr, 1))
                    ' Change and percent change are stored as the text received, while most other
                    ' figures pass through ChkVal.
                    .Chg = GetItemArray(Arr, 2)
                    .PChg = GetItemArray(Arr, 3)
                    .Open = ChkVal(GetItemArray(Arr, 4))
                    .High = ChkVal(GetItemArray(Arr, 5))

                    .Low = ChkVal(GetItemArray(Arr, 6))
                    .Prev = ChkVal(GetItemArray(Arr, 7))
                    .Avg = ChkVal(GetItemArray(Arr, 8))
                    .AccVol = ChkVal(GetItemArray(Arr, 9))
                    .AccVal = ChkVal(GetItemArray(Arr, 10))
                    .Ceiling = ChkVal(GetItemArray(Arr, 11))
                    ' Position 11 is the ceiling and 12 the floor; a zero in either is stored as
                    ' 99999.
                    If .Ceiling = 0 Then .Ceiling = 99999
                    .Floor = ChkVal(GetItemArray(Arr, 12))

                    If .Floor = 0 Then .Floor = 99999
                    .Pe = ChkVal(GetItemArray(Arr, 13))

                    .Pbv = ChkVal(GetItemArray(Arr, 14))
                    .Dps = ChkVal(GetItemArray(Arr, 15))
                    .Yieid = ChkVal(GetItemArray(Arr, 16))
                    .ListedShare = ChkVal(GetItemArray(Arr, 17))
                    .Flag = GetItemArray(Arr, 18)
                    Dim EPS As String = GetItemArray(Arr, 19)
                    ' A non-numeric EPS becomes 0 instead of making CDbl throw.
                    If Not IsNumeric(EPS) Then EPS = CStr(0)
                    .Eps = CDbl(EPS)

                    .BookNetVal = ChkVal(GetItemArray(Arr, 20))
                    ' Secnum is what later AP, SS, IM, IV and SI messages are matched against.
                    .Secnum = ChkVal(GetItemArray(Arr, 21))
                    .BoardLot = ChkVal(GetItemArray(Arr, 22))


                    ' Same fluctuation rule as in DataIn.
                    If (.Avg <= 0 OrElse (.High <= 0 AndAlso .Low <= 0)) Then
                        .PFluct = 0
                    Else
                        .PFluct = ((.High - .Low) * 100) / .Avg
                    End If

                    ' For ordinary symbols market cap is computed and rounded to a whole number:
                    ' 1,500,000,000 shares at 8.35 give 12,525. Special symbols take it from
                    ' position 23 and an end-of-day date from position 24.
                    If Not dictSpecialSymbol.ContainsKey(.Symbol) Then
                        .MktCap = CDbl(Format((.ListedShare * .Last / 1000 ^ 2), "#,##0"))

                        lblRemark2.Visible = False
                    Else
                        Try
                            ' These positions are read directly, so a reply that is too short or
                            ' has an unreadable date throws and is skipped here, leaving the
                            ' remark text unchanged.
                            If IsNumeric(Arr(23)) Then .MktCap = CDbl(Arr(23))
                            .EndOfDay = Arr(24)
                            ' The end-of-day date is shown as day/month/two-digit year.
                            lblRemark2.Text = "** End Of Day [" & CDate(.EndOfDay).ToString("dd/MM/yy") & "]"
                        Catch ex As Exception

                        End Try
                        ' For special symbols the remark is made visible even when the date step
                        ' above failed.
                        lblRemark2.Visible = True
                    End If

                    ' The IPO price is looked up only when there is no previous close, which is
                    ' when the change rule below measures from it.
                    If .Prev = 0 Then
                        .IPO = GetIPOPrice(.Symbol)
                    End If

                    'Prev IPO
                    If (.Prev = 0 AndAlso .IPO = 0) Then ' ' CASE A
                        '           Equal
                    ElseIf .Last = 0 Then
                        '       Equal
                        .Chg = CStr(0)
                        .PChg = CStr(0)
                    ElseIf .Prev = 0 AndAlso .IPO <> 0 Then

                        .Chg = CStr(.Last - .IPO)
                        .PChg = CStr(CDbl(.Chg) * 100 / .IPO)
                    End If
                    ' A dividend date at position 25 is added to the DPS label in row 17; an empty
                    ' date restores the plain label.
                    If Arr.GetUpperBound(0) >= 25 Then
                        .DateDPS = Arr(25)
                        If .DateDPS <> "" Then
                            RefreshTextMatrix(17, 1, "DPS(Baht) " & .DateDPS & " *")
                        Else
                            RefreshTextMatrix(17, 1, "DPS(Baht) *")
                        End If
                    End If
                End With
                ' Hands the filled symbol back to the control through oSymbol.AddDataToGrid(Me) to
                ' fill the grid.
                oSymbol.AddDataToGrid(Me)
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub WebService_ReturnValueCompleted ", ex.Message)
        Finally
            ' Runs after every reply, successful or not. Unless a retry is pending, requests are
            ' allowed again, a repaint is scheduled and the loading indicator is switched off.
            FlagKeyDown = False
            ' Skipped while a retry is pending; otherwise requests are allowed again, a repaint is
            ' scheduled and listeners learn the lookup has finished.
            If Not bRetryPending Then
                bGetWs = True
                RefreshPictureBox()
                'Raise LoadComplete to MainApp
                If SymbolType = enumType.SYMBOL Then
                    RaiseEvent LoadComplete(m_SymbolList, "SET")
                Else
                    RaiseEvent LoadComplete(m_SymbolList, "")
                End If
                RaiseEvent Disableloading()
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    Private Function GetItemArray(ByVal arr() As String, ByVal Index As Integer) As String
        ' Returns the element when Index is within the array and "" otherwise; for a 3-element
        ' array, Index 5 gives "". A Nothing array throws, which is reported, and "" is returned.
        Dim strTmp As String = ""
        Try
            ' Only the upper bound is checked, so a negative Index reaches the array lookup and is
            ' handled by the catch.
            If (Index <= arr.GetUpperBound(0)) Then
                strTmp = arr(Index)
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("GetItemArray", ex.Message)
        End Try
        Return strTmp
    End Function

#End Region

    ''' <summary>
    ''' ToolTip1.Active serves as a hover flag: the over handler sets it True and this handler sets
    ''' it False, so each handler acts once per enter and leave.
    ''' </summary>
    Private Sub oGridList_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridList.MouseLeave
        Try
            ' Nothing to undo when no hover was recorded.
            If ToolTip1.Active = False Then Exit Sub
            RaiseEvent MouseLeaveColumn(False)

            ' Restores the pointer over the Last and Chg value cells, which the over handler turns
            ' into a hand.
            If Row = 2 AndAlso Col = 2 AndAlso oGridList.TextMatrix(2, 2) <> "" Then
                PictureBox1.Cursor = Cursors.Default
            ElseIf Row = 3 AndAlso Col = 2 AndAlso oGridList.TextMatrix(3, 2) <> "" Then
                PictureBox1.Cursor = Cursors.Default

            ElseIf (Row = 19 AndAlso Col = 1) Then
                ' Leaving the EPS label cell, row 19 column 1, removes its tooltip text.
                ToolTip1.Active = False
                ToolTip1.SetToolTip(PictureBox1, "")
                PictureBox1.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub oGridList_MouseLeave ", ex.Message)
        Finally
            ' Cleared on every path so the next MouseOver is handled again.
            ToolTip1.Active = False


        End Try
    End Sub

    ''' <summary>
    ''' Acts only on the first MouseOver after a leave, because the Finally block below leaves
    ''' ToolTip1.Active True.
    ''' </summary>
    Private Sub oGridList_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridList.MouseOver
        Try
            ' Exiting here still runs the Finally block, which keeps the flag True.
            If ToolTip1.Active = True Then Exit Sub

            Dim strTip As String = ""


            ' Only text labels and the symbol are reported; numeric cells raise nothing.
            If oGridList.TextMatrix(Row, Col) <> "" AndAlso Not IsNumeric(oGridList.TextMatrix(Row, Col)) Then
                RaiseEvent MouseOverColumn(oGridList.TextMatrix(Row, Col))
            End If

            ' The Last and Chg value cells show a hand cursor when they hold data.
            If Row = 2 AndAlso Col = 2 AndAlso oGridList.TextMatrix(2, 2) <> "" Then
                PictureBox1.Cursor = Cursors.Hand
            ElseIf Row = 3 AndAlso Col = 2 AndAlso oGridList.TextMatrix(3, 2) <> "" Then
                PictureBox1.Cursor = Cursors.Hand
            ElseIf (Row = 19 AndAlso Col = 1 AndAlso m_ToolTip = True) Then

                ' The row 19 label cell shows a fixed tooltip when ToolTip is enabled.
                If m_ToolTip = True Then
                    strTip = "4Q Latest"
                    ToolTip1.SetToolTip(PictureBox1, strTip)
                    ToolTip1.Active = True

                    PictureBox1.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub oGridList_MouseOver ", ex.Message)
        Finally
            ' Set True on every path, marking the hover as handled until MouseLeave resets it.
            ToolTip1.Active = True
        End Try
    End Sub

    ''' <summary>
    ''' Enabled follows Visible, so a hidden editor cannot take keyboard focus or input.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.VisibleChanged
        If Not ComboBox_AutoComplete.Visible Then
            ComboBox_AutoComplete.Enabled = False
        Else
            ComboBox_AutoComplete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Clicking the editing combo counts as activating the control.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.Click
        RaiseEvent Activated()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    ' Add SS,1114;8;6;0;;N;;;C;;92;50;CS;0;0;S;XD;;;100;S;Y;F;E
    Private Sub btnSSNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSSNew.Click
        ' Feeds a fixed SS message into DataIn; it goes through the same gating, so it has an
        ' effect only when a symbol is loaded whose Secnum equals the message's symbol field.
        DataIn("SS,1114;8;6;0;;N;;;C;;92;50;CS;0;0;S;XD;;;100;S;Y;F;E")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------
    ' Add SS,1114;8;6;0;;N;;;C;;52;28;CS;0;0;S;;;;100;S;Y;;
    Private Sub btnOldSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOldSS.Click
        ' Same as btnSSNew_Click with a different fixed SS message, taken through the same gating
        ' and Secnum match.
        DataIn("SS,1114;8;6;0;;N;;;C;;52;28;CS;0;0;S;;;;100;S;Y;;")
    End Sub
End Class
