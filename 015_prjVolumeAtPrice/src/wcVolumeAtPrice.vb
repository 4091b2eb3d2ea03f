' A Windows Forms user control that charts traded volume at each price for one symbol. It requests
' history from a web service, parses the reply into oGraphPanel, keeps the chart current from
' broadcast text passed to DataIn, and paints everything in PictureBox1. oGraphPanel holds the
' shared state: symbol, type, permissions, prices, colours and the bGetWs flag. That flag is False
' while a request is in flight, and during that time new requests, chart clicks and live updates
' are refused until ws_ReturnValueCompleted sets it back. The host configures the symbol lists,
' permissions and dates, then calls LoadControl once; bLoaded, set at its end, makes most setters
' also update the toolbar and redraw. Toolbar changes to the symbol, Previous day count or Between
' date range are reported through ItemChange.
Option Compare Text

Imports System.Net
Imports prjVolumeAtPrice.clsGraphPanel
Imports prjVolumeAtPrice.clsGraphItem
Imports TorneRel.Libraries.WebService
Imports System.Web.Services

Public Class wcVolumeAtPrice

    ''' <summary>
    ''' Declared WithEvents so ws_ReturnValueCompleted receives the reply of each ReturnValueAsync
    ''' call; the URL, proxy, timeout, keep-alive, SOAP and HTTP version properties below write
    ''' straight through to this proxy.
    ''' </summary>
    Private WithEvents ws As New TorneRel.Libraries.WebService.wsRef.Service
    ''' <summary>
    ''' Set True only at the end of LoadControl. Until then most setters just store values, and
    ''' Paint, MouseUp, Resize and the toolbar handlers do nothing, so the toolbar is built once
    ''' from the final settings.
    ''' </summary>
    Private bLoaded As Boolean
    ''' <summary>
    ''' Model behind the chart: holds the symbol, symbol type, permissions, price rows, colours and
    ''' the bGetWs busy flag, and does the drawing and hit-testing that this control delegates to
    ''' it.
    ''' </summary>
    Public oGraphPanel As New clsGraphPanel
    ''' <summary>
    ''' SetSymbolType looks the current symbol up in these two lists; a symbol found in neither
    ''' keeps the previous type, and an unassigned list makes SetSymbolType fail into its Catch.
    ''' </summary>
    Public SymbolListTfex As List(Of String)
    Public SymbolListSet As List(Of String)

    Private strStartDate As String
    Private strEndDate As String
    ''' <summary>
    ''' Defaults to Previous, so a fresh control asks for a day count rather than a date range.
    ''' </summary>
    Private eTypeMode As enumMode = enumMode.Previous
    ''' <summary>
    ''' Type for which the permission toolbar was last built; SetSymbolType compares against it so
    ''' InitialPermission reruns only when the type actually changes. It starts as eSet.
    ''' </summary>
    Private eOldSymbolType As enumType = enumType.eSet
    Private strFeatureIdSet As String
    Private strFeatureIdTfex As String
    Private strUserId As String
    Private dblGetTfex As Double
    Private dblGetSet As Double
    ''' <summary>
    ''' Session date that IsBetweenCurrentDay compares with EndDate to decide whether live updates
    ''' still belong on the chart in Between mode.
    ''' </summary>
    Private strCurDate As String
    Private m_TextBoxBgColor As Color
    Private m_TextBoxForeColor As Color
    Private m_ToolStripBgColor As Color
    Private m_ToolStripForeColor As Color
    Private m_ComboBoxBgColor As Color
    Private m_ComboBoxForeColor As Color
    Private m_UserId As String = ""
    Public HeaderColor As Color
    Public SortColor As Color
    Public FontHeaderColor As Color
    Private oToolStripRenderMode As ToolStripRenderMode
    Private intInterval As Integer
    ''' <summary>
    ''' Sent as the first argument of both ReturnValueAsync calls in GetWebservice; the KeyAuth
    ''' property replaces it.
    ''' </summary>
    Private strKeyAuth As String = "YOUR_KEY_AUTH"
    Private strUrl As String
    ''' <summary>
    ''' Selects which Enter handler is live: ComboBox1_KeyDown when True, ComboBox1_KeyPress when
    ''' False. initialAutoComplete also switches the combo style from it.
    ''' </summary>
    Private bAutoComplete As Boolean = True
    ''' <summary>
    ''' Only stored and returned through the Tooltip property in this class.
    ''' </summary>
    Private bToolTip As Boolean = True

    Public Event Activated()
    Public Event Drag(ByVal Symbol As String, ByVal Color As Color)
    ''' <summary>
    ''' Raised after the symbol, interval, mode or a date changes; empty strings are sent for the
    ''' symbol when the box is cleared.
    ''' </summary>
    Public Event ItemChange(ByVal strSymbol As String, ByVal strTypeMode As String, ByVal strInterval As String, ByVal strStartDate As String, ByVal strEndDate As String)
    ''' <summary>
    ''' StartGetWs and LoadComplete bracket each web request with the symbol and "SET" or "TFEX";
    ''' both are also raised with empty strings when the symbol box is cleared.
    ''' </summary>
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    Public Event OpenWith(ByVal Symbol As String)
    ''' <summary>
    ''' EnableLoading is raised when a request is sent and Disableloading when its reply has been
    ''' handled, so the host can show a busy indicator for that span.
    ''' </summary>
    Public Event EnableLoading()
    Public Event Disableloading()

    ''' <summary>
    ''' Symbols for which an SS message carrying RESET in its 28th semicolon field re-bases Prev,
    ''' Ceiling and Floor in DataIn.
    ''' </summary>
    Public arrListOfSymbolDRx As New List(Of String)

    Public WriteOnly Property URL() As String
        Set(ByVal value As String)
            strUrl = value
            ws.Url = strUrl
        End Set
    End Property

    Public WriteOnly Property SetIProxy() As Net.WebProxy
        Set(ByVal value As Net.WebProxy)
            ws.Proxy = value
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            If ws IsNot Nothing Then
                ws.Timeout = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            If ws IsNot Nothing Then
                ws.MyKeepAlive = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            If ws IsNot Nothing Then
                ws.SoapVersion = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion() As Version
        Set(ByVal value As Version)
            If ws IsNot Nothing Then
                ws.MyHttpVersion = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no getter, so the key cannot be read back through this property.
    ''' </summary>
    Public WriteOnly Property KeyAuth() As String
        Set(ByVal Value As String)
            strKeyAuth = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the symbol after load is the main way a reload starts. The new value must differ
    ''' from the current one (a case-insensitive test under Option Compare Text), appear in the
    ''' combo's autocomplete source, and no request may be in flight; otherwise the assignment is
    ''' silently ignored. Before load it only records the symbol and its type, and LoadControl
    ''' fetches later.
    ''' </summary>
    Public Property SymbolList() As String
        Get
            Return oGraphPanel.strSymbolList
        End Get
        Set(ByVal value As String)
            If oGraphPanel.strSymbolList <> value Then
                If bLoaded Then
                    If CheckInAutoComplete(value) = True Then
                        If oGraphPanel.bGetWs Then
                            oGraphPanel.Clear()
                            oGraphPanel.SymbolList = value
                            ' SetSymbolType runs first because it may rebuild the permission
                            ' toolbar; the tooltip, description and clamp that follow read
                            ' oGraphPanel.ActiveType.HistoricalDay, and the clamp must precede
                            ' GetWebservice so the request carries a legal day count. The clamp
                            ' can itself raise ItemChange before the one below.
                            SetSymbolType()
                            SetToolTipText()
                            SetShowDescription()
                            SetPermissionGroupPrice()
                            IsValidIntervalDay()

                            ' GetWebservice re-checks bGetWs and permission, so the ItemChange
                            ' below is raised even when no request is actually sent.
                            GetWebservice()
                            RaiseEvent ItemChange(oGraphPanel.strSymbolList, TypeMode, Interval, StartDate, EndDate)
                        End If
                    End If
                Else
                    oGraphPanel.SymbolList = value
                    SetSymbolType()
                End If
            End If

        End Set
    End Property

    Public Property UserId() As String
        Get
            Return m_UserId
        End Get
        Set(ByVal Value As String)
            m_UserId = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored in mdlFunctions rather than in this instance, so every instance of the control reads
    ''' and writes the same value; DateTimeServer below works the same way.
    ''' </summary>
    Public Property bIsBuddhistDate() As Boolean
        Get
            Return mdlFunctions._bIsBuddhistDate
        End Get
        Set(ByVal Value As Boolean)
            mdlFunctions._bIsBuddhistDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Translates the symbol field of SS broadcast messages into a value that DataIn compares with
    ''' the current symbol; a key missing from it makes DataIn drop the message.
    ''' </summary>
    Public Property dictSymbolSecnum() As Dictionary(Of String, String)
        Get
            Return _dictSymbolSecnum
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _dictSymbolSecnum = value
        End Set
    End Property
    Private _dictSymbolSecnum As New Dictionary(Of String, String)
    Public Property DateTimeServer() As String
        Get
            Return mdlFunctions._DateTimeServer
        End Get
        Set(ByVal Value As String)
            mdlFunctions._DateTimeServer = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied to tsTopRightMenu by SetToolStripRenderMode, which also chooses the text-box border
    ''' style from it.
    ''' </summary>
    Public Property ToolStripRenderMode() As ToolStripRenderMode
        Get
            Return oToolStripRenderMode
        End Get
        Set(ByVal value As ToolStripRenderMode)
            oToolStripRenderMode = value
            If bLoaded Then
                SetToolStripRenderMode()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hosts for the two date pickers; they stay Nothing until InitialDateTimePicker runs during
    ''' LoadControl, which is why SetTypeMode tests them.
    ''' </summary>
    Private tshStartDate As ToolStripControlHost = Nothing
    Private tshEndDate As ToolStripControlHost = Nothing
    ''' <summary>
    ''' WithEvents, so when InitialDateTimePicker replaces these pickers with new instances, the
    ''' CloseUp and DropDown handlers move to the new objects automatically.
    ''' </summary>
    Private WithEvents dtpStartDate As New DateTimePicker
    Private WithEvents dtpEndDate As New DateTimePicker

    ''' <summary>
    ''' The six toolbar colour properties share one pattern: an unchanged value is ignored, and
    ''' after load SetToolStripColor recolours the whole toolbar rather than just the affected part.
    ''' </summary>
    Public Property TextBoxBgColor() As Color
        Get
            Return m_TextBoxBgColor
        End Get
        Set(ByVal Value As Color)
            If m_TextBoxBgColor <> Value Then
                m_TextBoxBgColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property TextBoxForeColor() As Color
        Get
            Return m_TextBoxForeColor
        End Get
        Set(ByVal Value As Color)
            If m_TextBoxForeColor <> Value Then
                m_TextBoxForeColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property ToolStripBgColor() As Color
        Get
            Return m_ToolStripBgColor
        End Get
        Set(ByVal Value As Color)
            If m_ToolStripBgColor <> Value Then
                m_ToolStripBgColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property ToolStripForeColor() As Color
        Get
            Return m_ToolStripForeColor
        End Get
        Set(ByVal Value As Color)
            If m_ToolStripForeColor <> Value Then
                m_ToolStripForeColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property ComboBoxBgColor() As Color
        Get
            Return m_ComboBoxBgColor
        End Get
        Set(ByVal Value As Color)
            If m_ComboBoxBgColor <> Value Then
                m_ComboBoxBgColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property ComboBoxForeColor() As Color
        Get
            Return m_ComboBoxForeColor
        End Get
        Set(ByVal Value As Color)
            If m_ComboBoxForeColor <> Value Then
                m_ComboBoxForeColor = Value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new combo replaces the designer field that every handler here uses; because that
    ''' field is WithEvents, the ComboBox1 handlers follow the new object.
    ''' </summary>
    Public Property ComboBox() As System.Windows.Forms.ComboBox
        Get
            Return ComboBox1
        End Get
        Set(ByVal value As System.Windows.Forms.ComboBox)
            ComboBox1 = value
        End Set
    End Property

    ''' <summary>
    ''' After load the combo is restyled at once; before load LoadControl applies the stored value
    ''' through initialAutoComplete.
    ''' </summary>
    Public WriteOnly Property AutoComplete() As Boolean

        Set(ByVal value As Boolean)
            bAutoComplete = value
            If bLoaded Then
                initialAutoComplete()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The permission objects are only forwarded to oGraphPanel; changing them after load does not
    ''' rebuild the mode list or group-price controls until the symbol type changes or the symbol is
    ''' reloaded.
    ''' </summary>
    Public Property ActiveTFEX() As clsPermission
        Get
            Return oGraphPanel.oActiveTFEX
        End Get
        Set(ByVal value As clsPermission)
            oGraphPanel.oActiveTFEX = value

        End Set
    End Property

    Public Property ActiveSET() As clsPermission
        Get
            Return oGraphPanel.oActiveSET
        End Get
        Set(ByVal value As clsPermission)
            oGraphPanel.oActiveSET = value

        End Set
    End Property

    Public Property dictIPO() As Dictionary(Of String, Single)
        Get
            Return oGraphPanel.dictIPO
        End Get
        Set(ByVal value As Dictionary(Of String, Single))
            oGraphPanel.dictIPO = value

        End Set
    End Property

    ''' <summary>
    ''' Compared against EndDate in IsBetweenCurrentDay; it is stored exactly as given, unlike
    ''' StartDate and EndDate, which are normalised.
    ''' </summary>
    Public Property CurDate() As String
        Get
            Return strCurDate
        End Get
        Set(ByVal Value As String)
            If strCurDate <> Value Then
                strCurDate = Value

            End If
        End Set
    End Property

    ''' <summary>
    ''' After load, switching mode re-lays out the toolbar and re-evaluates whether the date buttons
    ''' may be used; no data is fetched here, that waits for Go or Enter.
    ''' </summary>
    Public Property TypeMode() As enumMode
        Get
            Return eTypeMode
        End Get
        Set(ByVal Value As enumMode)
            eTypeMode = Value
            If bLoaded Then
                SetTypeMode()

                DisableButtonMonthCalendar()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only values IsDate accepts are stored, rewritten with the yyyy/MM/dd pattern, whose slashes
    ''' follow the current culture's date separator. Anything else is ignored without notice,
    ''' leaving the previous start date in place.
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return strStartDate
        End Get
        Set(ByVal Value As String)
            Try
                If IsDate(Value) Then
                    Dim d As Date
                    d = Value
                    strStartDate = d.ToString("yyyy/MM/dd")
                End If
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
            End Try
        End Set
    End Property

    Public ReadOnly Property PanelToolbar() As System.Windows.Forms.Panel
        Get
            Return pnlTopMenu
        End Get
    End Property


    ''' <summary>
    ''' Same normalisation and silent rejection as StartDate.
    ''' </summary>
    Public Property EndDate() As String
        Get
            Return strEndDate
        End Get
        Set(ByVal Value As String)
            Try
                If IsDate(Value) Then
                    Dim d As Date
                    d = Value
                    strEndDate = d.ToString("yyyy/MM/dd")
                End If
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Forwarded to oGraphPanel without the list lookup or permission rebuild that SetSymbolType
    ''' performs.
    ''' </summary>
    Public Property SymbolType() As enumType
        Get
            Return oGraphPanel.oSymbolType
        End Get
        Set(ByVal Value As enumType)
            oGraphPanel.oSymbolType = Value
        End Set
    End Property

    Public Property Tooltip() As Boolean
        Get
            Return bToolTip
        End Get
        Set(ByVal value As Boolean)
            bToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Ceiling, floor, grid, font and background changes redraw only after load; the trade colours
    ''' further down refresh regardless, which is harmless because Paint draws nothing until bLoaded
    ''' is set.
    ''' </summary>
    Public Property CeilingColor() As Color
        Get
            Return oGraphPanel.m_CeilingColor

        End Get
        Set(ByVal value As Color)
            If oGraphPanel.m_CeilingColor <> value Then
                oGraphPanel.m_CeilingColor = value
                If bLoaded Then
                    PictureBox1.Refresh()
                End If
            End If

        End Set
    End Property

    Public Property FloorColor() As Color
        Get
            Return oGraphPanel.m_FloorColor

        End Get
        Set(ByVal value As Color)
            If oGraphPanel.m_FloorColor <> value Then
                oGraphPanel.m_FloorColor = value
                If bLoaded Then
                    PictureBox1.Refresh()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Filled from the number before '#' in each web-service reply, or 1 when that part is not
    ''' numeric; no redraw happens here.
    ''' </summary>
    Public Property BoardLot() As Integer
        Get
            Return oGraphPanel.intBoardLot
        End Get
        Set(ByVal value As Integer)
            If oGraphPanel.intBoardLot <> value Then
                oGraphPanel.intBoardLot = value

            End If
        End Set
    End Property

    Public Property DisplayVolume() As Boolean
        Get
            Return oGraphPanel.m_DisplayVolume

        End Get
        Set(ByVal value As Boolean)
            If oGraphPanel.m_DisplayVolume <> value Then
                oGraphPanel.m_DisplayVolume = value
                If bLoaded Then
                    ' bBoardLot is True only for the duration of this synchronous Refresh, so the
                    ' one redraw triggered here sees it set and later paints do not.
                    oGraphPanel.bBoardLot = True
                    PictureBox1.Refresh()
                    oGraphPanel.bBoardLot = False
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' The day count is written back into tstxtInterval even before load, while ItemChange fires
    ''' only after load. Callers such as IsValidInterval assign the box's text, which Visual Basic
    ''' converts to Integer.
    ''' </summary>
    Public Property Interval() As Integer
        Get
            Return intInterval
        End Get
        Set(ByVal Value As Integer)
            If intInterval <> Value Then
                intInterval = Value
                tstxtInterval.Text = intInterval
                If bLoaded Then
                    RaiseEvent ItemChange(oGraphPanel.strSymbolList, TypeMode, Interval, StartDate, EndDate)

                End If
            End If
        End Set
    End Property

    Public Property GridColor() As Color
        Get
            Return oGraphPanel.m_GridColor

        End Get
        Set(ByVal value As Color)
            If oGraphPanel.m_GridColor <> value Then
                oGraphPanel.m_GridColor = value
                If bLoaded Then
                    PictureBox1.Refresh()
                End If
            End If

        End Set
    End Property

    Public Property FontName() As String
        Get
            Return oGraphPanel.m_FontName
        End Get
        Set(ByVal Value As String)
            If Value <> oGraphPanel.m_FontName Then
                oGraphPanel.m_FontName = Value
                If bLoaded Then
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return oGraphPanel.m_FontSize
        End Get
        Set(ByVal Value As Integer)
            If Value <> oGraphPanel.m_FontSize Then
                oGraphPanel.m_FontSize = Value
                If bLoaded Then
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property BgColor() As Color
        Get
            Return oGraphPanel.m_BgColor
        End Get

        Set(ByVal Value As Color)
            If oGraphPanel.m_BgColor <> Value Then
                oGraphPanel.m_BgColor = Value
                If bLoaded Then
                    ' The control background is recoloured along with the chart so both match the
                    ' graph background.
                    SetBgColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property VolumeColor() As Color
        Get
            Return oGraphPanel.m_VolumeColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_VolumeColor Then
                oGraphPanel.m_VolumeColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property UpColor() As Color
        Get
            Return oGraphPanel.m_UpColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_UpColor Then
                oGraphPanel.m_UpColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property DownColor() As Color
        Get
            Return oGraphPanel.m_DownColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_DownColor Then
                oGraphPanel.m_DownColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property NoChgColor() As Color
        Get
            Return oGraphPanel.m_NoChgColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_NoChgColor Then
                oGraphPanel.m_NoChgColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property BuyColor() As Color
        Get
            Return oGraphPanel.m_BuyColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_BuyColor Then
                oGraphPanel.m_BuyColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property SellColor() As Color
        Get
            Return oGraphPanel.m_SellColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_SellColor Then
                oGraphPanel.m_SellColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property ValueColor() As Color
        Get
            Return oGraphPanel.m_ValueColor

        End Get

        Set(ByVal value As Color)
            If value <> oGraphPanel.m_ValueColor Then
                oGraphPanel.m_ValueColor = value

                PictureBox1.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the type directly, bypassing the list lookup and permission rebuild in SetSymbolType
    ''' and leaving eOldSymbolType unchanged, so the next SetSymbolType call that sees a difference
    ''' will rebuild.
    ''' </summary>
    Public Sub SetSymbolTypeSpecial(ByVal enumSymbolType As enumType)
        Try


            SymbolType = enumSymbolType
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Lets code holding a reference to this control report errors through its SendErrorMsg event.
    ''' </summary>
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub

    ''' <summary>
    ''' The SET list is checked first, so a symbol in both lists becomes eSet; an empty symbol or
    ''' one in neither list keeps the current type. Permissions are rebuilt only when the type
    ''' differs from the last built one and the control is loaded, yet eOldSymbolType is updated
    ''' even before load because LoadControl builds the permissions itself.
    ''' </summary>
    Private Sub SetSymbolType()
        Try


            If oGraphPanel.strSymbolList <> "" AndAlso SymbolListSet.Contains(oGraphPanel.strSymbolList) = True Then
                SymbolType = enumType.eSet
            ElseIf oGraphPanel.strSymbolList <> "" AndAlso SymbolListTfex.Contains(oGraphPanel.strSymbolList) = True Then
                SymbolType = enumType.eTfex
            End If
            If eOldSymbolType <> SymbolType Then
                If bLoaded Then
                    InitialPermission()
                End If
                eOldSymbolType = SymbolType
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each ...Handler delegate lets its method re-enter itself on the control's thread: when
    ''' InvokeRequired is True the method calls itself through Invoke, which waits for that call to
    ''' finish, and then returns.
    ''' </summary>
    Private Delegate Sub initialAutoCompleteHandler()
    ''' <summary>
    ''' Autocomplete on gives an editable drop-down with suggestions; off gives the Simple style
    ''' with no suggestions, and Enter is then handled in ComboBox1_KeyPress instead of KeyDown.
    ''' </summary>
    Private Sub initialAutoComplete()
        Try
            If Me.InvokeRequired Then
                Dim d As New initialAutoCompleteHandler(AddressOf initialAutoComplete)
                Me.Invoke(d, New Object() {})
            Else
                If bAutoComplete Then
                    ComboBox1.DropDownStyle = ComboBoxStyle.DropDown
                    ComboBox1.AutoCompleteMode = AutoCompleteMode.Suggest
                Else
                    ComboBox1.DropDownStyle = ComboBoxStyle.Simple
                    ComboBox1.AutoCompleteMode = AutoCompleteMode.None
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Delegate Sub SetGraphHeightWidthHandler()
    ''' <summary>
    ''' Copies the picture box size into the model so its layout matches the drawing surface;
    ''' PictureBox1_Resize keeps the two in step after load.
    ''' </summary>
    Private Sub SetGraphHeightWidth()
        Try
            If Me.InvokeRequired Then
                Dim d As New SetGraphHeightWidthHandler(AddressOf SetGraphHeightWidth)
                Me.Invoke(d, New Object() {})
            Else
                oGraphPanel.Width = PictureBox1.Width
                oGraphPanel.Height = PictureBox1.Height
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Delegate Sub DisableMenuWhenLoadingHandler()
    ''' <summary>
    ''' The whole top panel is disabled while bGetWs is False, that is while a request is in flight,
    ''' and re-enabled when the reply handler restores the flag and calls this again.
    ''' </summary>
    Private Sub DisableMenuWhenLoading()
        Try
            If Me.InvokeRequired Then
                Dim d As New DisableMenuWhenLoadingHandler(AddressOf DisableMenuWhenLoading)
                Me.Invoke(d, New Object() {})
            Else
                If oGraphPanel.bGetWs = True Then
                    pnlTopMenu.Enabled = True
                Else
                    pnlTopMenu.Enabled = False
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Delegate Sub SetToolStripRenderModeHandler()
    ''' <summary>
    ''' Manager and Professional render modes give the text boxes a flat single border and any other
    ''' mode a 3D border; the two date text boxes copy the interval box so all three match.
    ''' </summary>
    Private Sub SetToolStripRenderMode()
        Try
            If Me.InvokeRequired Then
                Dim d As New SetToolStripRenderModeHandler(AddressOf SetToolStripRenderMode)
                Me.Invoke(d, New Object() {})
            Else

                tsTopRightMenu.RenderMode = oToolStripRenderMode
                If tsTopRightMenu.RenderMode = ToolStripRenderMode.ManagerRenderMode OrElse tsTopRightMenu.RenderMode = ToolStripRenderMode.Professional Then
                    tstxtInterval.BorderStyle = BorderStyle.FixedSingle
                Else
                    tstxtInterval.BorderStyle = BorderStyle.Fixed3D
                End If

                tstxtStartDate.BorderStyle = tstxtInterval.BorderStyle
                tstxtEnddate.BorderStyle = tstxtInterval.BorderStyle
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Delegate Sub SetToolStripColorHandler()
    ''' <summary>
    ''' Recolours the combo, the panels and each toolbar item according to its type; items matching
    ''' none of the four types, such as separators and the hosted date pickers, keep their colours.
    ''' </summary>
    Private Sub SetToolStripColor()
        Try
            If Me.InvokeRequired Then
                Dim d As New SetToolStripColorHandler(AddressOf SetToolStripColor)
                Me.Invoke(d, New Object() {})
            Else
                ComboBox.BackColor = ComboBoxBgColor
                ComboBox1.ForeColor = ComboBoxForeColor
                tsTopRightMenu.BackColor = ToolStripBgColor
                tsTopRightMenu.ForeColor = ToolStripForeColor
                pnlTopLeftMenu.BackColor = ToolStripBgColor
                pnlTopLeftMenu.ForeColor = ToolStripForeColor
                pnlTopRightMenu.BackColor = ToolStripBgColor
                pnlTopRightMenu.ForeColor = ToolStripForeColor

                Dim obj As Object
                For Each obj In tsTopRightMenu.Items
                    If TypeOf obj Is ToolStripLabel Then
                        CType(obj, ToolStripLabel).BackColor = ToolStripBgColor
                        CType(obj, ToolStripLabel).ForeColor = ToolStripForeColor
                    ElseIf TypeOf obj Is ToolStripComboBox Then
                        CType(obj, ToolStripComboBox).BackColor = ComboBoxBgColor
                        CType(obj, ToolStripComboBox).ForeColor = ComboBoxForeColor
                    ElseIf TypeOf obj Is ToolStripTextBox Then
                        CType(obj, ToolStripTextBox).ForeColor = TextBoxForeColor
                        CType(obj, ToolStripTextBox).BackColor = TextBoxBgColor
                    ElseIf TypeOf obj Is ToolStripButton Then
                        CType(obj, ToolStripButton).BackColor = ToolStripBgColor
                        CType(obj, ToolStripButton).ForeColor = ToolStripForeColor
                    End If
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Delegate Sub DisableButtonMonthCalendarHandler()
    ''' <summary>
    ''' The date and Go buttons are disabled only in Between mode when the active permission is
    ''' Disable; Previous mode, or any other permission, enables them.
    ''' </summary>
    Private Sub DisableButtonMonthCalendar()
        Try
            If Me.InvokeRequired Then
                Dim d As New DisableButtonMonthCalendarHandler(AddressOf DisableButtonMonthCalendar)
                Me.Invoke(d, New Object() {})
            Else
                If oGraphPanel IsNot Nothing Then
                    If TypeMode = enumMode.Between Then
                        If oGraphPanel.ActiveType.Permission = enumPermission.Disable Then
                            tsbtnStartDate.Enabled = False
                            tsbtnEndDate.Enabled = False
                            tsbtnGo.Enabled = False
                        Else
                            tsbtnStartDate.Enabled = True
                            tsbtnEndDate.Enabled = True
                            tsbtnGo.Enabled = True
                        End If
                    Else
                        tsbtnStartDate.Enabled = True
                        tsbtnEndDate.Enabled = True
                        tsbtnGo.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the mode list for the active permission: Between is offered for Usable or Disable,
    ''' Previous always. The list must be filled before SetLoadTypeMode selects an item, and
    ''' SetTypeMode then lays out the toolbar for the mode that selection settled on. Setting
    ''' SelectedItem can fire tscmbMode_SelectedIndexChanged, which after load raises ItemChange.
    ''' </summary>
    Private Sub InitialPermission()
        Try

            tscmbMode.Items.Clear()

            If oGraphPanel.ActiveType.Permission = enumPermission.Usable OrElse oGraphPanel.ActiveType.Permission = enumPermission.Disable Then ' Between for both TFEX and SET
                tscmbMode.Items.Add("Between")
            End If

            tscmbMode.Items.Add("Previous")
            DisableButtonMonthCalendar()
            SetLoadTypeMode()
            SetTypeMode()
            SetPermissionGroupPrice()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether live broadcasts may update the chart. With no symbol it is False, in
    ''' Previous mode True, and in Between mode True only when EndDate is on or after CurDate: an
    ''' end one day after the current date passes, one day before fails. An unparsable CurDate or
    ''' EndDate throws in the conversion and leaves the result False.
    ''' </summary>
    Private Function IsBetweenCurrentDay() As Boolean
        Dim isVal As Boolean = False
        Dim sCurdate As String = strCurDate
        Dim sEndDate As String = strEndDate
        Try
            If SymbolList.Trim() <> "" Then
                If TypeMode = enumMode.Between Then
                    sCurdate = CType(sCurdate, Date).ToString("yyyy-MM-dd")
                    sEndDate = CType(sEndDate, Date).ToString("yyyy-MM-dd")
                    If IsDate(sCurdate) AndAlso IsDate(sEndDate) Then
                        If CType(sEndDate, Date) >= CType(sCurdate, Date) Then
                            isVal = True
                        End If

                    End If
                Else
                    isVal = True
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
        Return isVal
    End Function

    ''' <summary>
    ''' Disable shows the group-price controls greyed out with grouping off; Usable enables the
    ''' selector and turns grouping on unless index 0 is selected; Visible hides them all with
    ''' grouping off. Any other value leaves the controls and doGroupByPrice as they were.
    ''' </summary>
    Private Sub SetPermissionGroupPrice()
        Try
            If oGraphPanel IsNot Nothing Then
                Select Case oGraphPanel.ActiveType.GroupPricePermission
                    Case enumPermission.Disable
                        lbGroupPeriod.Visible = True
                        tsComboxGroupPrice.Visible = True
                        tsTextBoxPeriod.Visible = True
                        tsButtonExpand.Visible = True

                        tsComboxGroupPrice.Enabled = False
                        tsTextBoxPeriod.Enabled = False
                        doGroupByPrice = False
                        tsButtonExpand.Enabled = False
                    Case enumPermission.Usable
                        lbGroupPeriod.Visible = True
                        tsComboxGroupPrice.Visible = True
                        tsTextBoxPeriod.Visible = True
                        tsButtonExpand.Visible = True
                        tsComboxGroupPrice.Enabled = True
                        If tsComboxGroupPrice.SelectedIndex = 0 Then
                            doGroupByPrice = False
                            tsButtonExpand.Enabled = False
                            tsTextBoxPeriod.Enabled = False
                        Else
                            doGroupByPrice = True
                            tsButtonExpand.Enabled = True
                            tsTextBoxPeriod.Enabled = True
                        End If
                    Case enumPermission.Visible
                        lbGroupPeriod.Visible = False
                        tsComboxGroupPrice.Enabled = False
                        tsTextBoxPeriod.Enabled = False
                        tsButtonExpand.Enabled = False
                        tsComboxGroupPrice.Visible = False
                        tsTextBoxPeriod.Visible = False
                        tsButtonExpand.Visible = False
                        doGroupByPrice = False
                End Select
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Everything date-related is hidden first so each mode starts from the same state. Between
    ''' shows the two labels and the hosted pickers and hides the day-count box; Previous shows the
    ''' day-count group. The tstxt and tsbtn date boxes and buttons stay hidden in both modes, so
    ''' the pickers are the only date input, and a mode other than these two keeps just the reset.
    ''' </summary>
    Private Sub SetTypeMode()
        Try
            tsSeparatorBeforeStart.Visible = False
            tslblStartDate.Visible = False
            tstxtStartDate.Visible = False
            tsbtnStartDate.Visible = False
            tslblEndDate.Visible = False
            tstxtEnddate.Visible = False
            tsbtnEndDate.Visible = False
            mcEndDate.Visible = False
            mcStartDate.Visible = False
            If tshStartDate IsNot Nothing Then
                tshStartDate.Visible = False
            End If
            If tshEndDate IsNot Nothing Then
                tshEndDate.Visible = False
            End If

            If TypeMode = enumMode.Between Then
                tsSeparatorBeforePrevious.Visible = False
                tslblPrevious.Visible = False
                tstxtInterval.Visible = False
                tslblDays.Visible = False
                tsSeparatorBeforeStart.Visible = False
                tslblStartDate.Visible = True
                tstxtStartDate.Visible = False
                tsbtnStartDate.Visible = False
                tslblEndDate.Visible = True
                tstxtEnddate.Visible = False
                tsbtnEndDate.Visible = False
                If tshStartDate IsNot Nothing Then
                    tshStartDate.Visible = True
                End If
                If tshEndDate IsNot Nothing Then
                    tshEndDate.Visible = True
                End If
            ElseIf TypeMode = enumMode.Previous Then
                tsSeparatorBeforePrevious.Visible = True
                tslblPrevious.Visible = True
                tstxtInterval.Visible = True
                tslblDays.Visible = True
                tsSeparatorBeforeStart.Visible = False
                tslblStartDate.Visible = False
                tstxtStartDate.Visible = False
                tsbtnStartDate.Visible = False
                tslblEndDate.Visible = False
                tstxtEnddate.Visible = False
                tsbtnEndDate.Visible = False
            End If

            VisibleMonthCalendar()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides both month calendars once the control is loaded; many click handlers call it to
    ''' dismiss a calendar left open.
    ''' </summary>
    Private Sub VisibleMonthCalendar()
        Try
            If bLoaded Then
                mcStartDate.Visible = False
                mcEndDate.Visible = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Built from the active type's day limit; for example HistoricalDay 30 gives a hint ending
    ''' "between 0 - 30".
    ''' </summary>
    Private Sub SetToolTipText()
        Try
            Dim strToolTip As String
            strToolTip = "0 --> Intraday." & vbCrLf & ">=1 --> Intraday(s) + Previous." & vbCrLf & "Integer only  between 0 - " & oGraphPanel.ActiveType.HistoricalDay
            tstxtInterval.ToolTipText = strToolTip
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps only the upper bound: with HistoricalDay 30 an Interval of 45 becomes 30, raising
    ''' ItemChange if loaded, while a negative value is left alone.
    ''' </summary>
    Private Sub IsValidIntervalDay()
        Try
            If Interval > oGraphPanel.ActiveType.HistoricalDay Then
                Interval = CInt(oGraphPanel.ActiveType.HistoricalDay)

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When Between is allowed the combo entry matching TypeMode is selected; otherwise the mode is
    ''' forced to Previous, which after load also re-lays out the toolbar through the TypeMode
    ''' setter.
    ''' </summary>
    Private Sub SetLoadTypeMode()
        Try
            If oGraphPanel IsNot Nothing Then

                If oGraphPanel.ActiveType.Permission = enumPermission.Disable OrElse oGraphPanel.ActiveType.Permission = enumPermission.Usable Then
                    If TypeMode = enumMode.Between Then
                        tscmbMode.SelectedItem = "Between"
                    ElseIf TypeMode = enumMode.Previous Then
                        tscmbMode.SelectedItem = "Previous"
                    End If

                Else
                    TypeMode = enumMode.Previous
                    tscmbMode.SelectedItem = "Previous"
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The two hosts go into tsTopRightMenu at fixed indexes that depend on the designer's item
    ''' order: after the start host is inserted at 4, every later item shifts by one, so index 8
    ''' puts the end host before the item originally at 7. Each Value assignment has its own Try so
    ''' a bad stored date does not stop its picker being hosted, and both hosts start hidden until
    ''' SetTypeMode shows them.
    ''' </summary>
    Private Sub InitialDateTimePicker()
        Try
            dtpStartDate = New DateTimePicker
            dtpStartDate.CustomFormat = "dd/MM/yy"
            dtpStartDate.Format = DateTimePickerFormat.Custom
            tshStartDate = New ToolStripControlHost(dtpStartDate)

            tsTopRightMenu.Items.Insert(4, tshStartDate)
            Try
                dtpStartDate.Value = SetDateToDateTimePicker(Me.StartDate)
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
            End Try
            dtpStartDate.Width = 100

            dtpEndDate = New DateTimePicker
            dtpEndDate.CustomFormat = "dd/MM/yy"
            dtpEndDate.Width = 100
            dtpEndDate.Format = DateTimePickerFormat.Custom
            tshEndDate = New ToolStripControlHost(dtpEndDate)
            tsTopRightMenu.Items.Insert(8, tshEndDate)

            Try
                dtpEndDate.Value = SetDateToDateTimePicker(Me.EndDate)
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
            End Try
            tshStartDate.Visible = False
            tshEndDate.Visible = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One-time setup the host calls after configuring the control; later calls do nothing. The
    ''' group combo index is taken from doGroupByPrice first, the pickers are built before
    ''' SetTypeMode can show them, and StartInitialPermission may already send the first request.
    ''' bLoaded is set last, so setters triggered during these steps only store values.
    ''' </summary>
    Public Sub LoadControl()
        Try
            If Not bLoaded Then
                If Me.doGroupByPrice Then
                    tsComboxGroupPrice.SelectedIndex = 1
                Else
                    tsComboxGroupPrice.SelectedIndex = 0
                End If
                InitialDateTimePicker()
                SetGraphHeightWidth()
                initialAutoComplete()
                SetBgColor()
                SetToolTipText()
                SetShowDescription()
                IsValidIntervalDay()


                SetTypeMode()
                SetPermissionGroupPrice()
                SetSelectionRangeMonthCalendar()
                tstxtInterval.Text = Interval
                StartInitialPermission()
                SetToolStripColor()
                SetToolStripRenderMode()
                PictureBox1.Refresh()
                bLoaded = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub SetBgColor()
        Try
            With oGraphPanel
                PictureBox1.BackColor = .m_BgColor
                Me.BackColor = .m_BgColor
            End With
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' True in Previous mode, or in Between mode when the permission is Usable; otherwise the
    ''' function's default False is returned, and after load the chart is repainted.
    ''' </summary>
    Private Function CanUseThisPermission() As Boolean
        Try
            If oGraphPanel IsNot Nothing Then
                If TypeMode = enumMode.Previous Then
                    CanUseThisPermission = True
                ElseIf oGraphPanel.ActiveType.Permission = enumPermission.Usable Then
                    CanUseThisPermission = True
                End If
            End If

            If bLoaded AndAlso CanUseThisPermission = False Then
                PictureBox1.Refresh()
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Message parser reused for every broadcast line; DataIn loads each line into it before any
    ''' filter, so its fields describe the latest message even when that message is ignored.
    ''' </summary>
    Dim oMsg As New TorneRel.Libraries.BroadcastMsg.Message

    ''' <summary>
    ''' Entry point for live broadcast text. A message is dropped when no symbol is set, a history
    ''' request is in flight, the text is empty, or Between mode has an end date before CurDate. LE
    ''' and 3S trades for the current symbol set Last, Prev, Ceiling and Floor and reach the model
    ''' through Update; 3N and SS messages adjust only limits or Prev. String comparisons here
    ''' ignore case under Option Compare Text.
    ''' </summary>
    Public Sub DataIn(ByVal Text As String)
        Try

            Text = Text.Trim()
            oMsg.DataInMsg(Text)

            If oGraphPanel.strSymbolList.Trim() = "" OrElse (oGraphPanel.strSymbolList.Trim() <> "" AndAlso oGraphPanel.bGetWs = False) Then

                Exit Sub
            End If

            If Text = "" Then
                Exit Sub
            End If

            If IsBetweenCurrentDay() = False Then
                Exit Sub
            End If

            ' These stay 0 unless a branch below fills them; the 3N and SS branches never set
            ' Last, so for them the Update call is skipped and only a redraw happens.
            Dim bIsData As Boolean = False
            Dim Last, offerprice, bidvol, offervol As Double
            ' LE lines count only when their symbol field equals the current symbol; Prev is taken
            ' straight from the previous-closing field.
            If oMsg.MsgType = "LE" AndAlso oGraphPanel.strSymbolList = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.Symbol) Then
                bIsData = True
                Last = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.Last)
                bidvol = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.Volume)
                If oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.SPSide) = "B" Then
                    offerprice = bidvol
                    offervol = 0
                ElseIf oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.SPSide) = "S" Then
                    offervol = bidvol
                    offerprice = 0
                End If

                oGraphPanel.Last = Last
                oGraphPanel.Prev = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_LE.PreviousClosing)
                ' LE limits sit at fixed offsets from the end of the message, the third- and
                ' second-last fields: with 20 fields, indexes 17 and 18 are read. A non-numeric
                ' field falls back to 99999.
                If IsNumeric(oMsg.GetValue(oMsg.GetFieldCount() - 3)) Then
                    oGraphPanel.Ceiling = oMsg.GetValue(oMsg.GetFieldCount() - 3)
                Else
                    oGraphPanel.Ceiling = 99999
                End If
                If IsNumeric(oMsg.GetValue(oMsg.GetFieldCount() - 2)) Then
                    oGraphPanel.Floor = oMsg.GetValue(oMsg.GetFieldCount() - 2)
                Else
                    oGraphPanel.Floor = 99999
                End If


            ElseIf oMsg.MsgType = "3S" AndAlso oGraphPanel.strSymbolList = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.Symbol) Then
                bIsData = True
                Last = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.Last)
                bidvol = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.Volume)
                Dim change3S As Double = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.ChangeValue)
                If oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.SPSide) = "B" Then
                    offerprice = bidvol
                    offervol = 0
                ElseIf oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.SPSide) = "S" Then
                    offervol = bidvol
                    offerprice = 0
                End If
                ' 3S carries a change rather than a previous price, so Prev is rebuilt as Last
                ' minus the change: Last 850.5 with change 2.5 gives 848. With Last 0, Prev stays
                ' 0 instead of becoming the negated change.
                Dim prev As Double = 0
                If Last > 0 Then
                    prev = Last - change3S
                End If

                oGraphPanel.Last = Last
                oGraphPanel.Prev = prev
                ' 3S keeps its limits one field later than LE, in the second-last and last fields:
                ' indexes 18 and 19 of 20.
                If IsNumeric(oMsg.GetValue(oMsg.GetFieldCount() - 2)) Then
                    oGraphPanel.Ceiling = oMsg.GetValue(oMsg.GetFieldCount() - 2)
                Else
                    oGraphPanel.Ceiling = 99999
                End If
                If IsNumeric(oMsg.GetValue(oMsg.GetFieldCount() - 1)) Then
                    oGraphPanel.Floor = oMsg.GetValue(oMsg.GetFieldCount() - 1)
                Else
                    oGraphPanel.Floor = 99999
                End If
            ElseIf oMsg.MsgType = "3N" AndAlso oGraphPanel.strSymbolList = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3S.Symbol) Then
                bIsData = True
                ' Only messages with more than 15 fields supply limits; shorter 3N messages still
                ' count as data and trigger a redraw.
                If oMsg.GetFieldCount() > 15 Then
                    oGraphPanel.Ceiling = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3N.Ceiling)
                    oGraphPanel.Floor = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.TFEX_3N.Floor)
                End If
            ElseIf oMsg.MsgType = "SS" Then
                Dim arrSS() As String = Nothing
                Dim strSS As String = Text
                Dim strTemp As String = ""
                ' SS identifies the instrument through a different field, so its symbol is
                ' translated through dictSymbolSecnum and must equal the current symbol; an
                ' unmapped or different value ends processing.
                strTemp = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_SS.Symbol)
                Dim strSecNum As String = ""
                If dictSymbolSecnum.ContainsKey(strTemp) Then
                    strSecNum = dictSymbolSecnum(strTemp)
                End If
                If strSecNum = "" Then
                    Exit Sub
                End If
                If strSecNum <> oGraphPanel.strSymbolList Then
                    Exit Sub
                End If

                arrSS = Split(strSS, ",")
                ' The first three characters are dropped before splitting on semicolons. A RESET
                ' in index 27 applies only to symbols listed in arrListOfSymbolDRx, and it moves
                ' Prev to the current Last before the new limits are taken.
                strSS = strSS.Substring(3, strSS.Length - 3)
                arrSS = Split(strSS, ";")
                If arrSS.Length >= 28 AndAlso arrSS(27).Trim() <> "" AndAlso arrSS(27).Trim().ToUpper() = "RESET" AndAlso arrListOfSymbolDRx.Contains(strSecNum) = True Then
                    bIsData = True
                    With oGraphPanel
                        .Prev = oGraphPanel.Last
                        .Ceiling = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_SS.DRxCiel)
                        .Floor = oMsg.GetValue(TorneRel.Libraries.BroadcastMsg.Message.SET_SS.DRxFloor)
                    End With
                End If
            End If

            ' Only trades with a positive Last reach the model, while every accepted message
            ' repaints and gives an existing expand window a regenerated price table.
            If bIsData Then
                If Last > 0 Then
                    oGraphPanel.Update(Last, bidvol, offerprice, offervol)

                End If
                PictureBox1.Refresh()


                If frmExpand IsNot Nothing Then
                    frmExpand.strExpand = oGraphPanel.GenerateExpandPrice
                    frmExpand.DrawGridExpand()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub

    Public Sub OnEsc()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Puts the current symbol back into the combo and focuses it for editing, but only when no
    ''' request is in flight.
    ''' </summary>
    Public Sub OnSpacebar()
        If oGraphPanel.bGetWs = True Then
            ComboBox1.Text = SymbolList
            ComboBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Load-time counterpart of the SymbolList setter: builds permissions, tooltip and description,
    ''' then requests data if a symbol was set before load.
    ''' </summary>
    Private Sub StartInitialPermission()

        Try
            InitialPermission()
            SetToolTipText()
            SetShowDescription()
            If oGraphPanel.strSymbolList <> "" Then
                GetWebservice()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one history request and marks the control busy. It runs only when no request is
    ''' pending, a symbol is set and the mode is permitted. bGetWs is cleared first, so a second
    ''' call before the reply is ignored until ws_ReturnValueCompleted restores it in its Finally.
    ''' The payload joins symbol, day count, the numeric value of TypeMode, both dates through
    ''' DateFormatGetWs, and the day limit with '|', e.g.
    ''' ABC|5|&lt;mode&gt;|&lt;start&gt;|&lt;end&gt;|30.
    ''' </summary>
    Private Sub GetWebservice()
        Dim msg As String = ""
        Try
            If oGraphPanel.bGetWs AndAlso oGraphPanel.strSymbolList <> "" AndAlso CanUseThisPermission() = True Then

                oGraphPanel.bGetWs = False

                DisableMenuWhenLoading()

                PictureBox1.Refresh()
                If SymbolType = enumType.eSet Then
                    msg = oGraphPanel.strSymbolList & "|" & Interval & "|" & TypeMode & "|" & DateFormatGetWs(StartDate) & "|" & DateFormatGetWs(EndDate) & "|" & oGraphPanel.ActiveType.HistoricalDay

                    DetectErrorMsg("GetWebService : " & "081 : " & msg, Nothing)

                    ' Asynchronous: the call returns at once and the reply arrives in
                    ' ws_ReturnValueCompleted. eSet symbols use operation code 081 and eTfex
                    ' symbols 082, with otherwise identical payloads.
                    ws.ReturnValueAsync(strKeyAuth, "081", msg)
                    RaiseEvent StartGetWs(oGraphPanel.strSymbolList, "SET")
                ElseIf SymbolType = enumType.eTfex Then
                    msg = oGraphPanel.strSymbolList & "|" & Interval & "|" & TypeMode & "|" & DateFormatGetWs(StartDate) & "|" & DateFormatGetWs(EndDate) & "|" & oGraphPanel.ActiveType.HistoricalDay
                    DetectErrorMsg("GetWebService : " & "082 : " & msg, Nothing)

                    ws.ReturnValueAsync(strKeyAuth, "082", msg)
                    RaiseEvent StartGetWs(oGraphPanel.strSymbolList, "TFEX")
                End If

                ' Echoes the values actually sent back into the toolbar, since the request may
                ' follow an interval clamp or a typed symbol.
                tstxtInterval.Text = Interval
                ComboBox.Text = oGraphPanel.strSymbolList
                RaiseEvent EnableLoading()

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Compares the picker values, not StartDate and EndDate, so it also checks a pick that has not
    ''' been stored yet. A start after the end warns and returns False; equal dates pass.
    ''' </summary>
    Private Function IsValidStartEndDate() As Boolean
        Dim ret As Boolean = True
        Try


            If dtpStartDate.Value > dtpEndDate.Value Then
                MsgBox("Invalid selection between StartDate and EndDate.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
                PictureBox1.Focus()
                ret = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Pushes the stored dates into the month calendars; a date IsDate rejects leaves that
    ''' calendar's selection as it was.
    ''' </summary>
    Private Sub SetSelectionRangeMonthCalendar()
        Try


            If IsDate(StartDate) Then
                mcStartDate.SelectionRange.Start = StartDate
                mcStartDate.SelectionRange.End = StartDate
                mcStartDate.SelectionStart = StartDate
                mcStartDate.SelectionEnd = StartDate
            End If
            If IsDate(EndDate) Then
                mcEndDate.SelectionRange.Start = EndDate
                mcEndDate.SelectionRange.End = EndDate
                mcEndDate.SelectionStart = EndDate
                mcEndDate.SelectionEnd = EndDate
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the active day limit, e.g. HistoricalDay 30 gives "* Limit 30 Day(s).".
    ''' </summary>
    Private Sub SetShowDescription()
        Try


            tslblDesc.Text = "* " & "Limit " & oGraphPanel.ActiveType.HistoricalDay & " Day(s)."
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the calendar. On showing, it is placed half-way down the toolbar; if it would
    ''' overrun the picture box's right edge, it is pulled left to end there and its Top is
    ''' multiplied by 2.5. For example, toolbar Top 0 and Height 25 give Top 12 (12.5 rounded to
    ''' even) and then 30.
    ''' </summary>
    Private Sub SetShowCalendarEndDate()
        Try


            If mcEndDate.Visible Then
                mcEndDate.Visible = False
            Else
                mcEndDate.Top = tsTopRightMenu.Top + tsTopRightMenu.Height / 2
                If mcEndDate.Left + mcEndDate.Width > PictureBox1.Width Then
                    mcEndDate.Left = PictureBox1.Width - mcEndDate.Width
                    mcEndDate.Top *= 2.5
                End If



                mcEndDate.Visible = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle and placement rule as SetShowCalendarEndDate, applied to the start calendar.
    ''' </summary>
    Private Sub SetShowCalendarStartDate()
        Try


            If mcStartDate.Visible Then
                mcStartDate.Visible = False
            Else
                mcStartDate.Top = tsTopRightMenu.Top + tsTopRightMenu.Height / 2
                If mcStartDate.Left + mcStartDate.Width > PictureBox1.Width Then
                    mcStartDate.Left = PictureBox1.Width - mcStartDate.Width
                    mcStartDate.Top *= 2.5
                End If


                mcStartDate.Visible = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Empty; all setup runs in LoadControl, which the host calls.
    ''' </summary>
    Private Sub wcVolumeAtPrice_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Completes the request GetWebservice started. The reply is lowercased and rejected if empty
    ''' or containing "exception". Otherwise the model is cleared, keeping the symbol, and refilled
    ''' from boardlot#rows,prev,last,ceiling,floor, where rows are '|'-separated with four
    ''' ';'-separated numbers each. For example, 100#10;500;200;300|10.5;80;0;80,9.8,10.5,12,8 sets
    ''' BoardLot 100, adds two rows, and sets Prev 9.8, Last 10.5, Ceiling 12 and Floor 8.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted


        Try

            Dim Msg As String
            Try

                ' Reading Result throws when the call failed; the fallback text contains
                ' "exception", so the check below skips parsing and bException stays True.
                Msg = e.Result
            Catch exx As Exception
                Msg = "An exception occurred during the operation, making the result invalid.  Check InnerException for exception details."
                oGraphPanel.bException = True
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, exx)
            End Try
            Msg = Msg.ToLower()
            If Msg.Trim() <> "" AndAlso InStr(Msg, "exception") <= 0 Then
                ' The symbol is saved around Clear and written back, so the reloaded chart keeps
                ' the same symbol whatever Clear resets.
                Dim strTempSymbolList As String = oGraphPanel.SymbolList
                oGraphPanel.Clear()
                oGraphPanel.SymbolList = strTempSymbolList

                ' A reply without '#' only clears the chart, and one whose part after '#' has no
                ' comma likewise adds nothing.
                If InStr(Msg, "#") >= 1 Then
                    Dim arr() As String
                    arr = Split(Msg, "#")

                    If IsNumeric(arr(0)) Then
                        BoardLot = CType(arr(0), Integer)
                    Else
                        BoardLot = 1
                    End If

                    Msg = arr(1)
                    If InStr(Msg, ",") >= 1 Then
                        Dim Spliter() As String = Msg.Split(","c)
                        Dim MsgBuy() As String = Nothing
                        Dim MsgData() As String = Nothing
                        If Spliter(0) <> "" Then
                            MsgBuy = Spliter(0).Split("|"c)

                            For i As Integer = 0 To MsgBuy.GetLength(0) - 1
                                Try
                                    MsgData = MsgBuy(i).Split(";"c)
                                    ' A row that does not split into four convertible numbers is
                                    ' skipped silently, so one bad row does not abort the load.
                                    oGraphPanel.Add(CType(MsgData(0), Double), CType(MsgData(1), Decimal), CType(MsgData(2), Decimal), CType(MsgData(3), Decimal))
                                Catch ex As Exception

                                End Try
                            Next
                        End If
                        ' Indexes 1 to 4 must exist: a reply with fewer comma parts throws here
                        ' into the outer Catch, keeping the rows already added and leaving
                        ' bException unchanged.
                        oGraphPanel.Prev = CType(Spliter(1), Double)
                        oGraphPanel.Last = CType(Spliter(2), Double)

                        ' eSet prices use a two-decimal format, while eTfex derives the format
                        ' from the text of Last through InitialDecimal.
                        oGraphPanel.strDecimal = "#,##0.00"
                        If SymbolType = enumType.eTfex Then
                            oGraphPanel.strDecimal = InitialDecimal(Spliter(2))


                        End If

                        If IsNumeric(Spliter(3)) Then
                            oGraphPanel.Ceiling = Spliter(3)
                        End If
                        If IsNumeric(Spliter(4)) Then
                            oGraphPanel.Floor = Spliter(4)
                        End If

                    End If
                End If

                ' Reached only for replies that passed the empty and exception checks.
                oGraphPanel.bException = False

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        Finally
            ' Runs whatever happened above, so the busy flag, the loading events and the menu
            ' state are restored after every reply: LoadComplete is raised for the symbol type,
            ' bGetWs goes back to True, and the chart and menu are refreshed on the control's
            ' thread.
            oGraphPanel.intLastIndex = 0
            If SymbolType = enumType.eSet Then
                RaiseEvent LoadComplete(oGraphPanel.strSymbolList, "SET")
            ElseIf SymbolType = enumType.eTfex Then
                RaiseEvent LoadComplete(oGraphPanel.strSymbolList, "TFEX")
            End If
            RaiseEvent Disableloading()
            oGraphPanel.bGetWs = True
            RefreshPictureBox()
            DisableMenuWhenLoading()
        End Try


    End Sub

    Private Delegate Sub RefreshPictureBoxHandler()
    Private Sub RefreshPictureBox()
        Try
            If Me.InvokeRequired Then
                Dim d As New RefreshPictureBoxHandler(AddressOf RefreshPictureBox)
                Me.Invoke(d, New Object() {})
            Else
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks reach the model only when loaded and idle, with the grouped or ungrouped rows
    ''' matching what Paint draws; the area the model reports in oldRect is invalidated before the
    ''' full refresh.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        Try
            If bLoaded AndAlso oGraphPanel.bGetWs Then
                Using g As Graphics = Graphics.FromHwnd(PictureBox1.Handle)
                    If doGroupByPrice Then
                        oGraphPanel.OnMouseClick(g, e.X, e.Y, ComboBox1.Width, oGraphPanel.GraphGroupItems)
                    Else
                        oGraphPanel.OnMouseClick(g, e.X, e.Y, ComboBox1.Width, oGraphPanel.GraphItems)
                    End If
                End Using

                If oGraphPanel.oldRect.IsEmpty = False Then
                    PictureBox1.Invalidate(oGraphPanel.oldRect)

                End If
                VisibleMonthCalendar()
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Grouped drawing needs grouping on, a numeric period, and the period box enabled or visible;
    ''' the grouping is recomputed from that text on every paint. Once that branch is chosen it
    ''' exits even when no groups result, so nothing is drawn then. Every other case draws the
    ''' ungrouped rows.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint


        Try
            If bLoaded AndAlso oGraphPanel IsNot Nothing Then
                If doGroupByPrice AndAlso IsNumeric(tsTextBoxPeriod.Text) Then
                    If tsTextBoxPeriod.Enabled OrElse tsTextBoxPeriod.Visible Then
                        oGraphPanel.GroupPriceByPeriod(tsTextBoxPeriod.Text)
                        If oGraphPanel.GraphGroupItems IsNot Nothing Then
                            oGraphPanel.Draw(e.Graphics, oGraphPanel.GraphGroupItems)
                        End If
                        Exit Sub
                    End If
                End If
                oGraphPanel.Draw(e.Graphics, oGraphPanel.GraphItems)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes before load are ignored because LoadControl copies the size through
    ''' SetGraphHeightWidth.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            If bLoaded Then
                oGraphPanel.Width = PictureBox1.Width
                oGraphPanel.Height = PictureBox1.Height
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Every press raises Activated, even before load. After load, a right press raises OpenWith
    ''' with the symbol (empty when none), and a left press starts a drag carrying the symbol and
    ''' the colour GetCompareColor chooses from Prev and Last.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles PictureBox1.MouseDown

        Try
            RaiseEvent Activated()


            If bLoaded Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If Me.SymbolList <> "" Then
                        RaiseEvent OpenWith(oGraphPanel.strSymbolList)
                    Else
                        RaiseEvent OpenWith("")
                    End If
                End If

                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If oGraphPanel.strSymbolList <> "" Then
                        Dim compareColor As Color = oGraphPanel.GetCompareColor(oGraphPanel.Prev, oGraphPanel.Last)
                        RaiseEvent Drag(oGraphPanel.strSymbolList, compareColor)

                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub

    ''' <summary>
    ''' FlagMouseWheel is True after the wheel scrolls a closed combo, which stops
    ''' SelectedValueChanged from loading the scrolled-to symbol; opening the drop-down clears it.
    ''' </summary>
    Private FlagKeyDown As Boolean
    Private FlagMouseWheel As Boolean
    ''' <summary>
    ''' Only builds the designer controls and assigns this instance to frmMainAppRef; data setup
    ''' waits for LoadControl.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Try
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            frmMainAppRef = Me
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Decides which symbols may be loaded: only text present in ComboBox1's
    ''' AutoCompleteCustomSource passes, so the host must fill that source before a symbol can be
    ''' chosen after load.
    ''' </summary>
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean
        Return ComboBox1.AutoCompleteCustomSource.Contains(text)
    End Function

    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        FlagMouseWheel = False
    End Sub

    ''' <summary>
    ''' Enter handler used when autocomplete is on. A known symbol goes through the SymbolList
    ''' setter and may fetch; empty text clears the chart and raises the three host events with
    ''' empty strings, without any request; any other text just empties the box.
    ''' </summary>
    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        Try
            If e.KeyCode = Keys.Enter AndAlso bAutoComplete = True AndAlso FlagKeyDown = False Then
                FlagKeyDown = False
                VisibleMonthCalendar()
                If CheckInAutoComplete(ComboBox1.Text.ToUpper()) = True Then
                    SymbolList = ComboBox1.Text.Trim.ToUpper()
                ElseIf ComboBox1.Text = "" Then
                    ' Set on the field directly, bypassing the SymbolList setter, so no request is
                    ' made for the empty symbol.
                    oGraphPanel.strSymbolList = ""

                    oGraphPanel.Clear()
                    PictureBox1.Refresh()
                    RaiseEvent ItemChange("", TypeMode, Interval, StartDate, EndDate)
                    RaiseEvent StartGetWs("", "")
                    RaiseEvent LoadComplete("", "")
                Else
                    ComboBox1.Text = ""
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same three outcomes as ComboBox1_KeyDown, for Enter (character 13) when autocomplete is off.
    ''' </summary>
    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Try
            '13 --> Enter, 27 --> Esc, 32 --> SpaceBar IN Asc

            If Asc(e.KeyChar) = 13 AndAlso bAutoComplete = False Then
                FlagKeyDown = False
                VisibleMonthCalendar()
                If CheckInAutoComplete(ComboBox1.Text.ToUpper()) = True Then
                    SymbolList = ComboBox1.Text.Trim.ToUpper()
                ElseIf ComboBox1.Text = "" Then
                    oGraphPanel.strSymbolList = ""

                    oGraphPanel.Clear()
                    PictureBox1.Refresh()
                    RaiseEvent ItemChange("", TypeMode, Interval, StartDate, EndDate)
                    RaiseEvent StartGetWs("", "")
                    RaiseEvent LoadComplete("", "")

                Else
                    ComboBox1.Text = ""
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A wheel over the open list is an ordinary selection; over the closed box it only scrolls
    ''' through items, so FlagMouseWheel stops the resulting SelectedValueChanged from loading them.
    ''' </summary>
    Private Sub ComboBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox1.MouseWheel
        Try
            VisibleMonthCalendar()
            If ComboBox1.DroppedDown AndAlso ComboBox1.Visible Then
                FlagMouseWheel = False
            Else
                FlagMouseWheel = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Picking from the list loads the symbol only when it differs from the current one
    ''' (case-insensitively under Option Compare Text), autocomplete is on, the change did not come
    ''' from the wheel, and the combo is visible.
    ''' </summary>
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        Try
            If oGraphPanel.strSymbolList <> ComboBox1.Text.Trim.ToUpper() AndAlso bAutoComplete AndAlso Not FlagMouseWheel AndAlso ComboBox1.Visible Then
                FlagKeyDown = False
                VisibleMonthCalendar()
                If CheckInAutoComplete(ComboBox1.Text.ToUpper()) = True Then
                    SymbolList = ComboBox1.Text.Trim.ToUpper()
                ElseIf ComboBox1.Text = "" Then
                    oGraphPanel.strSymbolList = ""
                    oGraphPanel.Clear()
                    PictureBox1.Refresh()
                    RaiseEvent ItemChange("", TypeMode, Interval, StartDate, EndDate)
                    RaiseEvent StartGetWs("", "")
                    RaiseEvent LoadComplete("", "")
                Else
                    ComboBox1.Text = ""
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the day-count box validates the text and, if it is accepted, requests data;
    ''' GetWebservice itself ignores the call while a request is in flight.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tstxtInterval.KeyPress
        Try
            '13 --> Enter, 27 --> Esc, 32 --> SpaceBar IN Asc
            If Asc(e.KeyChar) = 13 AndAlso bLoaded Then
                If IsValidInterval() Then
                    GetWebservice()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False unless a branch sets it. In Previous mode the text must be a whole number from
    ''' 0 to the day limit. With a limit of 30, "5", "5." and "5.0" are accepted and stored in
    ''' Interval, while "5.5", "31", "-1" and "abc" get a warning and the box reverts to Interval.
    ''' In Between mode the pickers are checked instead and restored to the stored dates on failure.
    ''' </summary>
    Private Function IsValidInterval() As Boolean

        Try
            If TypeMode = enumMode.Previous Then
                If IsNumeric(tstxtInterval.Text) AndAlso InStr(tstxtInterval.Text, ".") < 1 Then
                    If CType(tstxtInterval.Text, Double) <= oGraphPanel.ActiveType.HistoricalDay AndAlso CType(tstxtInterval.Text, Double) >= 0 Then
                        Interval = tstxtInterval.Text
                        IsValidInterval = True
                    Else
                        MsgBox("Previous day(s) is not valid.(Integer only between 0 - " & oGraphPanel.ActiveType.HistoricalDay & ")", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Alert Warning")
                        tstxtInterval.Text = Interval
                        tstxtInterval.Focus()
                    End If
                Else
                    Dim bIsWholeNumber As Boolean = False
                    If IsNumeric(tstxtInterval.Text) Then
                        Dim arr() As String
                        arr = Split(tstxtInterval.Text, ".")
                        Dim strTemp As String = arr(1)
                        If strTemp = "" Then
                            strTemp = 0
                        End If
                        If IsNumeric(strTemp) AndAlso CType(strTemp, Double) = 0 Then
                            bIsWholeNumber = True
                            If CType(tstxtInterval.Text, Double) <= oGraphPanel.ActiveType.HistoricalDay AndAlso CType(tstxtInterval.Text, Double) >= 0 Then
                                Interval = tstxtInterval.Text
                                IsValidInterval = True
                            Else
                                MsgBox("Previous day(s) is not valid.(Integer only between 0 - " & oGraphPanel.ActiveType.HistoricalDay & ")", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Alert Warning")
                                tstxtInterval.Text = Interval
                                tstxtInterval.Focus()
                            End If
                        End If
                    End If
                    If bIsWholeNumber = False Then
                        MsgBox("Previous day(s) is not valid.(Integer only between 0 - " & oGraphPanel.ActiveType.HistoricalDay & ")", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Alert Warning")
                        tstxtInterval.Text = Interval
                        tstxtInterval.Focus()
                    End If

                End If
            Else
                If IsValidStartEndDate() Then
                    IsValidInterval = True
                Else
                    dtpStartDate.Value = SetDateToDateTimePicker(StartDate)
                    dtpEndDate.Value = SetDateToDateTimePicker(EndDate)
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Selecting the whole day count on click lets typing replace it.
    ''' </summary>
    Private Sub TextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tstxtInterval.MouseUp

        RaiseEvent Activated()
        Try
            tstxtInterval.SelectAll()
            tstxtInterval.Focus()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Also bound to the start text box; the end calendar is hidden first so these buttons never
    ''' leave both calendars open.
    ''' </summary>
    Private Sub tsbtnStartDate_Click(sender As Object, e As EventArgs) Handles tsbtnStartDate.Click, _
                                                                                    tstxtStartDate.Click
        Try

            mcEndDate.Visible = False
            SetShowCalendarStartDate()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub tsbtnEndDate_Click(sender As Object, e As EventArgs) Handles tsbtnEndDate.Click, _
                                                                             tstxtEnddate.Click
        Try

            mcStartDate.Visible = False
            SetShowCalendarEndDate()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called when the start picker closes: a valid range is stored in StartDate and reported
    ''' through ItemChange, while an invalid one puts the picker back to the stored date. No data is
    ''' requested until Go or Enter.
    ''' </summary>
    Private Sub DtpStartDateChanged()
        Try
            Dim strTemp As String = ""
            If bLoaded Then
                If IsValidStartEndDate() Then
                    strTemp = GetDateFromDateTimePicker(dtpStartDate.Value)
                    StartDate = strTemp
                    RaiseEvent ItemChange(SymbolList, TypeMode, Interval, StartDate, EndDate)


                ElseIf IsDate(StartDate) Then
                    dtpStartDate.Value = SetDateToDateTimePicker(strStartDate)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' End-date counterpart of DtpStartDateChanged, storing into EndDate.
    ''' </summary>
    Private Sub dtpEndDateChanged()
        Try
            Dim strTemp As String = ""
            If bLoaded Then
                If IsValidStartEndDate() Then
                    strTemp = GetDateFromDateTimePicker(dtpEndDate.Value)
                    EndDate = strTemp
                    RaiseEvent ItemChange(SymbolList, TypeMode, Interval, StartDate, EndDate)

                ElseIf IsDate(EndDate) Then
                    dtpEndDate.Value = SetDateToDateTimePicker(strEndDate)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub dtpStartDate_CloseUp(sender As Object, e As EventArgs) Handles dtpStartDate.CloseUp
        Try
            DtpStartDateChanged()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the picker to the stored date each time it opens, discarding any unstored value left
    ''' by an earlier refused pick.
    ''' </summary>
    Private Sub dtpStartDate_DropDown(sender As Object, e As EventArgs) Handles dtpStartDate.DropDown
        Try
            dtpStartDate.Value = SetDateToDateTimePicker(strStartDate)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub dtpEndDate_DropDown(sender As Object, e As EventArgs) Handles dtpEndDate.DropDown
        Try
            dtpEndDate.Value = SetDateToDateTimePicker(strEndDate)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub dtpEndDate_CloseUp(sender As Object, e As EventArgs) Handles dtpEndDate.CloseUp
        Try

            dtpEndDateChanged()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the calendar, then validates with the picker values. A year of 2500 or more is reduced
    ''' by 543 before storing, e.g. 2560 becomes 2017; on failure the calendar selection and text
    ''' box return to the stored StartDate.
    ''' </summary>
    Private Sub mcStartDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles mcStartDate.DateSelected
        Dim strTemp As String = ""
        Try
            If bLoaded Then
                mcStartDate.Visible = False
                If IsValidStartEndDate() Then

                    strTemp = mcStartDate.SelectionRange.Start.ToString("yyyy/MM/dd")
                    If CType(strTemp, Date).Year >= 2500 Then
                        strTemp = CType(strTemp, Date).Year - 543 & "/" & CType(strTemp, Date).ToString("MM/dd")

                    End If
                    StartDate = strTemp
                    RaiseEvent ItemChange(SymbolList, TypeMode, Interval, StartDate, EndDate)

                Else
                    If IsDate(StartDate) Then
                        mcStartDate.SelectionRange.Start = StartDate
                        mcStartDate.SelectionRange.End = StartDate
                        mcStartDate.SelectionStart = StartDate
                        mcStartDate.SelectionEnd = StartDate
                    End If
                    tstxtStartDate.Text = ConvertShowDate(StartDate)
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as mcStartDate_DateSelected for the end calendar and EndDate.
    ''' </summary>
    Private Sub mcEndDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles mcEndDate.DateSelected
        Dim strTemp As String = ""
        Try
            If bLoaded Then
                mcEndDate.Visible = False
                If IsValidStartEndDate() Then
                    strTemp = mcEndDate.SelectionRange.Start.ToString("yyyy/MM/dd")
                    If CType(strTemp, Date).Year >= 2500 Then
                        strTemp = CType(strTemp, Date).Year - 543 & "/" & CType(strTemp, Date).ToString("MM/dd")
                    End If
                    EndDate = strTemp
                    RaiseEvent ItemChange(SymbolList, TypeMode, Interval, StartDate, EndDate)

                Else
                    If IsDate(EndDate) Then
                        mcEndDate.SelectionRange.Start = EndDate
                        mcEndDate.SelectionRange.End = EndDate
                        mcEndDate.SelectionStart = EndDate
                        mcEndDate.SelectionEnd = EndDate
                    End If
                    tstxtEnddate.Text = ConvertShowDate(EndDate)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ignored before load, while SetLoadTypeMode fills the list. After load the chosen text sets
    ''' TypeMode, which re-lays out the toolbar, and ItemChange reports it; the comparisons with
    ''' "Between" and "Previous" ignore case under Option Compare Text.
    ''' </summary>
    Private Sub tscmbMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscmbMode.SelectedIndexChanged
        Try
            If tscmbMode.SelectedItem IsNot Nothing AndAlso bLoaded Then
                VisibleMonthCalendar()

                If tscmbMode.SelectedItem = "Between" Then
                    TypeMode = enumMode.Between
                ElseIf tscmbMode.SelectedItem = "Previous" Then
                    TypeMode = enumMode.Previous
                End If
                RaiseEvent ItemChange(SymbolList, TypeMode, Interval, StartDate, EndDate)

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub tsTopRightMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles tsTopRightMenu.MouseDown
        VisibleMonthCalendar()
    End Sub

    ''' <summary>
    ''' Go requests data only when idle and the current mode's input validates; the calendars are
    ''' hidden either way.
    ''' </summary>
    Private Sub tsbtnGo_Click(sender As Object, e As EventArgs) Handles tsbtnGo.Click
        Try
            If bLoaded Then
                If oGraphPanel.bGetWs = True AndAlso IsValidInterval() Then
                    GetWebservice()
                End If
            End If
            VisibleMonthCalendar()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking any of these toolbar parts dismisses an open calendar.
    ''' </summary>
    Private Sub VisibleMonthCalendar_Click(sender As Object, e As EventArgs) Handles tslblMode.Click, tscmbMode.Click, _
                                                                                tsSeparatorBeforeStart.Click, ComboBox1.Click, tslblStartDate.Click, _
                                                                                 tslblEndDate.Click, tstxtEnddate.Click, tsSeparatorBeforePrevious.Click, ToolStripSeparator3.Click, _
                                                                                 tstxtStartDate.Click, ToolStripSeparator1.Click, tslblDesc.Click
        Try
            VisibleMonthCalendar()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag from the symbol box just as from the chart, but without the bLoaded check the
    ''' chart applies.
    ''' </summary>
    Private Sub ComboBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles ComboBox1.MouseDown
        Try
            If oGraphPanel.strSymbolList <> "" Then
                Dim compareColor As Color = oGraphPanel.GetCompareColor(oGraphPanel.Prev, oGraphPanel.Last)
                RaiseEvent Drag(oGraphPanel.strSymbolList, compareColor)

            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Public frmExpand As frmExpandGroupPrice

    ''' <summary>
    ''' The expand form is created once and reused; it opens modally, and while it exists DataIn
    ''' refreshes its table on each live update. An empty generated table shows a warning instead.
    ''' </summary>
    Private Sub tsButtonExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsButtonExpand.Click

        Try
            Dim ExpandText As String = oGraphPanel.GenerateExpandPrice
            If ExpandText <> "" Then
                If frmExpand Is Nothing Then
                    frmExpand = New frmExpandGroupPrice
                    frmExpand.refMain = Me
                End If
                frmExpand.strExpand = oGraphPanel.GenerateExpandPrice
                frmExpand.ShowDialog()
            Else

                MsgBox("Please select range of price !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Switches Paint and MouseUp between grouped and ungrouped rows; LoadControl uses it for the
    ''' group combo's starting index, and SetPermissionGroupPrice may override it.
    ''' </summary>
    Public doGroupByPrice As Boolean
    Public SupportGroupPriceSET As Boolean
    Public SupportGroupPriceTFEX As Boolean

    ''' <summary>
    ''' Index 1 turns grouping on and enables the expand button and period box; any other index
    ''' turns grouping off. Focus then returns to the symbol combo.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsComboxGroupPrice.SelectedIndexChanged
        Try
            If tsComboxGroupPrice.SelectedIndex = 1 Then
                doGroupByPrice = True
                tsButtonExpand.Enabled = True
                tsTextBoxPeriod.Enabled = True
                PictureBox1.Refresh()
            Else
                doGroupByPrice = False
                tsButtonExpand.Enabled = False
                tsTextBoxPeriod.Enabled = False
                PictureBox1.Refresh()
            End If
            ComboBox.Focus()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each edit repaints the chart; a non-empty, non-numeric value also warns on every change, and
    ''' Paint falls back to ungrouped rows until the text is numeric again.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsTextBoxPeriod.TextChanged
        Try
            Dim strValue As String = tsTextBoxPeriod.Text
            If strValue <> "" Then
                If IsNumeric(strValue) Then
                    PictureBox1.Refresh()
                Else
                    MsgBox("Spread Price Value is not valid. Please fill again.(Only Numeric)", MsgBoxStyle.Exclamation, "Warning!")
                    PictureBox1.Refresh()

                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
End Class
