' Manages the news list inside the user control: it reads the selected row, handles keyboard
' paging and the symbol and keyword search boxes, and turns a web service result into list rows. A
' double-click or Enter splits the row's semicolon-separated Tag into fields and raises
' ItemDoubleClick. Up, Down, PageUp and PageDown can move to another page through the first- and
' last-row checks. A finished web service call is decompressed with UserId as passphrase and
' passed to bgWorker1, which fills the list on the UI thread. The same completion may start a
' one-second timer that points the embedded WebView2 browser at the insight page for the current
' symbol. The handlers share state in oTopicNews.obj, dictPageInfo, bResetFixbugSearch,
' bLoadAction and the two click counters.
#Region "Import References"
Imports System.Reflection
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.Compression
#End Region

Partial Public Class wcNews
    Inherits UserControl

#Region "Public properties"

#Region "Public Events"
#End Region

#End Region

#Region "Private routines"

    ''' <summary>
    ''' Raises Activeted even when no row is selected. The Tag holds semicolon-separated fields: 0
    ''' is the ID, 1 is passed as the second event argument, and 2 to 4 are optional and default to
    ''' "". For example, Tag "A12;X;S9" gives ID "A12", second argument "X", stack ID "S9", and
    ''' empty fetch and view values. A Tag with only one field throws when index 1 is read, so the
    ''' catch runs and no ItemDoubleClick is raised.
    ''' </summary>
    Private Sub ListView_news_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_news.DoubleClick
        Try
            RaiseEvent Activeted()
            If TypeOf (sender) Is ListView Then
                Dim lvData As ListView
                lvData = CType(sender, ListView)
                If lvData.SelectedItems Is Nothing = False AndAlso lvData.SelectedItems.Count > 0 Then
                    If lvData.SelectedItems(0).Text <> "" Then
                        Dim mySum As String
                        Dim strTitle_Pub As String
                        Dim mystackID As String
                        Dim strView As String
                        Dim strID As String
                        Dim strFetch As String
                        Dim blReaded As Boolean = True
                        mySum = lvData.SelectedItems(0).SubItems(1).Text
                        strTitle_Pub = lvData.SelectedItems(0).SubItems(2).Text
                        ' A row counts as unread when its third column contains "(" &
                        ' strFixNotReadNews & ")". CompareMethod.Text makes this match
                        ' case-insensitive.
                        If strTitle_Pub <> "" AndAlso InStr(strTitle_Pub, "(" & strFixNotReadNews & ")", CompareMethod.Text) > 0 Then
                            blReaded = False
                        End If
                        Dim arrInput As String()
                        arrInput = Split(lvData.SelectedItems(0).Tag.ToString(), ";", , CompareMethod.Text)
                        strID = arrInput(0)
                        mystackID = ""
                        strFetch = ""
                        strView = ""
                        ' Each optional field is read only when the split produced enough parts,
                        ' so shorter Tags still raise the event with empty strings.
                        If arrInput.Length >= 3 Then
                            mystackID = arrInput(2)
                        End If
                        If arrInput.Length >= 4 Then
                            strFetch = arrInput(3)
                        End If
                        If arrInput.Length >= 5 Then
                            strView = arrInput(4)
                        End If
                        RaiseEvent ItemDoubleClick(lvData.SelectedItems(0).Text, lvData.SelectedItems(0).Tag.ToString.Split(";"c)(1), blReaded, strID, mystackID, strFetch, strView)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The declaring type and the method signature are passed as context, so the reported
            ' error names the handler that failed.
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Public Sub SetFocusListView()
        Try
            ListView_news.Focus()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Selects all text only while m_ClickNumber1 is even, so clicks alternate between select-all
    ''' and a plain caret placement.
    ''' </summary>
    Private Sub Box_searchsymbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Box_searchsymbol.Click
        Try
            RaiseEvent Activeted()
            If m_ClickNumber1 Mod 2 = 0 Then
                Me.Box_searchsymbol.SelectionStart = 0
                Me.Box_searchsymbol.SelectionLength = Len(Me.Box_searchsymbol.Text)
            End If
            Me.Box_searchsymbol.Focus()
            m_ClickNumber1 += 1
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same alternating select-all as the symbol box, using its own counter m_ClickNumber2 so the
    ''' two boxes do not affect each other.
    ''' </summary>
    Private Sub TextBox_search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_search.Click
        Try
            RaiseEvent Activeted()
            Me.TextBox_search.Focus()
            If m_ClickNumber2 Mod 2 = 0 Then
                Me.TextBox_search.SelectionStart = 0
                Me.TextBox_search.SelectionLength = Len(Me.TextBox_search.Text)
            End If
            Me.TextBox_search.Focus()
            m_ClickNumber2 += 1
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the focused row is the last one, and then marks the next fetch as
    ''' coming from the last row. It returns False when the first row's second column holds a "not
    ''' matched" placeholder, and also on any exception, such as an empty list or no focused item.
    ''' With 10 rows, index 9 becomes 10, which is greater than 9, so True. Index 8 becomes 9, which
    ''' is not, so False. With a single row the index is not incremented and 0 is not greater than
    ''' 0, so one row never counts as the last.
    ''' </summary>
    Private Function CheckIsLastRowOfPage(lv As ListView) As Boolean
        Try
            Dim strValue0 As String = lv.Items(0).SubItems(1).Text
            If InStr(strValue0.ToLower(), "not matched", CompareMethod.Text) > 0 Then
                Exit Function
            End If
            Dim rowCurrentSelectIndex As Integer = lv.FocusedItem.Index
            If lv.Items.Count > 1 Then
                rowCurrentSelectIndex += 1
            End If
            Dim totalRows = lv.Items.Count - 1
            If rowCurrentSelectIndex > totalRows Then
                bGetFromLastRowOfPage = True
                bGetFromFirstRowOfPage = False
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the focused row has index 0, and then sets the first-row flag and
    ''' clears the last-row flag. The placeholder row and any exception give False. The decrement in
    ''' the Else branch does not change the result.
    ''' </summary>
    Private Function CheckIsFirstRowOfPage(lv As ListView) As Boolean
        Try
            Dim strValue0 As String = lv.Items(0).SubItems(1).Text
            If InStr(strValue0.ToLower(), "not matched", CompareMethod.Text) > 0 Then
                Exit Function
            End If
            Dim rowCurrentSelectIndex As Integer = lv.FocusedItem.Index
            If rowCurrentSelectIndex < 1 Then
                bGetFromFirstRowOfPage = True
                bGetFromLastRowOfPage = False
                Return True
            Else
                rowCurrentSelectIndex -= 1
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Paging works only while FlagGetWs is True. PageDown and PageUp always change page. Down and
    ''' Up change page only at the edge rows. AndAlso ensures each row check, and the flags it sets,
    ''' runs only for its own arrow key. The check reads the focused item as it stands when the key
    ''' arrives.
    ''' </summary>
    Private Sub ListView_news_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView_news.KeyDown
        RaiseEvent Activeted()
        If FlagGetWs = True Then
            If e.KeyCode = Keys.PageDown OrElse (e.KeyCode = Keys.Down AndAlso CheckIsLastRowOfPage(CType(sender, ListView))) Then
                NextPage()
            ElseIf e.KeyCode = Keys.PageUp OrElse (e.KeyCode = Keys.Up AndAlso CheckIsFirstRowOfPage(CType(sender, ListView))) Then
                PrevPage()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Enter (character code 13) repeats the double-click logic but does not raise Activeted.
    ''' Letters and digits start a symbol search instead: the box is shown and focused, and the key
    ''' is written uppercased with the caret after it. For example, pressing "a" leaves "A" with
    ''' SelectionStart 1.
    ''' </summary>
    Private Sub ListView_news_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles ListView_news.KeyPress
        Try
            If Asc(e.KeyChar) = 13 Then
                Dim lvData As ListView
                lvData = CType(sender, ListView)
                If lvData.SelectedItems Is Nothing = False AndAlso lvData.SelectedItems.Count > 0 Then
                    If lvData.SelectedItems(0).Text <> "" Then
                        Dim mySum As String
                        Dim strTitle_Pub As String
                        Dim strID As String
                        mySum = lvData.SelectedItems(0).SubItems(1).Text
                        Dim blReaded As Boolean = True
                        strTitle_Pub = lvData.SelectedItems(0).SubItems(2).Text
                        If strTitle_Pub <> "" AndAlso InStr(strTitle_Pub, "(" & strFixNotReadNews & ")", CompareMethod.Text) > 0 Then
                            blReaded = False
                        End If
                        Dim mystackID As String = ""
                        Dim strFetch As String = ""
                        Dim strView As String = ""
                        Dim arrInput As String()
                        arrInput = Split(lvData.SelectedItems(0).Tag.ToString(), ";", , CompareMethod.Text)
                        strID = arrInput(0)
                        If arrInput.Length >= 3 Then
                            mystackID = arrInput(2)
                        End If
                        If arrInput.Length >= 4 Then
                            strFetch = arrInput(3)
                        End If
                        If arrInput.Length >= 5 Then
                            strView = arrInput(4)
                        End If
                        RaiseEvent ItemDoubleClick(lvData.SelectedItems(0).Text, lvData.SelectedItems(0).Tag.ToString.Split(";"c)(1), blReaded, strID, mystackID, strFetch, strView)
                    End If
                End If
            End If
            ' The three ranges are ASCII 0-9, A-Z and a-z. Punctuation and other characters are
            ' ignored here.
            If (Asc(e.KeyChar) >= 48 AndAlso Asc(e.KeyChar) <= 57) OrElse (Asc(e.KeyChar) >= 65 AndAlso Asc(e.KeyChar) <= 90) OrElse (Asc(e.KeyChar) >= 97 AndAlso Asc(e.KeyChar) <= 122) Then
                Me.Box_searchsymbol.Visible = True
                Me.Box_searchsymbol.Focus()
                Dim strUpper As String = CStr(e.KeyChar)
                Me.Box_searchsymbol.Text = strUpper.ToUpper
                Me.Box_searchsymbol.SelectionStart = 1
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Decompresses with UTF-8 and the current UserId as passphrase. Both are set before
    ''' UnCompressed is read. Any failure is reported and the method returns "".
    ''' </summary>
    Public Function UnCompressData(ByVal Text As String) As String
        Dim myStr As String = ""
        Try
            Dim compressedText = New CompressString(System.Text.Encoding.GetEncoding("utf-8"))
            compressedText.Passphrase = UserId
            compressedText.Compressed = Text
            myStr = compressedText.UnCompressed
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return myStr
    End Function

    ''' <summary>
    ''' Re-enables the search and option controls that stay disabled while a call is pending.
    ''' Reading e.Result throws when the asynchronous call failed. In that case the exception
    ''' message is logged, and the worker receives an empty string rather than the message.
    ''' </summary>
    Private Sub ws_of_wcNews_ReturnValueCompleted(sender As Object, e As wsRef.ReturnValueCompletedEventArgs) Handles ws_of_wcNews.ReturnValueCompleted
        Try
            Button_option.Enabled = True
            Button_language.Enabled = True
            Button_search.Enabled = True
            Box_searchsymbol.Enabled = True
            TextBox_search.Enabled = True
            Dim check As Boolean = False
            Dim str As String = ""
            Try
                str = e.Result
                check = True
            Catch f As Exception
                str = f.Message
            End Try
            Dim DecompressStr As String = ""
            If check Then
                DecompressStr = str
                DecompressStr = UnCompressData(str)
                RaiseEvent LogGetWebService("Get Web Service Result : " & DecompressStr)
            Else
                RaiseEvent LogGetWebService("Get Web Service Result : " & str)
            End If
            ' A result that arrives while the worker is still busy is not queued, so that list
            ' update is skipped.
            If Not bgWorker1.IsBusy Then bgWorker1.RunWorkerAsync(DecompressStr)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' The Finally block runs even when decompression or the worker start fails, so the top
            ' panel and button positions are always restored.
            PanelTop.Visible = True
            If CanUseInsightNews Then
                Dim strFiltersymbol As String = oTopicNews.obj.strFiltersymbol
                strFiltersymbol = strFiltersymbol.Trim().ToUpper()
                ' The insight panel reloads when nothing has loaded yet or the trimmed, uppercased
                ' filter symbol differs from the last one loaded. For example, a stored "ABC"
                ' against a filter of " abc " matches, so no reload happens once bLoadAction is
                ' True.
                If bLoadAction = False OrElse strStockInsightSymbol <> strFiltersymbol Then
                    ' Centres the progress bar in pnlLoading, shifted 10 pixels left. For a width
                    ' of 400 and a bar of 200: 200 - 100 - 10 = 90.
                    pnlProgressBar.Location = New Point(CInt((pnlLoading.Width / 2) - (pnlProgressBar.Width / 2) - 10), pnlProgressBar.Top)
                    pnlProgressBar.Visible = True
                    LoadRightMenu()
                End If
            End If
            SetButtonPosition()
        End Try
    End Sub

    ''' <summary>
    ''' The timer is created, and its Tick handler attached, only once, so repeated calls do not
    ''' stack handlers. Each call restarts it, and navigation happens about one second later.
    ''' </summary>
    Private Sub LoadRightMenu()
        Try
            btnRefreshStockInsight.Visible = False
            If tmRetryLoadStockInsight Is Nothing Then
                tmRetryLoadStockInsight = New System.Windows.Forms.Timer
                tmRetryLoadStockInsight.Stop()
                tmRetryLoadStockInsight.Interval = 1000
                AddHandler tmRetryLoadStockInsight.Tick, AddressOf tmLoadNewsInsight_Tick
            End If
            tmRetryLoadStockInsight.Start()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stopping the timer first makes each Start produce a single load. Setting sender to Nothing
    ''' clears only the local parameter; the timer field stays available for the next LoadRightMenu.
    ''' </summary>
    Private Sub tmLoadNewsInsight_Tick(sender As Object, e As EventArgs)
        Try
            CType(sender, System.Windows.Forms.Timer).Stop()
            sender = Nothing
            LoadNewsInsightWithWebBrowser()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the WebView2-based browser once and docks it to fill pnlRealStockInsight. Later
    ''' calls reuse the same instance.
    ''' </summary>
    Private Sub InitialWebBrowser()
        Try
            If WebBrowserNew1 Is Nothing Then
                With Me
                    .WebBrowserNew1 = New efinTools.Utillities.WebBrowser.ucWebBrowserWebView2
                    .WebBrowserNew1.Dock = DockStyle.Fill
                    .WebBrowserNew1.ShowToolStrip = False
                    .WebBrowserNew1.AllowZoom = False
                    .WebBrowserNew1.AllowRightClick = False
                    .WebBrowserNew1.AllowDevToolsEnabled = False
                    .WebBrowserNew1.AreScriptErrorsSuspended = True
                    Me.pnlRealStockInsight.Controls.Add(.WebBrowserNew1)
                End With
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' The URL is built from the filter symbol, topic, StockInsightLimit and UserId. "&amp;" is
    ''' replaced with "'and'" so it cannot split the query string; no other characters are encoded.
    ''' For example, " m&amp;m " is uppercased and trimmed to "M&amp;M", then becomes "M'and'M".
    ''' </summary>
    Private Sub LoadNewsInsightWithWebBrowser()
        Dim strSymbol As String = ""
        Dim strURLStockInsight As String = ""
        Dim strKeyword As String = ""
        Dim strLimited As String = ""
        Try
            InitialWebBrowser()
            strSymbol = oTopicNews.obj.strFiltersymbol
            strKeyword = oTopicNews.obj.strTopic
            strSymbol = strSymbol.ToUpper()
            strLimited = StockInsightLimit
            strSymbol = strSymbol.Trim()
            strSymbol = strSymbol.Replace("&", "'and'")
            strKeyword = strKeyword.Replace("&", "'and'")
            strURLStockInsight = MainWebUrl & strStockInsightPath & "?symbol=" & strSymbol & "&title=" & strKeyword & "&limited=" & strLimited & "&user_id=" & UserId
            ' bLoadAction and the stored symbol are set before Navigate. The next web service
            ' completion can then skip the reload when the symbol is unchanged.
            bLoadAction = True
            StockInsightSymbol = oTopicNews.obj.strFiltersymbol
            Me.WebBrowserNew1.Navigate(strURLStockInsight)
            pnlLoading.Visible = False
            btnRefreshStockInsight.Visible = False
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Always uppercases the filter symbol. Only when bResetFixbugSearch is set and a symbol or
    ''' topic is present does it force a "previous months" date filter of at least 3. The flag is
    ''' cleared at the end of every call, so only the first call after a search keypress applies
    ''' these changes.
    ''' </summary>
    Public Sub SetFixBugSearchNews()
        If oTopicNews.obj.strFiltersymbol <> "" Then
            oTopicNews.obj.strFiltersymbol = oTopicNews.obj.strFiltersymbol.ToUpper
        End If
        If bResetFixbugSearch = True Then
            If oTopicNews.obj.strFiltersymbol <> "" OrElse oTopicNews.obj.strTopic <> "" Then
                Dim prevnum_real As Integer
                ' For a non-Between filter, the base is 3, or strLimitData when nonzero. Any
                ' filter other than Current then uses PrevNum with a floor of 3. Examples: Current
                ' with strLimitData 0 gives 3; Previous with PrevNum 6 gives 6; PrevNum 1 gives 3.
                If Me.WhereDate <> TypeDate.Between Then
                    prevnum_real = 3
                    If strLimitData <> 0 Then
                        prevnum_real = strLimitData
                    End If
                    If Me.WhereDate <> TypeDate.Current Then
                        Dim prevnum_value As Integer = PrevNum
                        If prevnum_value < 3 Then
                            prevnum_real = 3
                        Else
                            prevnum_real = prevnum_value
                        End If
                    End If
                    Me.PrevNum = prevnum_real
                    Me.WhereDate = TypeDate.Previous
                    Me.PrevTypeDate = "M"
                    oTopicNews.obj.strPrevtype = Me.PrevTypeDate
                    oTopicNews.obj.strPrevnum = CStr(Me.PrevNum)
                    oTopicNews.obj.intWheredate = CInt(Me.WhereDate)
                End If
                ' Copies the control's date settings into the selected tab's entry before the loop
                ' below rewrites every entry.
                If dictPageInfo.ContainsKey(Me.TabControl1.SelectedTab) Then
                    Dim pageObj As clsTabPageData = dictPageInfo(Me.TabControl1.SelectedTab)
                    pageObj.WhereDate = Me.WhereDate
                    pageObj.PrevDateType = Me.PrevTypeDate
                    pageObj.Prevnum = CStr(Me.PrevNum)
                    pageObj = Nothing
                End If
                ' Every tab, including the selected one, ends as Previous with type "M". Val turns
                ' a non-numeric Prevnum into 0, which the floor raises to 3. A Between filter
                ' keeps its value on the control, but its dictionary entry still ends as Previous.
                For Each pageObj As clsTabPageData In dictPageInfo.Values
                    Dim prevnum_real_other = 3
                    If pageObj.WhereDate <> TypeDate.Current Then
                        Dim prevnum_value As Integer = CInt(Val(pageObj.Prevnum))
                        If prevnum_value < 3 Then
                            prevnum_real_other = 3
                        Else
                            prevnum_real_other = prevnum_value
                        End If
                    End If
                    pageObj.Prevnum = CStr(prevnum_real_other)
                    pageObj.WhereDate = TypeDate.Previous
                    pageObj.PrevDateType = "M"
                Next
            End If
        End If
        bResetFixbugSearch = False
    End Sub

    'textbox change will set cusor and tab focus TextBox_search.Focus()
    Private Sub Box_searchsymbol_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Box_searchsymbol.KeyDown
        ' Enter strips the placeholder words and resets to page 1, then stores the parsed symbol
        ' and keyword on the selected tab's entry. The "Symbol" replace is case-sensitive, so
        ' "SymbolABC" becomes "ABC" while "symbolABC" is unchanged.
        If e.KeyCode = Keys.Enter Then
            bResetFixbugSearch = True
            Me.Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
            Me.Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("SYMBOL", "")
            Me.TextBox_search.Text = Me.TextBox_search.Text.Replace("Keyword", "")
            Dim tmpvar As String = ""
            CurrentPage = 1

            oTopicNews.SetSearch()
            dictPageInfo(Me.TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo(Me.TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic
            ' A newly activated tab page rebuilds its list view. Otherwise the query string from
            ' oTopicNews is fetched through GetNewsSQL.
            If Not PageActive Is Nothing AndAlso bNewTabActive = True Then
                tmpvar = CStr(oTopicNews.GetParam)
                CreateListView(PageActive)
            Else
                tmpvar = CStr(oTopicNews.GetStrtemp)
                GetNewsSQL(tmpvar)
            End If
            If Box_searchsymbol.Text = "SYMBOL" OrElse Box_searchsymbol.Text = "Symbol" Then
                Me.Box_searchsymbol.Text = "Symbol"
            Else
                Me.Box_searchsymbol.Text = Me.Box_searchsymbol.Text.ToUpper()
            End If

        ElseIf e.KeyCode = Keys.Tab Then
            ' Tab moves focus to the keyword box.
            Me.TextBox_search.Focus()
        End If


    End Sub


    ''' <summary>
    ''' A comma finishes the symbol. The last character is dropped, the rest is uppercased, and
    ''' focus moves to the keyword box. "abc," becomes "ABC". Setting Text raises this handler
    ''' again, so pasted "a,b" first becomes "A," and then "A". Typing a comma straight after the
    ''' placeholder resets the box and clears the keywords.
    ''' </summary>
    Private Sub Box_searchsymbol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Box_searchsymbol.TextChanged
        If InStr(Me.Box_searchsymbol.Text, ",", CompareMethod.Text) > 0 Then
            If Me.Box_searchsymbol.Text.ToUpper() = "SYMBOL," Then
                Me.Box_searchsymbol.Text = "Symbol"
                Me.TextBox_search.Clear()
                Me.TextBox_search.Focus()
            Else
                Me.Box_searchsymbol.Text =
                    Me.Box_searchsymbol.Text.Substring(0, Me.Box_searchsymbol.Text.Length - 1).ToUpper()
                Me.TextBox_search.Text = Trim(Me.TextBox_search.Text.Replace("Keyword", ""))
                Me.TextBox_search.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' UnRegisSpacebar is raised on gaining focus and RegisSpacebar on losing it. Whatever
    ''' listeners do with these events therefore applies only while this box holds focus.
    ''' </summary>
    Private Sub TextBox_search_GotFocus(sender As Object, e As EventArgs) Handles TextBox_search.GotFocus
        RaiseEvent UnRegisSpacebar()
    End Sub

    Private Sub TextBox_search_LostFocus(sender As Object, e As EventArgs) Handles TextBox_search.LostFocus
        RaiseEvent RegisSpacebar()
    End Sub
    ''' <summary>
    ''' Same search flow as Enter in the symbol box, except only the mixed-case "Symbol" is stripped
    ''' from the symbol text here.
    ''' </summary>
    Private Sub TextBox_search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles TextBox_search.KeyDown
        If e.KeyCode = Keys.Enter Then
            bResetFixbugSearch = True
            Me.Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
            Me.TextBox_search.Text = Me.TextBox_search.Text.Replace("Keyword", "")
            Dim tmpvar As String = ""
            CurrentPage = 1
            oTopicNews.SetSearch()
            dictPageInfo(Me.TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo(Me.TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic

            If Not PageActive Is Nothing AndAlso bNewTabActive = True Then
                tmpvar = CStr(oTopicNews.GetParam)
                CreateListView(PageActive)
            Else
                tmpvar = CStr(oTopicNews.GetStrtemp)
                GetNewsSQL(tmpvar)
            End If
            If Box_searchsymbol.Text = "SYMBOL" OrElse Box_searchsymbol.Text = "Symbol" Then
                Me.Box_searchsymbol.Text = "Symbol"
            Else
                Me.Box_searchsymbol.Text = Me.Box_searchsymbol.Text.ToUpper()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Switching language resets to page 1 in both m_CurrentPage and oTopicNews. It then always
    ''' calls GetNewsSQL, even for a new tab where the search handlers call CreateListView, and
    ''' finally raises ItemChanged.
    ''' </summary>
    Private Sub Button_language_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button_language.Click
        Try
            SetButtonLanguage(False)
            Dim tmpvar As String = ""
            m_CurrentPage = 1
            oTopicNews.Setpage(1)
            If Not PageActive Is Nothing AndAlso bNewTabActive = True Then
                tmpvar = CStr(oTopicNews.GetParam)
            Else
                tmpvar = CStr(oTopicNews.GetStrtemp)
            End If

            GetNewsSQL(tmpvar)
            RaiseEvent ItemChanged()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each comma-separated source has its apostrophes removed, is passed through
    ''' oSource.CheckSource, and is appended after a space. "'A','B'" yields " " &amp;
    ''' CheckSource("A") &amp; " " &amp; CheckSource("B"), with a leading space. An empty Source
    ''' sends "".
    ''' </summary>
    Private Sub SendSourceNameToMain()
        Try
            If Source = "" Then
                RaiseEvent SendSourceName("")
                Exit Sub
            End If
            Dim strOutputSource As String = ""
            Dim arrSource As String() = Source.Split(","c)
            Dim i As Integer
            For i = 0 To arrSource.Length - 1
                strOutputSource = strOutputSource & " " & oSource.CheckSource(Replace(arrSource(i), "'", ""))
            Next
            RaiseEvent SendSourceName(strOutputSource)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' DoWork normally runs on a pool thread, so the list fill is marshalled to the UI thread with
    ''' Invoke. Invoke waits for the fill to finish, so RunWorkerCompleted follows only after the
    ''' rows are in place.
    ''' </summary>
    Private Sub bgWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker1.DoWork
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetListViewhandler(AddressOf AsignNews_to_ListView), New Object() {e.Argument})
            Else
                Call Me.AsignNews_to_ListView(CStr(e.Argument))
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the fill, so the page buttons and row highlighting see the new rows. An empty
    ''' Topic restores the "Keyword" placeholder that the search handlers strip.
    ''' </summary>
    Private Sub bgWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker1.RunWorkerCompleted
        Try
            CheckPageBotton()
            If Not PanelTop.Visible Then
                PanelTop.Visible = True
            End If
            If Topic = "" Then
                TextBox_search.Text = "Keyword"
            Else
                TextBox_search.Text = Topic
            End If

            SetHighlightNewsRow(ListView_news)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

#End Region

End Class
