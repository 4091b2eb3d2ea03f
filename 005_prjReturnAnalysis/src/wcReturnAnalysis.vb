' Shows market symbols of a chosen group ranked as gainers, losers, volume or value in a paged bar
' chart, first from a web-service snapshot and then from live broadcast messages. The user's picks
' in the group, type, symbol and period boxes go into the *Temp fields. GetWebService copies them
' into the committed properties, clears the chart and starts an asynchronous ReturnValue request,
' and ws_ReturnValueCompleted parses the reply into clsSeries objects held by oGraph and sets up
' paging. While no request is outstanding, DataIn applies LE and SI messages to those series,
' adding, updating or dropping them, then re-sorts and repaints; the drawing itself is done by
' clsGraph in the Paint handler. The host must assign the symbol lists, support flags and sector
' text before calling LoadControlReturnAnalysis, which builds the combos, lays out the toolbar and
' sends the first request.
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.EncryptCharacter


Public Class wcReturnAnalysis

#Region " [ Definition ] "

    ''' <summary>
    ''' Becomes True only as the last step of LoadControlReturnAnalysis. Before that, colour and
    ''' graph setters just store values, cboGroup's change handler skips its group mapping, and
    ''' CurPage changes do not repaint.
    ''' </summary>
    Private Loaded As Boolean
    ''' <summary>
    ''' Owns the series list, its name dictionary, the page counters and the drawing settings. Most
    ''' public properties below read and write its fields directly, so it must exist before any of
    ''' them is touched; the constructor creates it first.
    ''' </summary>
    Private oGraph As clsGraph
    ''' <summary>
    ''' Shared working series. DataIn points it at the series found for a symbol before calling
    ''' UpdateSeries, which has no series parameter and acts on this field. AddNewSeries builds into
    ''' it, and the SI loop in DataIn also iterates with it.
    ''' </summary>
    Private oSeries As clsSeries
    ''' <summary>
    ''' Graphics tied to PictureBox1's window handle; GetDC disposes the old one before making a new
    ''' one, and SetControl uses it to measure text for the period box width.
    ''' </summary>
    Private gDC As Graphics
    ''' <summary>
    ''' One Message instance reused for every DataIn call; each call re-parses it with DataInMsg, so
    ''' values read from it hold only until the next message.
    ''' </summary>
    Private oMsg As Message
    ''' <summary>
    ''' Declared WithEvents so that ReturnValueAsync replies arrive in ws_ReturnValueCompleted; the
    ''' proxy, timeout, keep-alive, SOAP and HTTP setters below write straight to it.
    ''' </summary>
    Private WithEvents ws As wsRef.Service
    ''' <summary>
    ''' For the symbol box: FlagKeyDown is set after a list selection so that the following Enter
    ''' key does not commit the text a second time. FlagMouseWheel is True while the wheel scrolls
    ''' the closed box, so selection changes from scrolling are ignored.
    ''' </summary>
    Private FlagKeyDown As Boolean
    Private FlagMouseWheel As Boolean

    ''' <summary>
    ''' Wheel and key flags for the graph type box, set by its DropDown, MouseWheel, KeyDown,
    ''' KeyPress and SelectedValueChanged handlers.
    ''' </summary>
    Private FlagKeyDown_cboType As Boolean
    Private FlagMouseWheel_cboType As Boolean

    ''' <summary>
    ''' Wheel and key flags for the group box; a wheel turn over the closed box stops
    ''' cboGroup_SelectedValueChanged from remapping the group, and opening the list lifts that
    ''' block.
    ''' </summary>
    Private FlagKeyDown_cboGroup As Boolean
    Private FlagMouseWheel_cboGroup As Boolean

    ''' <summary>
    ''' True after the period box was scrolled with the wheel, which stops CtrlPeriod_ValueChanged
    ''' from copying the value into PeriodTemp; a mouse press or Enter clears it.
    ''' </summary>
    Private FlagMouseWheel_Period As Boolean
    ''' <summary>
    ''' True while no web request is outstanding. GetWebService sets it False after sending and the
    ''' completion handler's Finally sets it back; while it is False, both GetWebService and DataIn
    ''' return at once.
    ''' </summary>
    Private FlagGetWS As Boolean = True

    ''' <summary>
    ''' Bars per page: 5 when the control is narrower than 600 pixels and 10 otherwise. It is
    ''' recomputed on every reply, resize and live update, and the click hit tests use it to find
    ''' the current page's index range.
    ''' </summary>
    Private perPage As Integer = 0

    ''' <summary>
    ''' Maps a sector name to the 1-based field position of its index value in SI messages;
    ''' InitialSectorList fills it once from MainSectorList.
    ''' </summary>
    Private dictSectors As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Settings dialog, created on first use by btnSetting_Click and kept for later clicks.
    ''' </summary>
    Public WithEvents frmSetup As frmSetting
#End Region

#Region "[ Event ]"
    Public Event Activated()
    ''' <summary>
    ''' Raised for caught exceptions with the routine name and message; GetWebService also raises it
    ''' to report the request parameters it sent.
    ''' </summary>
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    ''' <summary>
    ''' StartGetWs and LoadComplete bracket each web request, and both are raised with an empty
    ''' symbol and "SET" as the type.
    ''' </summary>
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    ''' <summary>
    ''' DoubleClickGraph and OpenWith carry the name of the series under the mouse; OpenWith may
    ''' also carry an empty string, as PictureBox1_MouseDown shows.
    ''' </summary>
    Public Event DoubleClickGraph(ByVal Symbol As String)
    Public Event OpenWith(ByVal Symbol As String)
#End Region

#Region " [ Property ] "
    ''' <summary>
    ''' Authentication key passed as the first argument of every ReturnValueAsync call; KeyAuth
    ''' replaces it without any check.
    ''' </summary>
    Private m_KeyAuth As String = "YOUR_KEY_AUTH"
    Private m_URL As String = ""
    ''' <summary>
    ''' Committed group, copied from m_SymbolGroupTemp in GetWebService and sent in the request;
    ''' DataIn uses it to decide which membership list an LE symbol must belong to.
    ''' </summary>
    Private m_SymbolGroup As enumSymbolGroupType
    Private m_AutoCompleteSymbolList As List(Of String)
    Private m_SectorList As List(Of String)
    Private m_IndustryList As List(Of String)

    ''' <summary>
    ''' Text of the form name;index|name;index, which InitialSectorList parses into dictSectors.
    ''' </summary>
    Private m_SectorText As String

    Private m_Symbol As String = ""
    ''' <summary>
    ''' Committed period. 1 means intraday (set through rdoIntraday) and 2 or more means a multi-day
    ''' period from CtrlPeriod; DataIn treats Gainer and Loser as live only when it is 1.
    ''' </summary>
    Private m_Period As Integer = 2

    Private _GraphType As enumGraphType

    ''' <summary>
    ''' Sent to the service as its integer value. In Between mode, DataIn ignores LE messages and
    ''' DisplayMode shows the StartDate to EndDate range.
    ''' </summary>
    Public Enum enumMode
        Intraday = 1
        Period = 2
        Between = 3
    End Enum

    ''' <summary>
    ''' Membership lists that DataIn uses to filter LE symbols per group. The SET, SET50, SET100,
    ''' MAI, WARRANT and DW lists are used without a Nothing check, so they must be assigned before
    ''' live data arrives for those groups.
    ''' </summary>
    Private m_SymbolSETList As List(Of String)
    Private m_SymbolSET50List As List(Of String)
    Private m_SymbolSET100List As List(Of String)
    Private m_SymbolWARRANTList As List(Of String)
    Private m_SymbolMAIList As List(Of String)
    Private m_SymbolDWList As List(Of String)
    ''' <summary>
    ''' The DR lists are public fields, also exposed through SymbolDRList and SymbolDRxList; both
    ''' start as empty lists.
    ''' </summary>
    Public oSymbolDRList As New List(Of String)
    Public oSymbolDRxList As New List(Of String)
    Private oSymbolSETHDList As List(Of String)
    Private oSymbolSETCLMVList As List(Of String)
    Private oSymbolSETTHSIList As List(Of String)
    Private oSymbolSETWBList As List(Of String)
    Private oSymbolsSETList As List(Of String)

    ''' <summary>
    ''' Toolbar and combo colours, applied by the Set*Color routines during load and on each later
    ''' change.
    ''' </summary>
    Private m_BgComboBoxColor As Color
    Private m_FontComboBoxColor As Color
    Private m_BgToolStripColor As Color
    Private m_FontToolStripColor As Color

    ''' <summary>
    ''' Pending choices edited by the toolbar controls; they take effect only when GetWebService
    ''' copies them into SymbolGroup, Period and Symbol.
    ''' </summary>
    Private m_SymbolGroupTemp As enumSymbolGroupType
    Private m_PeriodTemp As Integer
    Private m_SymbolTemp As String = ""
    Private m_Mode As enumMode
    ''' <summary>
    ''' CheckConvertBuddistDate converts StartDate and EndDate before they are sent, and
    ''' ConvertShowDate formats them for the mode label.
    ''' </summary>
    Private m_StartDate As String
    Private m_EndDate As String

    ''' <summary>
    ''' LoadControl reads this to decide whether the SETWB item is offered, so it must be set before
    ''' load.
    ''' </summary>
    Private bSupportSETWB As Boolean = False

    ''' <summary>
    ''' When True, dates are treated as Buddhist-era, and CheckConvertBuddistDate and
    ''' ConvertShowDate subtract or add 543 on the year segment.
    ''' </summary>
    Public bIsBuddhist As Boolean = False

    Private oSymbolETFList As New List(Of String)

    Private oSymbolLI_ETFList As New List(Of String)
    ''' <summary>
    ''' Decodes the symbol name field of each web-service row in ws_ReturnValueCompleted.
    ''' </summary>
    Private oEncryptDecrypt As New TorneRel.Libraries.EncryptCharacter.EncryptCharacter

    ''' <summary>
    ''' Checked after the settings dialog closes. This class only resets it to False, so it is set
    ''' True from outside, through the RefReturn reference given to the dialog.
    ''' </summary>
    Public bClickOK As Boolean

    ''' <summary>
    ''' The write-only Set* properties forward transport settings to ws; the constructor creates ws,
    ''' so they can be set any time after construction.
    ''' </summary>
    Public WriteOnly Property SetIProxy() As System.Net.WebProxy
        Set(ByVal value As System.Net.WebProxy)
            ws.Proxy = value
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            ws.Timeout = value
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            ws.MyKeepAlive = value
        End Set
    End Property
    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            ws.SoapVersion = value
        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion() As System.Version
        Set(ByVal value As System.Version)
            ws.MyHttpVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value; the label and the request reflect it after the next DisplayMode and
    ''' GetWebService calls.
    ''' </summary>
    Public Property Mode() As enumMode
        Get
            Return m_Mode
        End Get
        Set(ByVal Value As enumMode)
            If (Value <> m_Mode) Then
                m_Mode = Value
            End If
        End Set
    End Property

    Public Property SupportSETWB() As Boolean
        Get
            Return bSupportSETWB
        End Get
        Set(ByVal Value As Boolean)
            bSupportSETWB = Value
        End Set
    End Property

    Public Property StartDate() As String
        Get
            Return m_StartDate
        End Get
        Set(ByVal Value As String)
            m_StartDate = Value
        End Set
    End Property

    Public Property EndDate() As String
        Get
            Return m_EndDate
        End Get
        Set(ByVal Value As String)
            m_EndDate = Value
        End Set
    End Property

    ''' <summary>
    ''' InitialSectorList reads this only during LoadControlReturnAnalysis, so a value set after
    ''' load does not reach dictSectors.
    ''' </summary>
    Public Property MainSectorList() As String
        Get
            Return m_SectorText
        End Get
        Set(ByVal Value As String)
            If Value = m_SectorText Then
                Exit Property
            End If
            m_SectorText = Value
        End Set
    End Property

    ''' <summary>
    ''' The colour setters share one pattern: on a change the value is stored, and it reaches the
    ''' controls only once Loaded is True. Before that, LoadControlReturnAnalysis applies the stored
    ''' value.
    ''' </summary>
    Public Property BgToolStripColor() As Color
        Get
            Return m_BgToolStripColor
        End Get
        Set(ByVal Value As Color)
            If m_BgToolStripColor <> Value Then
                m_BgToolStripColor = Value
                If Loaded Then
                    SetBgToolStripColor()
                Else
                    Return
                End If
            End If
            Return
        End Set
    End Property

    Public Property FontToolStripColor() As Color
        Get
            Return m_FontToolStripColor
        End Get
        Set(ByVal Value As Color)
            If m_FontToolStripColor <> Value Then
                m_FontToolStripColor = Value
                If Loaded Then
                    SetFontToolStripColor()
                Else
                    Return
                End If
            End If
            Return
        End Set
    End Property

    Public Property BgComboBoxColor() As Color
        Get
            Return m_BgComboBoxColor
        End Get
        Set(ByVal Value As Color)
            If m_BgComboBoxColor <> Value Then
                m_BgComboBoxColor = Value
                If Loaded Then
                    SetBgComboBoxColor()
                Else
                    Return
                End If
            End If
            Return
        End Set
    End Property

    Public Property FontComboBoxColor() As Color
        Get
            Return m_FontComboBoxColor
        End Get
        Set(ByVal Value As Color)
            If m_FontComboBoxColor <> Value Then
                m_FontComboBoxColor = Value
                If Loaded Then
                    SetFontComboBoxColor()
                End If
            End If
            Return
        End Set
    End Property


    ''' <summary>
    ''' DisplayVolume and the graph style properties below write the setting into oGraph and repaint
    ''' only when loaded, since drawing reads these fields on each Paint.
    ''' </summary>
    Public Property DisplayVolume() As Boolean
        Get
            Return oGraph.m_DisplayVolume
        End Get
        Set(ByVal Value As Boolean)
            If oGraph.m_DisplayVolume = Value Then Exit Property
            oGraph.m_DisplayVolume = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Also writes the value to cboGroup.Tag, which GetWebService turns back into the group text
    ''' with GetGraphGroup; SymbolGroup writes the same Tag.
    ''' </summary>
    Public Property SymbolGroupTemp() As enumSymbolGroupType
        Get
            Return m_SymbolGroupTemp
        End Get
        Set(ByVal value As enumSymbolGroupType)
            If value <> m_SymbolGroupTemp Then
                Me.m_SymbolGroupTemp = value
                cboGroup.Tag = value
            Else
                Return
            End If
        End Set
    End Property

    Public Property SymbolGroup() As enumSymbolGroupType
        Get
            Return m_SymbolGroup
        End Get
        Set(ByVal Value As enumSymbolGroupType)
            If (Value = m_SymbolGroup) Then Exit Property
            m_SymbolGroup = Value
            cboGroup.Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' SymbolTemp and Symbol both copy into ComboBox_AutoComplete.Tag; GetWebService writes Symbol
    ''' back into the box only when that Tag is not Nothing.
    ''' </summary>
    Public Property SymbolTemp() As String
        Get
            Return m_SymbolTemp
        End Get
        Set(ByVal value As String)
            If value = m_SymbolTemp Then
                Exit Property
            Else
                m_SymbolTemp = value
                ComboBox_AutoComplete.Tag = value
                Return
            End If
        End Set
    End Property

    ''' <summary>
    ''' m_Symbol also holds the industry or sector name that DataIn compares against fields of each
    ''' LE message.
    ''' </summary>
    Public Property Symbol() As String
        Get
            Return m_Symbol
        End Get
        Set(ByVal value As String)
            If value = m_Symbol Then
                Exit Property
            Else
                m_Symbol = value
                ComboBox_AutoComplete.Tag = value
                Return
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Tag holds the enum value, which CheckCboType and GetWebService turn back into text with
    ''' GetGraphType.
    ''' </summary>
    Public Property GraphType() As enumGraphType
        Get
            Return _GraphType
        End Get
        Set(ByVal Value As enumGraphType)
            If (Value = _GraphType) Then Exit Property
            _GraphType = Value
            cboType.Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' Values of 2 and up select the period radio and load CtrlPeriod. Anything smaller selects
    ''' intraday, whose CheckedChanged handler sets PeriodTemp to 1. The values have to fit the
    ''' CtrlPeriod range set in the constructor.
    ''' </summary>
    Public Property Period() As Integer
        Get
            Return m_Period
        End Get
        Set(ByVal Value As Integer)
            If (Value = m_Period) Then Exit Property
            m_Period = Value
            If Value >= 2 Then
                ' Checking rdoPeriod runs rdoPeriod_CheckedChanged, which copies CtrlPeriod's old
                ' value into PeriodTemp. The next line then changes CtrlPeriod, whose ValueChanged
                ' handler updates PeriodTemp again unless the wheel flag is set.
                Me.rdoPeriod.Checked = True
                Me.CtrlPeriod.Value = Value
            Else
                Me.rdoIntraday.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same radio and CtrlPeriod synchronisation as Period, but for the pending value only; the
    ''' period controls and the settings dialog write it.
    ''' </summary>
    Public Property PeriodTemp() As Integer
        Get
            Return m_PeriodTemp
        End Get
        Set(ByVal Value As Integer)
            If (Value = m_PeriodTemp) Then Exit Property
            m_PeriodTemp = Value
            If Value >= 2 Then
                Me.rdoPeriod.Checked = True
                Me.CtrlPeriod.Value = Value
            Else
                Me.rdoIntraday.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Current page, 1-based and stored in oGraph; once loaded, a change repaints and updates the
    ''' page label. 0 means no page, as set on an empty or failed reply.
    ''' </summary>
    Private Property CurPage() As Integer
        Get
            Return oGraph.m_CurPage
        End Get
        Set(ByVal Value As Integer)
            If (Value = oGraph.m_CurPage) Then Exit Property
            oGraph.m_CurPage = Value
            If Loaded Then
                PictureBox1.Refresh()
                LoadPage()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Total page count in oGraph; unlike CurPage, a change here refreshes the page label whether
    ''' or not the control is loaded.
    ''' </summary>
    Private Property PageNo() As Integer
        Get
            Return oGraph.m_Page
        End Get
        Set(ByVal Value As Integer)
            If (Value = oGraph.m_Page) Then Exit Property
            oGraph.m_Page = Value
            LoadPage()
        End Set
    End Property

    ''' <summary>
    ''' Untyped property. A changed value is pushed to ws.Url at once, so later requests go to the
    ''' new address.
    ''' </summary>
    Public Property URL()
        Get
            Return m_URL
        End Get
        Set(ByVal Value)
            If Me.m_URL <> Value Then
                Me.m_URL = Value
                Me.ws.Url = Me.m_URL
            End If
        End Set
    End Property

    Public Property KeyAuth()
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal Value)
            m_KeyAuth = Value
        End Set
    End Property

    Public Property BgColor() As Color
        Get
            Return oGraph.m_BgColor
        End Get
        Set(ByVal Value As Color)
            If Value = oGraph.m_BgColor Then Exit Property
            oGraph.m_BgColor = Value
            If Loaded Then Me.PictureBox1.BackColor = Value
        End Set
    End Property

    Public Property GridColor() As Color
        Get
            Return oGraph.m_GridColor
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_GridColor) Then Exit Property
            oGraph.m_GridColor = Value
            If Loaded Then PictureBox1.Refresh()
        End Set
    End Property

    Public Property FontName() As String
        Get
            Return oGraph.m_FontName
        End Get
        Set(ByVal Value As String)
            If (Value = oGraph.m_FontName) Then Exit Property
            oGraph.m_FontName = Value
            If Loaded Then PictureBox1.Refresh()
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return oGraph.m_FontSize
        End Get
        Set(ByVal Value As Integer)
            If (Value = oGraph.m_FontSize) Then Exit Property
            oGraph.m_FontSize = Value
            If Loaded Then PictureBox1.Refresh()
        End Set
    End Property

    Public Property UpColor() As Color
        Get
            Return oGraph.m_ColorUp
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_ColorUp) Then Exit Property
            oGraph.m_ColorUp = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    Public Property DownColor() As Color
        Get
            Return oGraph.m_ColorDown
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_ColorDown) Then Exit Property
            oGraph.m_ColorDown = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    Public Property VolumeColor() As Color
        Get
            Return oGraph.m_VolumeColor
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_VolumeColor) Then Exit Property
            oGraph.m_VolumeColor = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    Public Property ValueColor() As Color
        Get
            Return oGraph.m_ValueColor
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_ValueColor) Then Exit Property
            oGraph.m_ValueColor = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    Public Property NormalColor() As Color
        Get
            Return oGraph.m_ScaleColor
        End Get
        Set(ByVal Value As Color)
            If (Value = oGraph.m_ScaleColor) Then Exit Property
            oGraph.m_ScaleColor = Value
            If Loaded Then Me.PictureBox1.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Setting this while loaded refills the symbol box items and its autocomplete source;
    ''' GetInitialValue and the group handlers assign the industry or sector list here.
    ''' </summary>
    Public Property AutoCompleteSymbolList() As List(Of String)
        Get
            Return m_AutoCompleteSymbolList
        End Get
        Set(ByVal Value As List(Of String))
            m_AutoCompleteSymbolList = Value
            If (Loaded) Then
                Me.initialAutoComplete()
                PictureBox1.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' IndustryList and SectorList feed the symbol box when the INDUSTRY or SECTOR group is chosen.
    ''' </summary>
    Public Property IndustryList() As List(Of String)
        Get
            Return m_IndustryList
        End Get
        Set(ByVal Value As List(Of String))
            m_IndustryList = Value


        End Set
    End Property

    Public Property SectorList() As List(Of String)
        Get
            Return m_SectorList
        End Get
        Set(ByVal Value As List(Of String))
            m_SectorList = Value

        End Set
    End Property

    ''' <summary>
    ''' Plain list setters. DataIn consults the lists on every LE message, so a replaced list takes
    ''' effect with the next message.
    ''' </summary>
    Public Property SymbolSETList() As List(Of String)
        Get
            Return m_SymbolSETList
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolSETList = Value


        End Set
    End Property

    Public Property SymbolSET50List() As List(Of String)
        Get
            Return m_SymbolSET50List
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolSET50List = Value


        End Set
    End Property


    Public Property SymbolSETHDList() As List(Of String)
        Get
            Return oSymbolSETHDList
        End Get
        Set(ByVal Value As List(Of String))
            oSymbolSETHDList = Value


        End Set
    End Property


    ''' <summary>
    ''' The support flags and FF lists live in mdlMain and are shared across the program;
    ''' LoadControl reads the flags once, so they must be set before load to change the group items.
    ''' </summary>
    Public Property IsSupportDRGroup() As Boolean
        Get
            Return mdlMain.bIsSupportDRGroup
        End Get

        Set(ByVal value As Boolean)
            mdlMain.bIsSupportDRGroup = value
        End Set
    End Property

    Public Property IsSupportDRxGroup() As Boolean
        Get
            Return mdlMain.bIsSupportDRxGroup
        End Get

        Set(ByVal value As Boolean)
            mdlMain.bIsSupportDRxGroup = value
        End Set
    End Property

    Public Property SymbolETFList() As List(Of String)
        Get
            Return Me.oSymbolETFList
        End Get
        Set(ByVal value As List(Of String))

            Me.oSymbolETFList = value

        End Set
    End Property

    Public Property SymbolLI_ETFList() As List(Of String)
        Get
            Return Me.oSymbolLI_ETFList
        End Get
        Set(ByVal value As List(Of String))

            Me.oSymbolLI_ETFList = value

        End Set
    End Property

    Public Property SymbolDRList() As List(Of String)
        Get
            Return Me.oSymbolDRList
        End Get
        Set(ByVal value As List(Of String))

            Me.oSymbolDRList = value

        End Set
    End Property

    Public Property SymbolDRxList() As List(Of String)
        Get
            Return Me.oSymbolDRxList
        End Get
        Set(ByVal value As List(Of String))
            Me.oSymbolDRxList = value
        End Set
    End Property

    Public Property SymbolSETCLMVList() As List(Of String)
        Get
            Return oSymbolSETCLMVList
        End Get
        Set(ByVal Value As List(Of String))
            oSymbolSETCLMVList = Value


        End Set
    End Property


    Public Property SymbolSETTHSIList() As List(Of String)
        Get
            Return oSymbolSETTHSIList
        End Get
        Set(ByVal Value As List(Of String))
            oSymbolSETTHSIList = Value


        End Set
    End Property


    Public Property SymbolSET50FFList() As List(Of String)
        Get
            Return mdlMain.oSymbolSET50FFList
        End Get
        Set(ByVal Value As List(Of String))
            mdlMain.oSymbolSET50FFList = Value


        End Set
    End Property

    Public Property SymbolSET100FFList() As List(Of String)
        Get
            Return mdlMain.oSymbolSET100FFList
        End Get
        Set(ByVal Value As List(Of String))
            mdlMain.oSymbolSET100FFList = Value


        End Set
    End Property

    ''' <summary>
    ''' Display names for renamed groups, stored in mdlMain. LoadControl adds them as group items,
    ''' the group handlers match against them, and GetGraphGroup returns them in place of the enum
    ''' names.
    ''' </summary>
    Public Property SETTHSIUseName() As String
        Get
            Return strSETTHSIUseName
        End Get
        Set(ByVal Value As String)
            strSETTHSIUseName = Value


        End Set
    End Property

    Public Property SET50FFUseName() As String
        Get
            Return strSET50FFUseName
        End Get
        Set(ByVal Value As String)
            strSET50FFUseName = Value


        End Set
    End Property

    Public Property SET100FFUseName() As String
        Get
            Return strSET100FFUseName
        End Get
        Set(ByVal Value As String)
            strSET100FFUseName = Value


        End Set
    End Property

    Public Property IsSupportSETTHSIChangeName() As Boolean
        Get
            Return mdlMain.bIsSupportSETTHSIChangeName
        End Get
        Set(ByVal value As Boolean)
            mdlMain.bIsSupportSETTHSIChangeName = value
        End Set
    End Property

    Public Property IsSupportSET50FF() As Boolean
        Get
            Return mdlMain.bIsSupportSET50FF
        End Get
        Set(ByVal value As Boolean)

            mdlMain.bIsSupportSET50FF = value

        End Set
    End Property

    Public Property IsSupportSET100FF() As Boolean
        Get
            Return mdlMain.bIsSupportSET100FF
        End Get
        Set(ByVal value As Boolean)

            mdlMain.bIsSupportSET100FF = value

        End Set
    End Property
    Public Property SymbolSETWBList() As List(Of String)
        Get
            Return oSymbolSETWBList
        End Get
        Set(ByVal Value As List(Of String))
            oSymbolSETWBList = Value


        End Set
    End Property

    Public Property SymbolsSETList() As List(Of String)
        Get
            Return oSymbolsSETList
        End Get
        Set(ByVal Value As List(Of String))
            oSymbolsSETList = Value


        End Set
    End Property

    Public Property SymbolSET100List() As List(Of String)
        Get
            Return m_SymbolSET100List
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolSET100List = Value


        End Set
    End Property

    Public Property SymbolMAIList() As List(Of String)
        Get
            Return m_SymbolMAIList
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolMAIList = Value


        End Set
    End Property

    Public Property SymbolWARRANTList() As List(Of String)
        Get
            Return m_SymbolWARRANTList
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolWARRANTList = Value


        End Set
    End Property

    Public Property SymbolDWList() As List(Of String)
        Get
            Return m_SymbolDWList
        End Get
        Set(ByVal Value As List(Of String))
            m_SymbolDWList = Value
        End Set
    End Property

    ' for Ref
    Public Property ComboBox() As ComboBox
        Get
            ' Exposes the symbol combo box to the host by reference.
            Return ComboBox_AutoComplete
        End Get
        Set(ByVal Value As ComboBox)
            ComboBox_AutoComplete = Value
        End Set
    End Property

    Public Sub OnEsc()
    End Sub

    Public Sub OnSpaceBar()

    End Sub

    ''' <summary>
    ''' Applies the toolbar background to both panels, the labels and the radio buttons; errors are
    ''' reported rather than thrown.
    ''' </summary>
    Private Sub SetBgToolStripColor()
        Try
            Panel1.BackColor = Me.m_BgToolStripColor
            Panel2.BackColor = Me.m_BgToolStripColor

            lblPage.BackColor = Me.m_BgToolStripColor

            lblSector.BackColor = Me.m_BgToolStripColor
            lblType.BackColor = Me.m_BgToolStripColor


            Me.rdoIntraday.BackColor = Me.m_BgToolStripColor
            Me.rdoPeriod.BackColor = Me.m_BgToolStripColor


        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgToolStripColor ", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the toolbar text colour to the same controls as SetBgToolStripColor.
    ''' </summary>
    Private Sub SetFontToolStripColor()
        Try

            Panel1.ForeColor = Me.m_FontToolStripColor
            Panel2.ForeColor = Me.m_FontToolStripColor

            lblPage.ForeColor = m_FontToolStripColor

            lblSector.ForeColor = m_FontToolStripColor
            lblType.ForeColor = m_FontToolStripColor


            Me.rdoIntraday.ForeColor = Me.m_FontToolStripColor
            Me.rdoPeriod.ForeColor = Me.m_FontToolStripColor


        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetFontToolStripColor ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the text colour to the group and type boxes; its error report carries the background
    ''' routine's name.
    ''' </summary>
    Private Sub SetFontComboBoxColor()
        Try
            cboGroup.ForeColor = m_FontComboBoxColor
            cboType.ForeColor = m_FontComboBoxColor


        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgComboBoxColor ", ex.Message)
        End Try
    End Sub

    Private Sub SetBgComboBoxColor()
        Try
            Me.cboGroup.BackColor = Me.m_BgComboBoxColor
            Me.cboType.BackColor = Me.m_BgComboBoxColor

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetBgComboBoxColor ", ex.Message)
        End Try
    End Sub
#End Region

#Region " [ Function ] "
    ''' <summary>
    ''' Returns the enum member name for an index, so Gainer_Loser comes back with an underscore
    ''' while the type box uses 'Gainer/Loser'; an index with no member yields its digits as text.
    ''' </summary>
    Private Function GetGraphType(ByVal intIndex As Integer) As String
        Dim strRet As String = ""

        Try

            strRet = CType(intIndex, enumGraphType).ToString

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function GetGraphType", ex.Message)
            MsgBox(ex.Message)

        End Try

        Return strRet
    End Function

    ''' <summary>
    ''' Turns a group index into the text shown in cboGroup: the enum name minus its first
    ''' character, replaced by the configured display name for renamed groups.
    ''' </summary>
    Private Function GetGraphGroup(ByVal intIndex As Integer) As String
        Dim strRet As String = ""

        Try

            strRet = CType(intIndex, enumSymbolGroupType).ToString

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function GetGraphGroup", ex.Message)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning")
        End Try

        ' Drops the leading character of the enum name, e.g. '_SET50' becomes 'SET50'; an index
        ' with no enum member yields its digits, so 42 would become '2'.
        If strRet <> "" Then strRet = strRet.Substring(1, strRet.Length - 1)

        ' The result is put into cboGroup.Text, so these renamed values must match the items
        ' LoadControl added.
        If bIsSupportSETTHSIChangeName AndAlso strRet = "SETTHSI" Then
            strRet = strSETTHSIUseName
        End If
        If strRet = "SETNODW" Then
            strRet = strSetExcludeDW
        ElseIf strRet = "DW" Then
            strRet = strDW
        End If

        Return strRet
    End Function

    ''' <summary>
    ''' Lays the toolbar out left to right, placing each control from the right edge of the one
    ''' before. It runs at load and after every group change, because the symbol box may appear or
    ''' vanish.
    ''' </summary>
    Private Sub SetControl()
        Dim objFont As New Font(cboGroup.Font.Name, cboGroup.Font.Size)
        Dim objFontBold As New Font(cboGroup.Font.Name, cboGroup.Font.Size, FontStyle.Bold)
        Dim intTopControl As Byte = 2

        ' Refreshes gDC so that the text measurement below uses a current Graphics for the picture
        ' box.
        GetDC()
        'lblSector
        lblSector.Left = 0

        cboGroup.Left = lblSector.Width
        cboGroup.Top = intTopControl

        'ComboBox_AutoComplete
        ComboBox_AutoComplete.Left = lblSector.Right + cboGroup.Width
        ComboBox_AutoComplete.Width = 100
        ComboBox_AutoComplete.Top = intTopControl


        'lblType
        If ComboBox_AutoComplete.Visible OrElse Me.SymbolGroupTemp = enumSymbolGroupType._SECTOR OrElse Me.SymbolGroupTemp = enumSymbolGroupType._INDUSTRY Then
            ' lblType follows the symbol box when the box shows or when the pending group needs a
            ' symbol; otherwise it moves up to the group box.
            lblType.Left = ComboBox_AutoComplete.Right + 5
        Else
            lblType.Left = cboGroup.Right + 5
        End If

        'cboType
        cboType.Top = intTopControl
        cboType.Left = lblType.Right
        cboType.Width = 100

        ' The buttons sit one pixel higher than the combos, which all use a top of 2.
        btnSetting.Top = intTopControl - 1
        btnSetting.Left = cboType.Right + 5

        btnGo.Top = intTopControl - 1
        btnGo.Left = btnSetting.Right + 5

        lblMode.Left = btnGo.Right + 5

        'rdoIntraday
        rdoIntraday.Top = intTopControl
        ' The radio buttons start at the same left edge as btnSetting, right after cboType.
        rdoIntraday.Left = cboType.Right + 5

        'rdoPeriod
        rdoPeriod.Top = CInt(intTopControl)
        rdoPeriod.Left = rdoIntraday.Right

        'CtrlPeriod
        CtrlPeriod.Top = CInt(intTopControl)
        CtrlPeriod.Left = rdoPeriod.Right
        ' Sized to fit five 'X' characters in the group box font; both fonts are disposed at the
        ' end.
        CtrlPeriod.Width = CInt(gDC.MeasureString("XXXXX", objFont).Width)
        CtrlPeriod.Enabled = rdoPeriod.Checked
        objFont.Dispose()
        objFontBold.Dispose()
    End Sub

#Region "main"

    ''' <summary>
    ''' Creates oGraph, the web proxy, the message parser and the sector map before anything else,
    ''' so that property setters and handlers can use them.
    ''' </summary>
    Public Sub New()
        ' This call is required by designer.
        InitializeComponent()
        oGraph = New clsGraph()
        ws = New wsRef.Service()
        oMsg = New Message()
        dictSectors = New Dictionary(Of String, Integer)

        ' These mdlMain values set the range that Period and PeriodTemp values must fit when they
        ' are written to CtrlPeriod.
        CtrlPeriod.Minimum = mdlMain.dblPeriodMininum
        CtrlPeriod.Maximum = mdlMain.dblPeriodMaxinum
    End Sub

    ''' <summary>
    ''' One-time start-up called by the host and guarded by Loaded, so repeated calls return at
    ''' once. The host must set the lists, support flags, MainSectorList, colours and request
    ''' settings first, because this routine reads them.
    ''' </summary>
    Public Sub LoadControlReturnAnalysis()
        Try
            If Loaded Then Exit Sub

            Me.PictureBox1.BackColor = oGraph.m_BgColor
            oGraph.Height = Me.Height
            oGraph.Width = Me.Width
            ' LoadControl must run before SetControl and GetWebService, which rely on the filled
            ' group and type boxes.
            LoadControl()
            GetDC()

            initialAutoComplete()
            ' This is the only place the sector text is parsed, so MainSectorList has to be set
            ' before this call.
            Me.InitialSectorList()
            SetPanelLoad()
            SetControl()

            SetBgComboBoxColor()
            SetFontComboBoxColor()
            SetBgToolStripColor()
            SetFontToolStripColor()

            Me.DisplayMode()
            ' Sends the first request with whatever pending group, type, period and symbol were
            ' set; if validation fails, it only focuses a box.
            Me.GetWebService()

            ' Set last, so the setters and handlers fired during start-up do not act as if the
            ' control were loaded.
            Loaded = True

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub wcReturnAnalysis_Load", ex.Message)
        End Try
    End Sub

    Private Sub wcReturnAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills the group box in a fixed order, with optional items controlled by the mdlMain flags
    ''' and SupportSETWB, and fills the type box with four items; CheckCboType adds 'Gainer/Loser'
    ''' later when needed.
    ''' </summary>
    Private Sub LoadControl()
        Try

            cboGroup.Items.Add("SET")
            cboGroup.Items.Add("MAI")
            cboGroup.Items.Add("SET50")
            If mdlMain.bIsSupportSET50FF Then
                cboGroup.Items.Add(mdlMain.strSET50FFUseName)
            End If
            cboGroup.Items.Add("SET100")
            If mdlMain.bIsSupportSET100FF Then
                cboGroup.Items.Add(mdlMain.strSET100FFUseName)
            End If
            cboGroup.Items.Add("sSET")
            cboGroup.Items.Add("SETCLMV")
            cboGroup.Items.Add("SETHD")

            If mdlMain.bIsSupportSETTHSIChangeName Then
                cboGroup.Items.Add(mdlMain.strSETTHSIUseName)
            Else
                cboGroup.Items.Add("SETTHSI")
            End If

            If Me.SupportSETWB = True Then
                cboGroup.Items.Add("SETWB")
            End If


            ' Items built from mdlMain strings must match the Case labels in the group handlers
            ' and the replacements in GetGraphGroup.
            cboGroup.Items.Add(mdlMain.strSetExcludeDW)
            cboGroup.Items.Add("INDUSTRY")
            cboGroup.Items.Add("SECTOR")
            cboGroup.Items.Add("WARRANT")
            cboGroup.Items.Add(mdlMain.strDW)

            If mdlMain.bIsSupportDRGroup = True Then
                cboGroup.Items.Add("DR")
            End If

            ' dr 
            If mdlMain.bIsSupportDRxGroup = True Then
                cboGroup.Items.Add("DRx")

            End If

            cboGroup.Items.Add("ETF")
            cboGroup.Items.Add("L&I ETF")

            cboType.Items.Add("Gainer")
            cboType.Items.Add("Loser")
            cboType.Items.Add("Volume")
            cboType.Items.Add("Value")

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub LoadControl", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' E.g. page 2 of 3 shows 'Page : 2 / 3'.
    ''' </summary>
    Private Sub LoadPage()
        lblPage.Text = "Page : " & CurPage & " / " & PageNo
    End Sub

    ''' <summary>
    ''' Puts the loading panel's bottom edge at mid-height and centres it horizontally; e.g. a
    ''' 400-high, 800-wide control and a 60 by 200 panel give Top 140 and Left 300.
    ''' </summary>
    Private Sub SetPanelLoad()
        panelLoad.Top = CInt(Me.Height / 2 - panelLoad.Height)
        panelLoad.Left = CInt(Me.Width / 2 - (panelLoad.Width / 2))
    End Sub

    ''' <summary>
    ''' Empties the series list and its name dictionary together, keeping them in step, then
    ''' repaints the empty chart.
    ''' </summary>
    Private Sub ClearData()
        oGraph.ListSeries.Clear()
        oGraph.dictListSeries.Clear()

        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Disposing first keeps a single Graphics alive for the handle.
    ''' </summary>
    Private Sub GetDC()
        If gDC IsNot Nothing Then gDC.Dispose()
        gDC = Graphics.FromHwnd(PictureBox1.Handle)
    End Sub

    ''' <summary>
    ''' Splits MainSectorList on '|' and then on ';', e.g. 'A;5|B;7' gives A→5 and B→7. Empty
    ''' entries and empty names are skipped, and the first entry for a name wins.
    ''' </summary>
    Private Sub InitialSectorList()
        Try
            If MainSectorList Is Nothing Then Exit Sub
            Dim strTmps() As String = Split(MainSectorList.ToString, "|")
            ' The Byte counter caps the loop at 256 entries; a longer list overflows it and the
            ' Catch reports the error.
            Dim intLoop As Byte, strArrSector() As String
            For intLoop = 0 To strTmps.Length - 1
                If strTmps(intLoop) = "" Then Continue For
                strArrSector = Split(strTmps(intLoop), ";")
                ' An entry without a ';index' part throws on strArrSector(1), which ends the parse
                ' with the earlier entries kept.
                If strArrSector(0) = "" Then Continue For
                If Not dictSectors.ContainsKey(strArrSector(0)) Then
                    dictSectors.Add(strArrSector(0), CInt(strArrSector(1)))
                End If
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub InitialSectorList ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For INDUSTRY or SECTOR, loads that list into the symbol box; in every case the box is then
    ''' refilled from AutoCompleteSymbolList.
    ''' </summary>
    Private Sub GetInitialValue()
        Select Case cboGroup.SelectedItem
            Case "INDUSTRY"
                Me.AutoCompleteSymbolList = Me.m_IndustryList
            Case "SECTOR"
                Me.AutoCompleteSymbolList = m_SectorList
        End Select

        initialAutoComplete()
    End Sub

    ''' <summary>
    ''' Commits the pending selections and, when they are complete, clears the chart and starts an
    ''' asynchronous request; ws_ReturnValueCompleted rebuilds the chart.
    ''' </summary>
    Private Sub GetWebService()
        Dim strPara As String = ""
        Try
            ' Ignores Go and the settings dialog while a reply is outstanding.
            If FlagGetWS = False Then Exit Sub

            ' Commits the pending values; GraphType is taken from cboType's current text.
            Me.SymbolGroup = SymbolGroupTemp
            Me.GetEnumGraphType(cboType.Text)
            Me.Period = PeriodTemp

            Me.Symbol = Me.SymbolTemp


            ' Puts the committed values back into the boxes from their Tags, so the toolbar shows
            ' what is being requested.
            If Not cboType.Tag Is Nothing Then cboType.Text = GetGraphType(CInt(cboType.Tag))
            If Not cboGroup.Tag Is Nothing Then cboGroup.Text = GetGraphGroup(CInt(cboGroup.Tag))
            GetInitialValue()
            If Not ComboBox_AutoComplete.Tag Is Nothing Then ComboBox_AutoComplete.Text = Me.Symbol

            ' A group of 0 (the enum default) means none is chosen; INDUSTRY and SECTOR also need
            ' a symbol, and other groups need a non-zero type Tag. Each early exit focuses the
            ' missing box and leaves FlagGetWS True.
            If Me.SymbolGroup = Nothing Then
                cboGroup.Focus()
                Exit Sub
            ElseIf Me.SymbolGroup = enumSymbolGroupType._INDUSTRY OrElse Me.SymbolGroup = enumSymbolGroupType._SECTOR Then
                If Me.Symbol = "" Then
                    ComboBox_AutoComplete.Focus()
                    Exit Sub
                End If
            Else
                If cboType.Tag = 0 Then
                    cboType.Focus()
                    Exit Sub
                End If
            End If
            ' Clears the old series first, so an empty or failed reply leaves an empty chart.
            Me.ClearData()
            ' Parameters joined with '|': graph type, period, symbol, group and mode as numbers,
            ' then the start and end dates. E.g. period 5, no symbol and no dates give
            ' 'g|5||s|m||', where g, s and m are the enum numbers.
            strPara = CInt(GraphType) & "|" & Period & "|" & Symbol & "|" & CInt(SymbolGroup) & "|" & CInt(Mode) & "|" & CheckConvertBuddistDate(StartDate) & "|" & CheckConvertBuddistDate(EndDate)
            ' '055' is passed as given, together with the key and the parameters.
            ws.ReturnValueAsync(m_KeyAuth, "055", strPara)
            RaiseEvent SendErrorMsg("GetWebService", " : 055 : " & strPara)
            RaiseEvent StartGetWs("", "SET")
            ' Disables the toolbar and shows the loading panel until the completion handler
            ' reverses both.
            Panel1.Enabled = False
            panelLoad.Visible = True
            FlagGetWS = False

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetWebService", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Trims the date and, for Buddhist-era input, takes 543 from the first '/'-separated segment
    ''' when it is above 2500, keeping the segment order. E.g. '2566/01/15' becomes '2023/01/15',
    ''' while '15/01/2566' stays as it is. Nothing becomes an empty string, and on an error the
    ''' trimmed text is returned.
    ''' </summary>
    Public Function CheckConvertBuddistDate(ByVal strRet As String) As String
        Try
            If strRet Is Nothing Then
                strRet = ""
            End If
            strRet = strRet.Trim
            If bIsBuddhist AndAlso strRet <> "" Then
                Dim strDateNew As String = "", strMonthNew As String = "", strYearNew As String = ""

                Dim arrString As String() = Nothing
                ' The input needs at least three '/'-separated parts; fewer throws, and the
                ' trimmed input is returned.
                arrString = strRet.Split("/")
                strYearNew = arrString(2)
                strMonthNew = arrString(1)
                strDateNew = arrString(0)
                If CInt(strDateNew) > 2500 Then
                    strDateNew = CInt(arrString(0)) - 543
                End If

                strRet = strDateNew & "/" & strMonthNew & "/" & strYearNew
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function CheckConvertBuddistDate", ex.Message)
        End Try
        Return strRet
    End Function

    ''' <summary>
    ''' Parses the reply into series, computes paging and repaints. The outer Finally always
    ''' re-enables the toolbar, hides the loading panel, clears the request flag and raises
    ''' LoadComplete, even after an early exit or a parse error.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Try

            Try
                Dim strArr() As String
                Dim strValue As String = e.Result
                Dim strArrRows() As String
                Dim row As Integer

                ' An empty reply, or one containing 'WS_ERROR', sets both page counters to 0; the
                ' Finally still runs.
                If strValue = "" OrElse InStr(strValue, "WS_ERROR") > 0 Then
                    Me.PageNo = 0
                    Me.CurPage = 0
                    Exit Sub
                End If

                ' Rows are split on ';' and fields on ','. Each row needs four fields: encoded
                ' name, value, base price and board lot.
                strArrRows = strValue.Split(";")

                ' Drawing and sorting read the graph type from oGraph, so it is set before the
                ' series are added.
                oGraph.m_GraphType = GraphType

                If strArrRows.Length > 0 Then
                    For row = 0 To strArrRows.Length - 1
                        strArr = Split(strArrRows(row), ",")
                        ' Rows with an empty first field, such as the one after a trailing ';',
                        ' are skipped.
                        If strArr(0) <> "" Then
                            oSeries = New clsSeries

                            oSeries.Name = CType(oEncryptDecrypt.Decode(strArr(0)), String)

                            ' Value rows are multiplied by 1000, e.g. '1.5' becomes 1500; the
                            ' other types use the number as given.
                            If GraphType = enumGraphType.Value Then
                                oSeries.Value = CDbl(strArr(1)) * 1000
                            Else
                                oSeries.Value = CDbl(strArr(1))
                            End If

                            ' For sector rows, ExcPrice is the base that SI messages later use to
                            ' compute the percentage change.
                            oSeries.ExcPrice = CDbl(strArr(2))

                            oSeries.BoardLot = CInt(strArr(3))

                            oGraph.ListSeries.Add(oSeries)
                            ' Every row is added to the list, but the dictionary keeps only the
                            ' first series for each name.
                            If Not oGraph.dictListSeries.ContainsKey(oSeries.Name) Then
                                oGraph.dictListSeries.Add(oSeries.Name, oSeries)
                            End If
                            oSeries = Nothing
                        End If
                    Next
                End If

                ' Same 600-pixel rule as the resize handler and DataIn.
                If Me.Width < 600 Then
                    perPage = 5
                Else
                    perPage = 10
                End If

                ' E.g. 23 rows at 10 per page give Ceiling(2.3) = 3 pages; zero rows give 0.
                Me.PageNo = CInt(Math.Ceiling(CDbl(oGraph.ListSeries.Count) / perPage))

                ' Always starts on page 1 after a reply, even when PageNo is 0.
                Me.CurPage = 1

                If (Loaded) Then PictureBox1.Refresh()

            Catch ex As Exception
                RaiseEvent SendErrorMsg("Sub ws_ReturnValueCompleted", ex.Message)
            End Try

        Finally
            ' Runs on every path and opens GetWebService and DataIn again.
            FlagGetWS = True
            Panel1.Enabled = True
            RaiseEvent LoadComplete("", "SET")
            panelLoad.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Raises Activated for a click on any toolbar control.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Click, btnFirst.Click, btnPrev.Click, btnNext.Click, btnLast.Click, Panel1.Click, lblType.Click, lblSector.Click, rdoPeriod.Click, rdoIntraday.Click, cboType.Click, CtrlPeriod.Click, ComboBox_AutoComplete.Click, lblPage.Click, cboGroup.Click
        RaiseEvent Activated()
    End Sub

    ''' <summary>
    ''' Looks for the series under a double-click among the current page only, testing the bar
    ''' rectangle and then the name rectangle, and raises DoubleClickGraph with the name of the
    ''' first hit.
    ''' </summary>
    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        Try

            Dim xClick As Single = e.X
            Dim yClick As Single = e.Y

            Dim intIndex As Integer, intStartIndex As Integer, intEndIndex As Integer
            For Each oSeries As clsSeries In oGraph.ListSeries
                ' The 1-based position in the list, compared below with the page's index range.
                intIndex = oGraph.ListSeries.IndexOf(oSeries) + 1
                If CurPage = 1 Then
                    intStartIndex = 1
                Else
                    ' First 1-based index on the page; e.g. page 3 at 10 per page covers 21 to 30.
                    ' The formula also gives 1 for page 1.
                    intStartIndex = perPage * CurPage - (perPage - 1)
                End If
                intEndIndex = perPage * CurPage


                ' The rectangles are the Left, Top, Width and Height fields and their Name*
                ' counterparts on each series, read here as stored.
                If intIndex >= intStartIndex AndAlso intIndex <= intEndIndex AndAlso xClick >= oSeries.Left AndAlso xClick <= oSeries.Left + oSeries.Width AndAlso yClick >= oSeries.Top AndAlso yClick <= oSeries.Top + oSeries.Height Then
                    RaiseEvent DoubleClickGraph(oSeries.Name)
                    Exit For
                ElseIf intIndex >= intStartIndex AndAlso intIndex <= intEndIndex AndAlso xClick >= oSeries.NameLeft AndAlso xClick <= oSeries.NameLeft + oSeries.NameWidth AndAlso yClick >= oSeries.NameTop AndAlso yClick <= oSeries.NameTop + oSeries.NameHeight Then
                    RaiseEvent DoubleClickGraph(oSeries.Name)
                    Exit For
                End If
            Next

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseDoubleClick ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same hit test as the double-click handler, but it raises OpenWith instead, after raising
    ''' Activated first.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try

            Dim xClick As Single = e.X
            Dim yClick As Single = e.Y

            RaiseEvent Activated()

            Dim intIndex As Integer, intStartIndex As Integer, intEndIndex As Integer
            For Each oSeries As clsSeries In oGraph.ListSeries
                intIndex = oGraph.ListSeries.IndexOf(oSeries) + 1
                If CurPage = 1 Then
                    intStartIndex = 1
                Else
                    intStartIndex = perPage * CurPage - (perPage - 1)
                End If
                intEndIndex = perPage * CurPage


                If intIndex >= intStartIndex AndAlso intIndex <= intEndIndex AndAlso xClick >= oSeries.Left AndAlso xClick <= oSeries.Left + oSeries.Width AndAlso yClick >= oSeries.Top AndAlso yClick <= oSeries.Top + oSeries.Height Then
                    RaiseEvent OpenWith(oSeries.Name)
                    Exit For
                ElseIf intIndex >= intStartIndex AndAlso intIndex <= intEndIndex AndAlso xClick >= oSeries.NameLeft AndAlso xClick <= oSeries.NameLeft + oSeries.NameWidth AndAlso yClick >= oSeries.NameTop AndAlso yClick <= oSeries.NameTop + oSeries.NameHeight Then
                    RaiseEvent OpenWith(oSeries.Name)
                    Exit For
                Else
                    ' Each series tested before a hit raises OpenWith with an empty name, so a
                    ' listener can receive several empty notifications before one with a name, or
                    ' only empty ones on a miss.
                    RaiseEvent OpenWith("")
                End If
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub PictureBox1_MouseDown ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' oGraph does all the drawing; exceptions during paint are discarded without a report.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            oGraph.DrawGraph(e.Graphics)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' After load, resizes the graph to the control, recomputes the per-page count and page total,
    ''' pulls CurPage back inside the new total, recentres the loading panel and repaints.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            If Loaded Then
                oGraph.Width = Me.Width
                oGraph.Height = Me.Height

                If Me.Width < 600 Then
                    perPage = 5
                Else
                    perPage = 10
                End If

                Me.PageNo = CInt(Math.Ceiling(CDbl(oGraph.ListSeries.Count) / perPage))

                ' E.g. with 12 series, going from 10 to 5 per page raises PageNo to 3 and leaves
                ' CurPage alone; going back to 10 drops PageNo to 2, and a CurPage of 3 becomes 2.
                If CurPage > PageNo Then CurPage = PageNo

                SetPanelLoad()
                Me.PictureBox1.Refresh()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both the dropdown items and the autocomplete source from AutoCompleteSymbolList; a
    ''' Nothing list leaves the box empty.
    ''' </summary>
    Private Sub initialAutoComplete()
        Try
            Me.ComboBox_AutoComplete.Items.Clear()
            ComboBox_AutoComplete.AutoCompleteCustomSource.Clear()

            If AutoCompleteSymbolList IsNot Nothing Then
                ComboBox_AutoComplete.Items.AddRange(Me.AutoCompleteSymbolList.ToArray)
                ComboBox_AutoComplete.AutoCompleteCustomSource.AddRange(Me.AutoCompleteSymbolList.ToArray)
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub initialAutoComplete", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opening the list lets later selections count again, lifting a wheel block.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.DropDown

        FlagMouseWheel = False
    End Sub

    ''' <summary>
    ''' Enter commits the typed text to SymbolTemp unless a list selection has just committed it;
    ''' the flag is cleared on every key.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox_AutoComplete.KeyDown

        Try

            If e.KeyCode = Keys.Enter AndAlso FlagKeyDown = False Then
                Me.SymbolTemp = ComboBox_AutoComplete.Text
            End If

            FlagKeyDown = False
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyDown", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A carriage return also commits the text, whatever the flag.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox_AutoComplete.KeyPress
        Try

            If Asc(e.KeyChar) = 13 Then
                Me.SymbolTemp = ComboBox_AutoComplete.Text
                FlagKeyDown = False
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ComboBox_AutoComplete_KeyPress", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ignored while the wheel scrolls the closed box. Otherwise it commits the selection,
    ''' re-checks the type box and marks the next Enter as handled; a cleared selection gives
    ''' SymbolTemp Nothing.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_AutoComplete.SelectedValueChanged
        If FlagMouseWheel = True Then Exit Sub
        Me.SymbolTemp = CType(ComboBox_AutoComplete.SelectedItem, String)
        Me.CheckCboType()
        FlagKeyDown = True
    End Sub

    ''' <summary>
    ''' Choosing 'ALL SECTOR' in the SECTOR group forces the combined 'Gainer/Loser' type and locks
    ''' the type box. Any other choice removes that item and restores the type from cboType.Tag, or
    ''' 'Gainer' when the Tag is empty or was Gainer_Loser.
    ''' </summary>
    Private Sub CheckCboType()
        Try

            ' The symbol comparison ignores case; a Nothing SymbolTemp throws here, and the Catch
            ' reports it.
            If cboGroup.SelectedItem = "SECTOR" AndAlso Me.SymbolTemp.ToUpper = "ALL SECTOR" Then
                If Not cboType.Items.Contains("Gainer/Loser") Then
                    cboType.Items.Add("Gainer/Loser")
                End If

                cboType.SelectedItem = "Gainer/Loser"
                cboType.Enabled = False
            Else
                cboType.Items.Remove("Gainer/Loser")
                cboType.Enabled = True
                ' Tag.ToString gives the enum name, so the check compares against Gainer_Loser and
                ' not against the box text.
                If cboType.Tag IsNot Nothing AndAlso cboType.Tag.ToString <> "Gainer_Loser" Then
                    cboType.Text = GetGraphType(CInt(cboType.Tag))
                Else
                    cboType.Text = "Gainer"
                End If
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub CheckCboType ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A wheel turn over a closed box sets the block; one over an open list clears it.
    ''' </summary>
    Private Sub ComboBox_AutoComplete_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_AutoComplete.MouseWheel
        If ComboBox_AutoComplete.DroppedDown Then
            FlagMouseWheel = False
        Else
            FlagMouseWheel = True
        End If
    End Sub

    Private Sub cboType_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.DropDown
        FlagMouseWheel_cboType = False
    End Sub

    ''' <summary>
    ''' Maps the type box text to GraphType. The strType argument is not read, and text matching no
    ''' case leaves GraphType unchanged.
    ''' </summary>
    Private Sub GetEnumGraphType(ByVal strType As String)
        Try

            Select Case cboType.Text

                Case "Gainer"
                    Me.GraphType = enumGraphType.Gainer
                Case "Loser"
                    Me.GraphType = enumGraphType.Loser
                Case "Volume"
                    Me.GraphType = enumGraphType.Volume
                Case "Gainer/Loser"
                    Me.GraphType = enumGraphType.Gainer_Loser
                Case "Value"
                    Me.GraphType = enumGraphType.Value

            End Select

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub GetEnumGraphType ", ex.Message)
        End Try
    End Sub

    Private Sub cboType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboType.KeyDown

        Try

            FlagKeyDown_cboType = False

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboType_KeyDown", ex.Message)
        End Try
    End Sub

    Private Sub cboType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboType.KeyPress
        Try

            If Asc(e.KeyChar) = 13 Then
                FlagKeyDown_cboType = False
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboType_KeyPress", ex.Message)
        End Try
    End Sub

    Private Sub cboType_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboType.MouseWheel
        If cboType.DroppedDown Then
            FlagMouseWheel_cboType = False
        Else
            FlagMouseWheel_cboType = True
        End If
    End Sub

    ''' <summary>
    ''' Only the wheel flag decides whether this handler does anything; GetEnumGraphType commits the
    ''' type later from the box text.
    ''' </summary>
    Private Sub cboType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.SelectedValueChanged
        If FlagMouseWheel_cboType = True Then Exit Sub
        FlagKeyDown_cboType = False
    End Sub

    Private Sub cboGroup_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.DropDown
        FlagMouseWheel_cboGroup = False
    End Sub

    ''' <summary>
    ''' On Enter, maps the selected group text to the pending group with the same table as
    ''' cboGroup_SelectedValueChanged; with nothing selected, SelectedItem.ToString throws and the
    ''' Catch reports it.
    ''' </summary>
    Private Sub cboGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboGroup.KeyDown
        Try

            If e.KeyCode = Keys.Enter AndAlso FlagKeyDown_cboGroup = False Then

                ' Labels are compared with the upper-cased selection. strSetExcludeDW is
                ' upper-cased too, but the SETTHSI, SET50FF, SET100FF and DW names are used as
                ' stored, so they match only if they are already upper-case.
                Select Case cboGroup.SelectedItem.ToString.ToUpper

                    Case "SET"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET
                    Case mdlMain.strSetExcludeDW.ToUpper()
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETNODW
                    Case "SSET"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SSET

                    Case "SETCLMV"

                        Me.SymbolGroupTemp = enumSymbolGroupType._SETCLMV

                    Case "SETTHSI" _
                     , mdlMain.strSETTHSIUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETTHSI

                    Case mdlMain.strSET50FFUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET50FF

                    Case mdlMain.strSET100FFUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET100FF

                    ' Choosing INDUSTRY or SECTOR clears both symbols, loads the matching list and
                    ' selects its first entry; an empty list makes the SelectedIndex = 0
                    ' assignment throw.
                    Case "INDUSTRY"
                        Me.Symbol = ""
                        SymbolTemp = ""
                        Me.AutoCompleteSymbolList = Me.m_IndustryList
                        Me.SymbolGroupTemp = enumSymbolGroupType._INDUSTRY
                        Me.ComboBox_AutoComplete.SelectedIndex = 0
                    Case "SECTOR"
                        Me.Symbol = ""
                        SymbolTemp = ""
                        Me.AutoCompleteSymbolList = m_SectorList
                        Me.SymbolGroupTemp = enumSymbolGroupType._SECTOR
                        Me.ComboBox_AutoComplete.SelectedIndex = 0
                    Case "SET50"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET50
                    Case "SET100"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET100
                    Case "WARRANT"
                        Me.SymbolGroupTemp = enumSymbolGroupType._WARRANT
                    Case mdlMain.strDW
                        Me.SymbolGroupTemp = enumSymbolGroupType._DW
                    Case "MAI"
                        Me.SymbolGroupTemp = enumSymbolGroupType._MAI
                    Case "SETHD"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETHD
                    Case "SETWB"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETWB
                    Case "DR"
                        Me.SymbolGroupTemp = enumSymbolGroupType._DR
                    Case "DRX"
                        Me.SymbolGroupTemp = enumSymbolGroupType._DRx
                    Case "ETF"
                        Me.SymbolGroupTemp = enumSymbolGroupType._ETF
                    Case "L&I ETF"
                        Me.SymbolGroupTemp = enumSymbolGroupType._LI_ETF
                End Select

            End If

            FlagKeyDown_cboGroup = False

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub cboGroup_KeyDown", ex.Message)
        End Try
    End Sub

    Private Sub cboGroup_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboGroup.MouseWheel
        If cboGroup.DroppedDown Then
            FlagMouseWheel_cboGroup = False
        Else
            FlagMouseWheel_cboGroup = True
        End If
    End Sub

    ''' <summary>
    ''' After load and outside wheel scrolling, maps the text to the pending group and re-checks the
    ''' type box. In all cases it then shows the symbol box only for INDUSTRY or SECTOR and lays out
    ''' the toolbar again.
    ''' </summary>
    Private Sub cboGroup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedValueChanged


        If Loaded Then
            If FlagMouseWheel_cboGroup = False Then
                Select Case cboGroup.SelectedItem.ToString.ToUpper

                    Case "SET"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET
                    Case mdlMain.strSetExcludeDW.ToUpper()
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETNODW

                    Case "SSET"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SSET

                    Case "SETCLMV"

                        Me.SymbolGroupTemp = enumSymbolGroupType._SETCLMV
                    Case "SETTHSI" _
                        , mdlMain.strSETTHSIUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETTHSI
                    Case mdlMain.strSET50FFUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET50FF
                    Case mdlMain.strSET100FFUseName
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET100FF

                    Case "INDUSTRY"
                        Me.Symbol = ""
                        SymbolTemp = ""
                        Me.AutoCompleteSymbolList = Me.m_IndustryList
                        Me.SymbolGroupTemp = enumSymbolGroupType._INDUSTRY
                        Me.ComboBox_AutoComplete.SelectedIndex = 0
                    Case "SECTOR"
                        Me.Symbol = ""
                        SymbolTemp = ""
                        Me.AutoCompleteSymbolList = m_SectorList
                        Me.SymbolGroupTemp = enumSymbolGroupType._SECTOR
                        Me.ComboBox_AutoComplete.SelectedIndex = 0
                    Case "SET50"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET50
                    Case "SET100"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SET100
                    Case "WARRANT"
                        Me.SymbolGroupTemp = enumSymbolGroupType._WARRANT
                    Case mdlMain.strDW
                        Me.SymbolGroupTemp = enumSymbolGroupType._DW
                    Case "MAI"
                        Me.SymbolGroupTemp = enumSymbolGroupType._MAI
                    Case "SETHD"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETHD
                    Case "SETWB"
                        Me.SymbolGroupTemp = enumSymbolGroupType._SETWB
                    Case "DR"
                        Me.SymbolGroupTemp = enumSymbolGroupType._DR
                    Case "DRX"
                        Me.SymbolGroupTemp = enumSymbolGroupType._DRx
                    Case "ETF"
                        Me.SymbolGroupTemp = enumSymbolGroupType._ETF
                    Case "L&I ETF"
                        Me.SymbolGroupTemp = enumSymbolGroupType._LI_ETF
                End Select
            End If

            FlagKeyDown_cboGroup = False
            CheckCboType()

        End If
        ' Runs before load as well, so the symbol box visibility follows the pending group set by
        ' the host.
        If SymbolGroupTemp = enumSymbolGroupType._SECTOR OrElse SymbolGroupTemp = enumSymbolGroupType._INDUSTRY Then
            ComboBox_AutoComplete.Visible = True
        Else
            ComboBox_AutoComplete.Visible = False
        End If
        SetControl()
    End Sub

    ''' <summary>
    ''' Enter commits the period box value and ends any wheel block.
    ''' </summary>
    Private Sub CtrlPeriod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CtrlPeriod.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.PeriodTemp = CInt(CtrlPeriod.Value)
            FlagMouseWheel_Period = False
        End If
    End Sub

    Private Sub CtrlPeriod_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CtrlPeriod.MouseDown

        FlagMouseWheel_Period = False
    End Sub

    ''' <summary>
    ''' Wheel changes do not reach PeriodTemp until the next mouse press or Enter.
    ''' </summary>
    Private Sub CtrlPeriod_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CtrlPeriod.MouseWheel
        FlagMouseWheel_Period = True
    End Sub

    Private Sub CtrlPeriod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtrlPeriod.ValueChanged
        If FlagMouseWheel_Period = True Then Exit Sub
        Me.PeriodTemp = CInt(CtrlPeriod.Value)
    End Sub

    ''' <summary>
    ''' Creates a series for a symbol new to the chart from an LE message and adds it to the list
    ''' and dictionary. It returns False when the value does not fit the graph type or the message
    ''' cannot be read.
    ''' </summary>
    Private Function AddNewSeries(ByVal oMsg As TorneRel.Libraries.BroadcastMsg.Message, ByVal strSymbol As String) As Boolean

        Try
            oSeries = New clsSeries
            oSeries.Name = strSymbol

            ' The price is rounded to two decimals by formatting and parsing back, e.g. 12.3456
            ' becomes 12.35.
            Dim dblExcPrice As Double = CDbl(CDbl(oMsg.GetValue(Message.SET_LE.LE_DEF)).ToString("#,##0.00"))
            ' The board lot is read from the fifth-from-last field, and ChkVal turns an empty or
            ' non-numeric field into 0.
            oSeries.BoardLot = CInt(ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 5)))


            ' Gainer keeps only positive changes and Loser only negative ones; e.g. a change of
            ' 0.00 is rejected for both, which leaves the symbol off the chart.
            If (GraphType = enumGraphType.Gainer OrElse GraphType = enumGraphType.Loser) Then
                Dim sglVal As Double
                sglVal = CDbl(oMsg.GetValue(Message.SET_LE.LE_CHG))
                oSeries.Value = CDbl(sglVal.ToString("#,##0.00"))
                If GraphType = enumGraphType.Gainer Then

                    If oSeries.Value <= 0 Then
                        oSeries = Nothing
                        Return False
                    End If

                Else

                    If oSeries.Value >= 0 Then
                        oSeries = Nothing
                        Return False
                    End If

                End If
                oSeries.ExcPrice = dblExcPrice
            Else

                ' For Volume and Value, ExcPrice is then overwritten with the computed value.
                Dim intValue As Integer = 0
                intValue = CInt(oMsg.GetValue(Message.SET_LE.LE_ACCVOL))
                If oGraph.m_GraphType = enumGraphType.Volume Then

                    oSeries.Value = intValue
                ElseIf oGraph.m_GraphType = enumGraphType.Value Then

                    ' Value adds price times volume times board lot, e.g. 10 × 2000 × 100 =
                    ' 2,000,000.
                    oSeries.Value = oSeries.Value + (dblExcPrice * intValue * oSeries.BoardLot)
                End If
                oSeries.ExcPrice = oSeries.Value
            End If

            oGraph.ListSeries.Add(oSeries)
            If Not oGraph.dictListSeries.ContainsKey(oSeries.Name) Then
                oGraph.dictListSeries.Add(oSeries.Name, oSeries)
            End If
            oSeries = Nothing

            ' Makes the first added series visible when the chart had no page.
            If Me.CurPage = 0 Then
                CurPage = 1
            End If

            Return True

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function AddNewSeries ", ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Updates the series DataIn placed in oSeries from an LE message. Gainer and Loser replace the
    ''' change and drop the series once it no longer fits; Volume and Value add to the stored value.
    ''' </summary>
    Private Sub UpdateSeries(ByVal oMsg As Message)
        Dim intValue As Integer, dblExcPrice As Double, sglVal As Double
        ' strType starts as '1' through implicit conversion and is replaced before use.
        Dim strType As String = 1
        Try

            If oGraph.m_GraphType = enumGraphType.Gainer Then
                dblExcPrice = CDbl(CDbl(oMsg.GetValue(Message.SET_LE.LE_DEF)).ToString("#,##0.00"))
                sglVal = CDbl(oMsg.GetValue(Message.SET_LE.LE_CHG))
                oSeries.Value = CDbl(sglVal.ToString("#,##0.00"))
                ' A gainer whose change falls to zero or below leaves both the list and the
                ' dictionary; DataIn then recomputes the page count.
                If oSeries.Value <= 0 Then
                    oGraph.ListSeries.Remove(oSeries)
                    If oGraph.dictListSeries.ContainsKey(oSeries.Name) Then
                        oGraph.dictListSeries.Remove(oSeries.Name)
                    End If
                    oSeries = Nothing

                    Exit Sub
                End If


            ElseIf oGraph.m_GraphType = enumGraphType.Loser Then
                dblExcPrice = CDbl(CDbl(oMsg.GetValue(Message.SET_LE.LE_DEF)).ToString("#,##0.00"))
                sglVal = CDbl(oMsg.GetValue(Message.SET_LE.LE_CHG))
                oSeries.Value = CDbl(sglVal.ToString("#,##0.00"))

                If oSeries.Value >= 0 Then
                    oGraph.ListSeries.Remove(oSeries)
                    If oGraph.dictListSeries.ContainsKey(oSeries.Name) Then
                        oGraph.dictListSeries.Remove(oSeries.Name)
                    End If
                    oSeries = Nothing

                    Exit Sub
                End If

            ElseIf oGraph.m_GraphType = enumGraphType.Volume Then
                intValue = CInt(oMsg.GetValue(Message.SET_LE.LE_ACCVOL))
                ' Adds the message's accumulated volume to the stored value instead of replacing
                ' it.
                oSeries.Value = oSeries.Value + intValue

            ElseIf oGraph.m_GraphType = enumGraphType.Value Then
                intValue = CInt(oMsg.GetValue(Message.SET_LE.LE_ACCVOL))
                dblExcPrice = CDbl(oMsg.GetValue(Message.SET_LE.LE_DEF))
                ' Unlike in AddNewSeries, this board lot field does not pass through ChkVal; a
                ' non-numeric value throws, and the series keeps its old value.
                strType = oMsg.GetValue(oMsg.GetFieldCount - 5)
                oSeries.Value = oSeries.Value + (dblExcPrice * intValue * CDbl(strType))
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function UpdateSeries ", ex.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Entry point for live broadcast messages. LE messages add, update or drop one series
    ''' according to the committed group, type, period and mode. SI messages recompute the sector
    ''' percentages for the Gainer_Loser type. Any change is followed by repaging, sorting and a
    ''' repaint.
    ''' </summary>
    Public Sub DataIn(ByVal data As String)
        Dim blnUpdated As Boolean
        Dim intVolume As Integer
        Dim dblValue As Double
        Dim dblExcPrice As Double
        Dim strType As String = "", strSymbol As String = ""
        Dim strType2 As String = 1

        Try

            ' Messages that arrive while a request is outstanding are dropped, so they cannot mix
            ' into a list that is about to be replaced.
            If FlagGetWS = False Then Exit Sub
            If data = "" Then
                Exit Sub
            End If

            oMsg.DataInMsg(data)

            ' Keeps oGraph's type in step with the committed one, because UpdateSeries and
            ' SortListSeries read it there.
            oGraph.m_GraphType = GraphType

            Select Case oMsg.MsgType.ToString.ToUpper
                Case "LE"

                    strSymbol = oMsg.GetValue(Message.SET_LE.LE_SYML)

                    ' Between mode shows a fixed date range, so live LE messages are ignored.
                    If Me.Mode = enumMode.Between Then
                        Exit Sub
                    ElseIf GraphType = enumGraphType.Volume OrElse GraphType = enumGraphType.Value OrElse GraphType <> enumGraphType.Gainer_Loser AndAlso Period = 1 Then
                        ' This branch is reached for Volume and Value in any period, and for
                        ' Gainer or Loser only when Period is 1, since AndAlso binds tighter than
                        ' OrElse. The symbol is added or updated only if it belongs to the
                        ' committed group.
                        Select Case Me.SymbolGroup

                            Case enumSymbolGroupType._SET
                                ' An existing series is updated in place; an unknown one goes
                                ' through AddNewSeries, whose result decides whether a repaint
                                ' follows.
                                If SymbolSETList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If
                                End If

                            Case enumSymbolGroupType._SET50

                                If SymbolSET50List.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If
                                End If

                            Case enumSymbolGroupType._SETHD

                                If Not Me.SymbolSETHDList Is Nothing AndAlso Me.SymbolSETHDList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._DR
                                If Not Me.SymbolDRList Is Nothing AndAlso Me.SymbolDRList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._LI_ETF
                                If Not Me.SymbolLI_ETFList Is Nothing AndAlso Me.SymbolLI_ETFList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._ETF
                                If Not Me.SymbolETFList Is Nothing AndAlso Me.SymbolETFList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SSET

                                If Not Me.SymbolsSETList Is Nothing AndAlso Me.SymbolsSETList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SETCLMV

                                If Not Me.SymbolSETCLMVList Is Nothing AndAlso Me.SymbolSETCLMVList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SETWB

                                If Not Me.SymbolSETWBList Is Nothing AndAlso Me.SymbolSETWBList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SETTHSI

                                If Not Me.SymbolSETTHSIList Is Nothing AndAlso Me.SymbolSETTHSIList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SET50FF

                                If Not Me.SymbolSET50FFList Is Nothing AndAlso Me.SymbolSET50FFList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If
                            Case enumSymbolGroupType._SET100FF

                                If Not Me.SymbolSET100FFList Is Nothing AndAlso Me.SymbolSET100FFList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SET100

                                If SymbolSET100List.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If
                                End If

                            Case enumSymbolGroupType._MAI

                                If SymbolMAIList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._WARRANT
                                If SymbolWARRANTList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If


                                End If

                            Case enumSymbolGroupType._INDUSTRY
                                ' INDUSTRY compares the sixth-from-last message field with the
                                ' committed symbol, and SECTOR below compares the last field; an
                                ' empty field never matches.
                                Dim strIndustry As String = oMsg.GetValue(oMsg.GetFieldCount - 6)
                                If strIndustry = m_Symbol AndAlso strIndustry <> "" Then

                                    oSeries = oGraph.GetSeries(strSymbol)
                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SECTOR
                                Dim strSector As String = oMsg.GetValue(oMsg.GetFieldCount - 1)
                                If strSector = m_Symbol AndAlso strSector <> "" Then

                                    oSeries = oGraph.GetSeries(strSymbol)
                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If

                                End If

                            Case enumSymbolGroupType._SETNODW
                                ' SETNODW takes SET members that are not in the DW list; the DW
                                ' case takes members of both lists.
                                If SymbolSETList.Contains(strSymbol) AndAlso Not SymbolDWList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If


                                End If
                            Case enumSymbolGroupType._DW
                                If SymbolSETList.Contains(strSymbol) AndAlso SymbolDWList.Contains(strSymbol) Then

                                    oSeries = oGraph.GetSeries(strSymbol)

                                    If oSeries Is Nothing Then
                                        blnUpdated = AddNewSeries(oMsg, strSymbol)
                                    Else
                                        UpdateSeries(oMsg)
                                        blnUpdated = True
                                    End If


                                End If
                            ' DRx, and any group without a case, end the call with no update.
                            Case enumSymbolGroupType._DRx
                                Exit Sub
                            Case Else
                                Exit Sub
                        End Select
                    Else
                        ' Other combinations act only on series already in the chart; unknown or
                        ' empty symbols are dropped.
                        If strSymbol = "" Then Exit Sub

                        oSeries = oGraph.GetSeries(strSymbol)
                        If oSeries Is Nothing Then Exit Sub

                        If oGraph.m_GraphType = enumGraphType.Volume Then
                            intVolume = CInt(oMsg.GetValue(Message.SET_LE.LE_ACCVOL))
                            oSeries.Value = oSeries.Value + intVolume
                        ElseIf oGraph.m_GraphType = enumGraphType.Value Then
                            intVolume = CInt(oMsg.GetValue(Message.SET_LE.LE_ACCVOL))
                            dblValue = CDbl(oMsg.GetValue(Message.SET_LE.LE_DEF))
                            strType = oMsg.GetValue(oMsg.GetFieldCount - 5)
                            oSeries.Value = oSeries.Value + dblValue * intVolume * CDbl(strType)

                        End If
                        blnUpdated = True
                    End If
                Case "SI"
                    Try
                        Dim intIndexPara As Integer
                        ' Only for the Gainer_Loser type with a loaded sector map: each series
                        ' whose name is a sector takes its index from the SI field that
                        ' dictSectors names.
                        If GraphType = enumGraphType.Gainer_Loser AndAlso dictSectors.Count > 0 Then
                            Dim dblPercentChange As Double
                            For Each oSeries In oGraph.ListSeries
                                If dictSectors.ContainsKey(oSeries.Name) Then
                                    ' Map values are 1-based positions, so 1 is subtracted to get
                                    ' the field index.
                                    intIndexPara = dictSectors(oSeries.Name) - 1
                                    dblValue = CDbl(oMsg.GetValue(CType(intIndexPara, Message.SET_SI)))
                                    ' Percent change against the base from the reply; e.g. base
                                    ' 1500 and index 1530 give 2.00. A base of 0 gives an infinite
                                    ' or undefined double.
                                    dblPercentChange = (dblValue - oSeries.ExcPrice) / oSeries.ExcPrice * 100
                                    oSeries.Value = CDbl(dblPercentChange.ToString("#,##0.00"))
                                End If
                            Next
                            blnUpdated = True
                        End If

                    Catch ex As Exception
                        ' An SI error is reported here, and blnUpdated stays False, so values
                        ' already changed wait for the next repaint.
                        RaiseEvent SendErrorMsg("Sub DataIn SI: ", ex.Message)
                    End Try
                Case Else
            End Select

            ' Paging is recomputed so that added or removed series change the page count; e.g. 11
            ' series at 10 per page give 2 pages.
            If (blnUpdated) Then

                If Me.Width < 600 Then
                    perPage = 5
                Else
                    perPage = 10
                End If

                Me.PageNo = CInt(Math.Ceiling(CDbl(oGraph.ListSeries.Count) / perPage))

                ' When every series is gone, PageNo is 0 and CurPage drops to 0.
                If CurPage > PageNo Then CurPage = PageNo

                ' Re-sorts after each change so that a series moves to its new rank before the
                ' repaint.
                oGraph.ListSeries.Sort(AddressOf SortListSeries)

                If Loaded Then PictureBox1.Refresh()

            End If

        Catch ex As Exception
            ' The raw message text is appended to the report after '##'.
            RaiseEvent SendErrorMsg("Sub DataIn", ex.Message & "##" & data)
        End Try

    End Sub

    ''' <summary>
    ''' Returns '0' for empty or non-numeric text, and the text unchanged otherwise.
    ''' </summary>
    Private Function ChkVal(ByVal Value As String) As String
        If Value = "" OrElse Not IsNumeric(Value) Then
            Value = 0
        Else
            Value = Value
        End If
        Return Value
    End Function

    ''' <summary>
    ''' Orders Loser charts ascending by value and all others descending, with equal values ordered
    ''' by name. E.g. Gainer values 5, 0, 3 sort as 5, 3, 0, and Loser values -2, 0, -5 sort as -5,
    ''' -2, 0.
    ''' </summary>
    Private Function SortListSeries(ByVal x As clsSeries, ByVal y As clsSeries) As Integer
        Try

            Dim comp1 As Double
            Dim comp2 As Double

            If oGraph.m_GraphType = enumGraphType.Loser Then
                comp1 = y.Value
                comp2 = x.Value
            Else
                comp1 = x.Value
                comp2 = y.Value
            End If

            ' For a zero against a non-zero value, these branches give the same answer as the
            ' comparison below; two zeros return 0 without the name tie-break.
            If comp2 = 0 Then
                If comp1 = 0 Then
                    Return 0
                Else
                    If comp1 > 0 Then
                        Return -1

                    Else
                        Return 1
                    End If
                End If

            Else
                If comp1 = 0 AndAlso comp2 > 0 Then
                    Return 1
                ElseIf comp1 = 0 AndAlso comp2 < 0 Then
                    Return -1
                Else
                    ' comp2.CompareTo(comp1) reverses the usual order, which makes the default
                    ' descending; the swap for Loser turns it back to ascending.
                    Dim tmpResult As Integer = comp2.CompareTo(comp1)
                    If tmpResult <> 0 Then
                        Return tmpResult
                    Else
                        Return x.Name.CompareTo(y.Name)
                    End If
                End If
            End If

        Catch ex As Exception
            ' On an exception the function falls through and returns 0, which treats the pair as
            ' equal.
            RaiseEvent SendErrorMsg("Sub SortListPO", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Pushes a fixed batch of message strings through DataIn, the same path the host uses for live
    ''' data; only messages parsed as LE or SI change the chart, and none do while a request is
    ''' outstanding.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DataIn("LE,SCB;100;171026;110;99;1000000;12:00:00;14526;101;90;1;22.5;10;1;0.99;99;0.7841;999;B;500;1000") 'Gainer

        Me.DataIn("LE,PTT;500;345;1024;99;100000;12:00:00;50000;101;90;1;17.5;10;1;0.99;99;-1.7102;999;B;500;1000") ' loser
        Me.DataIn("LE,BBL;210;522105;1024;99;200000;12:00:00;50000;101;90;1;17.5;10;1;0.99;99;-1.7102;999;B;500;1000") ' loser
        Me.DataIn("LE,KBANK;120;310526;1024;99;500000;12:00:00;10526;101;90;1;-3.5;10;1;0.99;99;0.0000;999;B;500;1000") ' not chang
        Me.DataIn("3S,S50U07;10:39:52;572.50;572.60;572.40;12.50;50;28625000;7603;28625000;-35.2")
        ' sync contract
        Me.DataIn("3N,S50M07;496.10;496.30;493.00;493.00;487.60;488.40;488.50;165;352;1724728.00;668;17:35:28")

    End Sub

    ''' <summary>
    ''' Another fixed batch of LE strings passed to DataIn.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DataIn("LE,KBANK;130;10000;110;99;250000;12:00:00;55662;101;90;1;-8.75;10;1;0.99;99;2.1523;999;B;500;1000")  ' loser
        Me.DataIn("LE,KBANK-F;100;345;1024;99;10;12:00:00;7100;101;90;1;-32.5;10;1;0.99;99;0.0000;999;B;500;1000") 'F
        Me.DataIn("LE,TMB;100;345;1024;99;10;12:00:00;7100;101;90;1;-11.7;10;1;0.99;99;0.0000;999;B;500;1000") 'F EVENNT TOP5LOSER ACCVALUE 

        Me.DataIn("LE,SCB-F;100;345;1024;99;10;12:00:00;7100;101;90;1;-5.7;10;1;0.99;99;0.0000;999;B;500;1000") 'F EVENNT TOP5LOSER ACCVALUE 
    End Sub

    ''' <summary>
    ''' Two more fixed LE strings passed to DataIn.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.DataIn("LE,ITD;100;10000;110;99;10;12:00:00;50000;101;90;1;12.5;10;1;0.99;99;2.1503;999;B;500;1000") ' lock price down
        Me.DataIn("LE,DTAC;120;10000;110;99;10;12:00:00;50000;101;90;-1;-45.45;10;1;0.99;99;0.7102;999;B;500;1000") ' lock price up
    End Sub

    ''' <summary>
    ''' Fixed LE strings plus one of another type, all passed to DataIn.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.DataIn("LE,KBANK;100;345;1024;99;890000;12:00:00;78450000;101;90;1;-32.5;10;1;0.99;99;0.0000;999;B;500;1000")
        Me.DataIn("LE,KBANK-F;100;345;1024;99;10;12:00:00;7840000;101;90;1;-22.2;10;1;0.99;99;0.0000;999;B;500;1000")
        Me.DataIn("LE,SCB;100;445000;110;99;10;12:00:00;123450000;101;90;1;10.5;10;1;0.99;99;-1.7102;999;B;500;1000")

        Me.DataIn("PO,PTT;10.00;14:00:14;;9.60;10.00;10.00;4.17")
    End Sub

#Region " [ Button ] "

    ''' <summary>
    ''' The page buttons move CurPage within 1 to PageNo, and the CurPage setter repaints and
    ''' updates the label; First does nothing when there are no pages.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        If Me.PageNo > 0 Then
            Me.CurPage = 1
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If Me.CurPage > 1 Then
            Me.CurPage = Me.CurPage - 1
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If Me.CurPage < Me.PageNo Then
            Me.CurPage = Me.CurPage + 1
        End If
    End Sub

    ''' <summary>
    ''' Sets CurPage to PageNo directly, which is 0 when the chart is empty.
    ''' </summary>
    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLast.Click
        Me.CurPage = Me.PageNo
    End Sub

    ''' <summary>
    ''' Same request path as start-up, using the pending values the user has set.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        RaiseEvent Activated()
        GetWebService()
    End Sub

    ''' <summary>
    ''' Intraday stores a pending period of 1 and disables the period box.
    ''' </summary>
    Private Sub rdoIntraday_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIntraday.CheckedChanged
        If (Me.rdoIntraday.Checked = True) Then
            Me.PeriodTemp = 1
            Me.CtrlPeriod.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Switching to Period enables the box again and takes its current value as the pending period.
    ''' </summary>
    Private Sub rdoPeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPeriod.CheckedChanged
        If (Me.rdoPeriod.Checked = True) Then
            Me.CtrlPeriod.Enabled = True
            Me.PeriodTemp = CInt(CtrlPeriod.Value)
        End If
    End Sub

    ''' <summary>
    ''' Shows the settings dialog modally, with a reference back to this control and the committed
    ''' period. After OK, the mode label is rebuilt and a new request starts. Exceptions here are
    ''' discarded without a report.
    ''' </summary>
    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        Try
            If frmSetup Is Nothing Then
                Me.frmSetup = New frmSetting
            End If

            Me.frmSetup.RefReturn = Me
            frmSetup.Period = Period
            frmSetup.TestDebug()
            frmSetup.ShowDialog()


            ' bClickOK is reset after use, so closing the dialog later without OK does not resend.
            If bClickOK Then
                Me.DisplayMode()
                Me.GetWebService()

                bClickOK = False

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region
    ''' <summary>
    ''' Formats a date for the mode label. Without Buddhist dates, a parseable string is formatted
    ''' with strFormat and anything else is returned unchanged.
    ''' </summary>
    Public Function ConvertShowDate(ByVal strDate As String, Optional ByVal strFormat As String = "dd/MM/yy") As String
        Dim strDateShow As String = strDate
        Try
            ' The Buddhist path normalises the year with CheckConvertBuddistDate, reformats the
            ' date year first, then adds or removes 543 on the year. E.g. '2566/01/15' becomes
            ' '2023/01/15' and then '2566/01/15' again before formatting, when the culture's date
            ' separator is '/'.
            If bIsBuddhist Then
                strDateShow = Me.CheckConvertBuddistDate(strDate)

                Dim dteDate As Date
                dteDate = CDate(strDateShow)

                strDateShow = dteDate.ToString("yyyy/MM/dd")
                Dim strDateNew As String = "", strMonthNew As String = "", strYearNew As String = ""
                Dim arrString As String() = Nothing
                arrString = strDateShow.Split("/")
                strYearNew = arrString(2)
                strMonthNew = arrString(1)
                strDateNew = arrString(0)
                If CInt(strDateNew) > 2500 Then
                    strDateNew = CInt(arrString(0)) - 543
                Else
                    strDateNew = CInt(arrString(0)) + 543
                End If

                strDate = strDateNew & "/" & strMonthNew & "/" & strYearNew
                ' A result that does not parse as a date is returned as built, without formatting.
                If IsDate(strDate) Then
                    dteDate = CDate(strDate)
                    strDateShow = dteDate.ToString(strFormat)
                Else
                    strDateShow = strDate
                End If
            Else
                If IsDate(strDate) Then
                    Dim dteDate As Date
                    dteDate = CDate(strDate)
                    strDateShow = dteDate.ToString(strFormat)
                Else
                    strDateShow = strDate
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Function ConvertShowDate ", ex.Message)
        End Try

        Return strDateShow
    End Function
    ''' <summary>
    ''' Builds the mode label: e.g. '[ Mode : Period-&gt;= 5 ]' for a pending period of 5, '[ Mode :
    ''' Intraday ]' for intraday, and the formatted start and end dates for Between. Errors are
    ''' discarded.
    ''' </summary>
    Private Sub DisplayMode()
        Try
            If Mode = enumMode.Between Then
                lblMode.Text = "[ Mode : " & Mode.ToString() & "-> " & ConvertShowDate(StartDate, "dd/MM/yyyy") & " - " & ConvertShowDate(EndDate, "dd/MM/yyyy") & " ]"
            ElseIf Mode = enumMode.Period Then
                lblMode.Text = "[ Mode : " & Mode.ToString() & "->= " & PeriodTemp & " ]"
            Else
                lblMode.Text = "[ Mode : " & Mode.ToString() & " ]"
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
