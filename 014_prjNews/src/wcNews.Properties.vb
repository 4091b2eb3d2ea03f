' Holds the news control's public settings and the routines that apply them to its child controls.
' Most appearance setters store a backing field and repaint only once `Loaded` is true; before
' that the value is just stored. Connection settings (proxy, timeout, keep-alive, SOAP and HTTP
' version, URL) are copied onto several web service client objects. `SymbolList` and
' `FilterSymbol` start a new search when they change. The resize routines lay out `ListView_news`
' and decide whether the date label and reset button fit. Every failure is caught and passed to
' `DetectErrorMsg` as "declaring type, method signature".
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports TorneRel.Libraries.Compression

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    Public Property BgTextBoxColor() As System.Drawing.Color
        Get
            Return m_BgTextBoxColor
        End Get
        Set(value As System.Drawing.Color)
            ' Assigning the current color again does nothing. A new color is repainted onto the
            ' keyword and symbol boxes only after the control has loaded.
            If Not m_BgTextBoxColor = value Then
                m_BgTextBoxColor = value
                If Loaded Then
                    SetBgTextBoxColor()
                End If
            End If
        End Set
    End Property
    Public Property FontTextBoxColor() As System.Drawing.Color
        Get
            Return m_FontTextBoxColor
        End Get
        Set(value As System.Drawing.Color)
            ' Same pattern as BgTextBoxColor, but for the text color of the two search boxes.
            If Not m_FontTextBoxColor = value Then
                m_FontTextBoxColor = value
                If Loaded Then
                    SetFontTextBoxColor()
                End If
            End If
        End Set
    End Property

    Public Property NewsForeign() As IndexZone
        Get
            Return m_NewsForeign
        End Get
        Set(value As IndexZone)
            ' Plain store, with no repaint or request.
            m_NewsForeign = value
        End Set
    End Property

    Public WriteOnly Property SetIProxy As Net.WebProxy
        Set(value As Net.WebProxy)
            ' The same proxy object is shared by all three clients. None of them is checked for
            ' Nothing here, so all three must exist before this is set.
            ws_of_wcNews.Proxy = value
            ws_tab.Proxy = value
            wsColumnist.Proxy = value
        End Set
    End Property


    Public Property MyProxyRSS As Net.WebProxy
        Get
            ' The RSS proxy is kept in `_MyProxyRSS` even when `oRSS` does not exist yet. It is
            ' copied to `oRSS` only if `oRSS` exists at the moment of assignment.
            Return _MyProxyRSS
        End Get
        Set(value As Net.WebProxy)
            _MyProxyRSS = value
            If Not oRSS Is Nothing Then
                oRSS.oProxy = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut As Integer
        Set(value As Integer)
            ' The timeout reaches only `ws_of_wcNews`; `ws_tab` and `wsColumnist` keep their own
            ' timeout.
            If Not ws_of_wcNews Is Nothing Then
                ws_of_wcNews.Timeout = value
            End If
        End Set
    End Property
    Public WriteOnly Property SetMyKeepAlive As Boolean
        Set(value As Boolean)
            ' `ws_of_wcNews` and `ws_tab` are skipped when Nothing, but `wsColumnist` is assigned
            ' without a check, so it must already exist.
            If Not ws_of_wcNews Is Nothing Then
                ws_of_wcNews.MyKeepAlive = value
            End If
            If Not ws_tab Is Nothing Then
                ws_tab.MyKeepAlive = value
            End If
            wsColumnist.MyKeepAlive = value
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion As System.Web.Services.Protocols.SoapProtocolVersion
        Set(value As System.Web.Services.Protocols.SoapProtocolVersion)
            ' Same fan-out as SetMyKeepAlive: two guarded clients, and `wsColumnist` assigned
            ' unconditionally.
            If Not ws_of_wcNews Is Nothing Then
                ws_of_wcNews.SoapVersion = value
            End If
            If Not ws_tab Is Nothing Then
                ws_tab.SoapVersion = value
            End If
            wsColumnist.SoapVersion = value

        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion As System.Version
        Set(value As System.Version)
            ' Same three clients and guards as the SOAP version setter, carrying the HTTP version
            ' instead.
            If Not ws_of_wcNews Is Nothing Then
                ws_of_wcNews.MyHttpVersion = value
            End If
            If Not ws_tab Is Nothing Then
                ws_tab.MyHttpVersion = value
            End If
            wsColumnist.MyHttpVersion = value
        End Set
    End Property

    ''' <summary>
    ''' set auto complete
    ''' </summary>
    Public Property AutoComplete() As Boolean
        Get
            Return m_AutoComplete
        End Get
        Set(ByVal value As Boolean)
            ' Only the field changes here. The symbol box switches between Suggest and None when
            ' initialAutoComplete reads this field.
            If Not m_AutoComplete = value Then
                m_AutoComplete = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' true = flash if news is not read ,false = not flash
    ''' </summary>
    Public Property Flash() As Boolean
        Get
            Return m_Flash
        End Get
        Set(ByVal value As Boolean)
            ' Stored only; nothing in this file repaints when the flag changes.
            If Not m_Flash = value Then
                m_Flash = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Title color of flash if news is not read ,
    ''' </summary>
    Public Property FlashColor() As Color
        Get
            Return m_FlashColor
        End Get
        Set(ByVal value As Color)
            If Not m_FlashColor = value Then
                m_FlashColor = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' true = highlight news in option , false = don't highlight
    ''' </summary>
    Public Property CheckBoxHighlight() As Boolean
        Get
            Return m_CheckBoxHighlight
        End Get
        Set(ByVal value As Boolean)
            ' Unlike the color setters, this stores without comparing to the old value.
            m_CheckBoxHighlight = value
        End Set
    End Property

    Public WriteOnly Property NewsOptions() As String
        Set(ByVal value As String)
            ''"symbol^sector^category^source^HotnewColor^HighLightStock^HighLightSector^FontColor^BgColor"
            'sample : "aaa,bbb^others^all ^all"
            ' all request component will do by main appication
            Try
                ' The option string goes to `oAddSourceToTreeView` first. Then the options dialog
                ' is created if needed and the string is parsed by Assign_Value_To_Variable. Any
                ' exception is swallowed, so a failing step leaves `doAddSourceToTreeView` as it
                ' was.
                oAddSourceToTreeView.strOptions = value
                ' The dialog is created once and reused. `RefNews` gives it a reference back to
                ' this control.
                If frmOptionsNews Is Nothing Then
                    frmOptionsNews = New DialogOptions
                    frmOptionsNews.RefNews = Me
                End If

                oAddSourceToTreeView.Assign_Value_To_Variable()

                ' Reached only when every earlier step succeeded.
                doAddSourceToTreeView = True
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' news background color 
    ''' </summary>
    Public Property HotNewsColor() As System.Drawing.Color
        Get
            Return m_HotNewsColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' On change after loading, only items with image index 3 in `ListView_news` are
            ' recolored (see SetHotnewsColor).
            If Not m_HotNewsColor = value Then
                m_HotNewsColor = value
                If Loaded Then
                    SetHotnewsColor()

                End If
            End If
        End Set
    End Property

    Public Property BgColor() As System.Drawing.Color
        Get
            Return m_BgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' On change after loading, SetBgColor recolors this control's lists and the options
            ' dialog lists.
            If Not m_BgColor = value Then
                m_BgColor = value


                If Loaded Then
                    SetBgColor()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' category 
    ''' </summary>
    Public Property Category() As String
        Get
            Return m_Category
        End Get
        Set(ByVal value As String)
            ' Category, Source, Sector and the highlight fields below are plain stores. Setting
            ' them triggers no query or repaint here.
            m_Category = value

        End Set
    End Property
    ''' <summary>
    ''' source of news
    ''' </summary>
    Public Property Source() As String
        Get
            Return m_Source
        End Get
        Set(ByVal value As String)
            m_Source = value
        End Set
    End Property
    ''' <summary>
    ''' Sector option   if =  "all sector" not sql option 
    ''' </summary>
    Public Property Sector() As String
        Get
            Return m_Sector
        End Get
        Set(ByVal value As String)
            m_Sector = value
        End Set
    End Property
    ''' <summary>
    ''' highlight symbol use sql condition options
    ''' </summary>
    Public Property HighLightStock() As String
        Get
            Return m_HighLightStock
        End Get
        Set(ByVal value As String)
            m_HighLightStock = value

        End Set
    End Property
    ''' <summary>
    ''' highlight sector use sql condition options 
    ''' </summary>
    Public Property HighLightSector() As String
        Get
            Return m_HighLightSector
        End Get
        Set(ByVal value As String)
            m_HighLightSector = value

        End Set
    End Property
    ''' <summary>
    ''' font color of news
    ''' </summary>
    Public Property FontColor() As System.Drawing.Color
        Get
            Return m_FontColor
        End Get
        Set(ByVal value As System.Drawing.Color)

            ' No equality check, so assigning the same color again still repaints all lists once
            ' loaded.
            m_FontColor = value

            If Loaded Then
                SetFontColor()
            End If
        End Set
    End Property
    ''' <summary>
    ''' optional sql condition 
    ''' </summary>
    Public Property Topic() As String
        Get
            Return m_Topic
        End Get
        Set(ByVal value As String)
            ' Plain store, kept for later query building.
            m_Topic = value
        End Set
    End Property
    ''' <summary>
    ''' filter key word (OR condition) in news detail ,allow using minus (-google) and asterisk (A* = search the word begin with A)
    ''' </summary>
    Public Property FilterSymbol() As String
        Get
            Return m_FilterSymbol

        End Get
        Set(ByVal value As String)
            ' The event fires only on change, with the filter upper-cased and an empty second
            ' argument. The comparison is case-sensitive: "gold" then "GOLD" raises the event
            ' twice, both times with "GOLD".
            If Not m_FilterSymbol = value Then
                m_FilterSymbol = value
                RaiseEvent StartGetWs(m_FilterSymbol.ToUpper, "")
            End If
        End Set
    End Property


    ''' <summary>
    ''' goto page at talbe of content (>=1)
    ''' </summary>
    Public Property CurrentPage() As Integer
        Get
            Return m_CurrentPage
        End Get
        Set(ByVal value As Integer)

            ' The field is set first, so it keeps the new page even if Setpage throws. The
            ' exception is then swallowed. No lower bound is checked here. If `oTopicNews` does
            ' not exist yet, only the field changes.
            Try
                m_CurrentPage = value
                If Not oTopicNews Is Nothing Then

                    oTopicNews.Setpage(m_CurrentPage)
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' prev today date(day) , month, year (not for multi symbol)
    ''' </summary>
    ''' <value>"D","M","Y",""</value>
    Public Property PrevTypeDate() As String
        Get
            Return m_Prevtype
        End Get
        Set(ByVal value As String)
            ' Plain store of the date-range selector.
            m_Prevtype = value
        End Set
    End Property
    ''' <summary>
    ''' Txt only,table of Content photo (online),full photo
    ''' </summary>
    Public Property MultimediaType() As Multimedia
        Get
            Return m_Multimedia
        End Get
        Set(ByVal value As Multimedia)
            ' Plain store; read elsewhere when content is fetched.
            m_Multimedia = value
        End Set
    End Property
    ''' <summary>
    '''  number of previous date can see at table of content (>=-1 all )
    ''' </summary>
    Public Property PrevNum() As Integer
        Get
            Return m_PrevNum
        End Get
        Set(ByVal value As Integer)
            ' Plain store; no range check on the value.
            m_PrevNum = value
        End Set
    End Property
    ''' <summary>
    ''' type of date filter (where option)
    ''' </summary>
    ''' <value>"Create Date","Modify Date","",or any Type</value>
    ''' <remarks> all , in this class manage table with condition date like ('type' between 'startDate' and 'enddate')
    ''' but if only startdate , it means ('startdate' <= 'type' )  </remarks>
    Public Property WhereDate() As TypeDate
        Get
            Return m_WhereDate
        End Get
        Set(ByVal value As TypeDate)
            ' Plain store of the date column selector used with StartDate and EndDate.
            m_WhereDate = value
        End Set
    End Property
    ''' <summary>
    ''' end date for filter (condition date between   startDate and EndDate)
    ''' </summary>
    Public Property EndDate() As String
        Get
            Return m_EndDate
        End Get
        Set(ByVal value As String)
            ' Dates are kept as strings and are not parsed or validated here.
            m_EndDate = value
        End Set
    End Property
    ''' <summary>
    ''' first date filter 
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return m_StartDate
        End Get
        Set(ByVal value As String)
            ' As with EndDate, the text is stored unchanged.
            m_StartDate = value
        End Set
    End Property
    ''' <summary>
    ''' language when open detail or table of content
    ''' </summary>
    Public Property Language() As Language
        Get
            Return m_Language
        End Get
        Set(ByVal value As Language)
            ' Plain store; read when detail or contents are opened.
            m_Language = value
        End Set
    End Property
    ''' <summary>
    ''' source of news , ask for get relate news, table of content
    ''' </summary>
    ''' <remarks>if all ,empty , = "" ... default all source</remarks>
    Public Property NewsSource() As String
        Get
            Return m_NewsSource
        End Get
        Set(ByVal value As String)
            ' Plain store; an empty value is kept as empty.
            m_NewsSource = value
        End Set
    End Property

    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal value As String)
            ' SetFontSize builds the font from both name and size, so either setter rebuilds the
            ' whole font.
            m_FontName = value

            If Loaded Then
                SetFontSize()
            End If
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            ' Same path as FontName. The size is an Integer passed to the Font constructor as
            ' points.
            m_FontSize = value

            If Loaded Then
                SetFontSize()
            End If
        End Set
    End Property
    ''' <summary>
    ''' webservice url
    ''' </summary>
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            ' The URL is copied to four clients, including `ws`, which the proxy and protocol
            ' setters do not touch. All four must exist, because none is checked.
            m_URL = value
            ws_of_wcNews.Url = m_URL

            ws_tab.Url = m_URL
            wsColumnist.Url = m_URL
            ws.Url = m_URL
        End Set
    End Property

    ''' <summary>
    ''' key authentication (hashkey)
    ''' </summary>
    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            ' Used as the first argument of ReturnValue in SetNewsOptions.
            m_KeyAuth = value

        End Set
    End Property

    Private Sub SetFontSize()
        Try
            ' One Font instance is shared by the main, RSS, BCS and order-log lists and by every
            ' news and PR premium tab list. A size of 0 makes the Font constructor throw an
            ' ArgumentException, which is reported below, and no list is changed.
            Dim fntNews As System.Drawing.Font
            fntNews = Nothing
            fntNews = New System.Drawing.Font(m_FontName, m_FontSize)
            ListView_news.Font = fntNews
            ListViewRSS.Font = fntNews
            lvBCSNews.Font = fntNews
            lvTradeLineOrderLog.Font = fntNews
            ' The tab collections may not exist yet, so each one is walked only when present.
            If Not oListOfNewsTabs Is Nothing Then
                If oListOfNewsTabs.Count > 0 Then
                    For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                        oNewsTab.ListView.Font = fntNews
                    Next
                End If
            End If
            If Not oListOfNewsPRPremiumTabs Is Nothing Then
                If oListOfNewsPRPremiumTabs.Count > 0 Then
                    For Each oNewsTab As clsNewsTab In oListOfNewsPRPremiumTabs
                        oNewsTab.ListView.Font = fntNews
                    Next
                End If
            End If

            ' Layout and column widths are recomputed after the font change.
            ResizeNews()
            ResizeNewsColumn()
        Catch ex As Exception
            ' The report text is the declaring type name, a comma, then the method signature. The
            ' same pattern is used by every handler in this file.
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Public Property SymbolList() As String
        Get
            Return m_SymbolList
        End Get
        Set(ByVal value As String)
            ' Runs only when the list actually changes, the control has loaded, and `bIsReset` is
            ' false. During a reset the field changes silently.
            If Not m_SymbolList = value Then
                m_SymbolList = value

                If Loaded AndAlso bIsReset = False Then
                    Dim strParam As String = ""
                    ' The symbol box mirrors the new list. The keyword box loses the "Keyword"
                    ' placeholder and is upper-cased, e.g. "gold Keyword" becomes "GOLD ". The
                    ' Replace is case-sensitive.
                    Box_searchsymbol.Text = m_SymbolList
                    TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "").ToUpper
                    bResetFixbugSearch = True
                    ' Assigned through the property rather than the field, so
                    ' `oTopicNews.Setpage(1)` also runs before SetSearch.
                    CurrentPage = 1
                    oTopicNews.SetSearch()
                    ' GetParam is used when a page exists and `bNewTabActive` is set; otherwise
                    ' the stored GetStrtemp string is sent to GetNewsSQL.
                    If Not PageActive Is Nothing AndAlso bNewTabActive Then
                        strParam = oTopicNews.GetParam
                    Else
                        strParam = oTopicNews.GetStrtemp
                    End If

                    GetNewsSQL(strParam)

                End If

            End If
        End Set
    End Property

    Public Sub SendErrorMsgToMainApp(strMethodName As String, strErrorMsg As String)
        ' Lets other parts of the control raise SendErrorMsg toward the host.
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub

    Public ReadOnly Property LabelDate As System.Windows.Forms.Label
        Get
            ' Exposes the date label so the host can read or restyle it.
            Return Label_date
        End Get
    End Property

    '2012-04-27 ,v 4.1.4.9
    Private Sub SetButtonPosition()
        Try
            ' Lines the reset button up with the search button and right-aligns it 7 pixels inside
            ' GroupBox_option2. For example, a 300-pixel group and a 75-pixel button give Left =
            ' 218.
            Button_reset.Top = Button_search.Top
            Button_reset.Left = GroupBox_option2.Width - Button_reset.Width - 7
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Public Sub ResizeNews()
        Try
            ' Called from another thread, the resize is marshalled to the UI thread with a
            ' synchronous Invoke and the method returns. On the UI thread it runs directly.
            If Me.InvokeRequired Then
                Me.Invoke(New ResizeNewsHandler(AddressOf ResizeNewsProcess))
                Exit Sub
            End If
            ResizeNewsProcess()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub ResizeNewsProcess()
        Try
            ' Skipped while the control has zero size, as when minimized, or before loading.
            If Me.Width > 0 AndAlso Me.Height > 0 AndAlso Loaded Then
                ListView_news.Top = PanelTop.Height
                ListView_news.Height = Me.Height - PanelTop.Height
                Dim nWidth As Long = 0
                ' `nWidth` is the room beside GroupBox_option. With a 250-pixel group, a 600-pixel
                ' control gives 350 > 270, so the label and reset button show and
                ' ShowDetailInTitleBar(False) fires. A 500-pixel control gives 250, which is not
                ' above 270, so both are hidden.
                nWidth = Me.Width - GroupBox_option.Width
                If nWidth > GroupBox_option.Width + 20 Then
                    Label_date.Visible = True
                    Button_reset.Visible = True
                    SetButtonPosition()
                    RaiseEvent ShowDetailInTitleBar(False)

                Else
                    Label_date.Visible = False
                    Button_reset.Visible = False

                    ' While the RSS tab is selected, the narrow case hides the controls but raises
                    ' no title bar event.
                    If Not TabControl1.SelectedTab Is RSSFeeds Then
                        RaiseEvent ShowDetailInTitleBar(True)
                    End If

                End If
                ListView_news.Width = Me.Width
                ' The icon column is fixed at 20 pixels and the detail column takes the width
                ' minus 50, e.g. 600 gives 550. Both columns must already exist
                ' (SetListViewSizeAndPosition creates them).
                Me.ListView_news.Columns(0).Width = 20
                Me.ListView_news.Columns(1).Width = ListView_news.Width - 50
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub wcNews_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Any click on the control's own surface tells the host this instance is active.
        RaiseEvent Activeted()
    End Sub

    Private Sub wcNews_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Resize events before loading are ignored; ResizeNews is the shared entry point.
            If Loaded Then
                ResizeNews()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Public Property Combobox() As TextBox
        Get

            ' Returns the symbol search TextBox. The setter only replaces the field reference; it
            ' does not add the new box to the form.
            Return Box_searchsymbol
        End Get
        Set(ByVal value As TextBox)
            Box_searchsymbol = value
        End Set
    End Property

    Public Property ComboboxHL() As TextBox
        Get
            ' Reads through `frmOptionsNews`, so the dialog must exist; NewsOptions creates it
            ' when it is Nothing.
            Return frmOptionsNews.TextBoxstock
        End Get
        Set(ByVal value As TextBox)
            frmOptionsNews.TextBoxstock = value
        End Set
    End Property

    Private Sub initialAutoComplete()
        Try
            ' Suggest shows the drop-down list as the user types; None turns suggestions off.
            If m_AutoComplete Then
                Box_searchsymbol.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                Box_searchsymbol.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub SetHotnewsColor()
        Try
            Dim lvwItemTmp As ListViewItem
            For Each lvwItemTmp In ListView_news.Items
                ' Only items whose image index is 3 get the hot color. All other items keep their
                ' current fore color.
                If lvwItemTmp.ImageIndex = 3 Then
                    lvwItemTmp.ForeColor = m_HotNewsColor
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub SetFontToolStripColor()
        Try
            ' Both option group boxes share one text color.
            GroupBox_option.ForeColor = m_FontToolStripColor
            GroupBox_option2.ForeColor = m_FontToolStripColor
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub SetBgToolStripColor()
        Try
            ' Both option group boxes share one background color.
            GroupBox_option.BackColor = m_BgToolStripColor
            GroupBox_option2.BackColor = m_BgToolStripColor
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub SetFontTextBoxColor()
        Try
            ' Both search boxes share one text color.
            TextBox_search.ForeColor = m_FontTextBoxColor
            Box_searchsymbol.ForeColor = m_FontTextBoxColor
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub SetBgTextBoxColor()
        Try
            ' Both search boxes share one background color.
            TextBox_search.BackColor = m_BgTextBoxColor
            Box_searchsymbol.BackColor = m_BgTextBoxColor
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub SetBgColor()
        Try

            'Set background color,same foreground color wih other htnews (master and child)



            Me.BackColor = SystemColors.Control
            ' The control's own background stays at the system control color. Only the lists and
            ' the dialog's lists take `m_BgColor`.
            ListView_news.BackColor = m_BgColor

            Dim lvwItemTmp As ListViewItem
            Dim oNewsTab As clsNewsTab
            Dim oNewsPRPremiumTab As clsNewsTab
            ' If `frmOptionsNews` is Nothing, the exception is caught and reported. The BCS and
            ' order-log lists and the item loops below are then not reached.
            frmOptionsNews.TreeView_highlight_th.BackColor = m_BgColor
            frmOptionsNews.TreeView_highlight_eng.BackColor = m_BgColor
            frmOptionsNews.ListView_stock.BackColor = m_BgColor
            lvBCSNews.BackColor = m_BgColor
            lvTradeLineOrderLog.BackColor = m_BgColor
            ' Items are recolored one by one because an item whose BackColor was set earlier keeps
            ' it when the list's BackColor changes.
            For Each lvwItemTmp In ListView_news.Items
                lvwItemTmp.BackColor = m_BgColor
            Next
            If Not oListOfNewsTabs Is Nothing Then
                If oListOfNewsTabs.Count > 0 Then
                    For Each oNewsTab In oListOfNewsTabs
                        oNewsTab.ListView.BackColor = m_BgColor
                        For Each lvwItemTmp In oNewsTab.ListView.Items
                            lvwItemTmp.BackColor = m_BgColor
                        Next
                    Next
                End If
            End If
            If Not oListOfNewsPRPremiumTabs Is Nothing Then
                If oListOfNewsPRPremiumTabs.Count > 0 Then
                    For Each oNewsPRPremiumTab In oListOfNewsPRPremiumTabs
                        oNewsPRPremiumTab.ListView.BackColor = m_BgColor
                        For Each lvwItemTmp In oNewsPRPremiumTab.ListView.Items
                            lvwItemTmp.BackColor = m_BgColor
                        Next
                    Next
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try

    End Sub

    Public Sub OnspaceBar()
        Try
            ' While the keyword box has focus, the space bar is left alone so a space can be typed
            ' there.
            If TextBox_search.Focused Then
                Exit Sub
            End If

            ' The "Symbol" placeholder is left as is; any other text is trimmed and upper-cased,
            ' e.g. " ptt " becomes "PTT".
            If Not Box_searchsymbol.Text = "Symbol" Then
                Box_searchsymbol.Text = Box_searchsymbol.Text.Trim.ToUpper
            End If

            Box_searchsymbol.Focus()
            ' Selecting all text means the next keystroke replaces the whole symbol.
            Box_searchsymbol.Select(0, Box_searchsymbol.Text.Length)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub SetFontColor()
        Try
            ListView_news.ForeColor = m_FontColor


            ListViewRSS.ForeColor = m_FontColor
            lvBCSNews.ForeColor = m_FontColor
            lvTradeLineOrderLog.ForeColor = m_FontColor
            ' Like SetBgColor, these lines need the options dialog to exist.
            frmOptionsNews.TreeView_highlight_th.ForeColor = m_FontColor
            frmOptionsNews.TreeView_highlight_eng.ForeColor = m_FontColor
            frmOptionsNews.ListView_stock.ForeColor = m_FontColor
            If Not oListOfNewsTabs Is Nothing Then
                If oListOfNewsTabs.Count > 0 Then
                    For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                        oNewsTab.ListView.ForeColor = m_FontColor
                    Next
                End If
            End If
            ' PR premium tabs are recolored only when that support is on. They do not use
            ' `m_FontColor` unless `dictPRPremiumNewsCatId` is empty.
            If bSupportPRPremiumNews AndAlso Not oListOfNewsPRPremiumTabs Is Nothing Then
                If oListOfNewsPRPremiumTabs.Count > 0 Then
                    Dim clrForeColorTabItemString As Color = m_FontColor
                    ' Takes the first color in the dictionary's enumeration order and stops. With
                    ' an empty dictionary, `m_FontColor` stays as the fallback.
                    For Each clrTmp As Color In dictPRPremiumNewsCatId.Values
                        clrForeColorTabItemString = clrTmp
                        Exit For
                    Next
                    For Each oNewsTab As clsNewsTab In oListOfNewsPRPremiumTabs
                        oNewsTab.ListView.ForeColor = clrForeColorTabItemString
                    Next
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Function SetNewsOptions(ByVal strTmp As String) As String
        Try

            Dim strReturn As String = ""
            Try
                ' Sends the option text with `m_KeyAuth` and the fixed code "002" through
                ' ReturnValue. EnableLoading is raised only after the call returns without an
                ' exception.
                strReturn = ws_of_wcNews.ReturnValue(m_KeyAuth, "002", strTmp)
                RaiseEvent EnableLoading()
            Catch ex As Exception
                ' A failed call shows a message box and falls through to return an empty string,
                ' so callers receive "" on failure.
                MsgBox("sub SetNewsOptions error" & ex.Message)
            End Try
            Return strReturn
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
            Return ""
        End Try
    End Function
    Private Sub SetListViewSizeAndPosition()
        Try
            ListView_news.Left = 0
            ListView_news.Width = Me.Width
            ' Builds two columns, a 20-pixel icon column and a detail column 50 pixels narrower
            ' than the list, then places the list under GroupBox_option. ResizeNewsProcess later
            ' repositions it under PanelTop.
            oListView.ListViewMakeColumnHeaders(Me.ListView_news, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)
            ListView_news.Top = GroupBox_option.Height
            ListView_news.Height = Me.Height - GroupBox_option.Height

            lvBCSNews.Left = 0
            lvBCSNews.Width = Me.Width
            ' The BCS list's detail width is taken from `ListView_news`, which was just set to the
            ' same control width.
            oListView.ListViewMakeColumnHeaders(Me.lvBCSNews, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)
            lvBCSNews.Top = GroupBox_option.Height
            lvBCSNews.Height = Me.Height - GroupBox_option.Height
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
