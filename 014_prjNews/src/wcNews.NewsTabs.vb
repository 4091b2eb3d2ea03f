' Loads and shows the news list for the selected tab. CheckSearch notices a changed symbol or
' keyword and reloads the list. The first tab reloads through GetNewsSQL; other tabs go through
' CreateListView, which sends an asynchronous "#003COMMA" request on ws_tab and disables the
' search and paging controls. The reply reaches ws_tab_ReturnValueCompleted, is uncompressed and
' handed to bgWorker2, whose DoWork marshals to the UI thread to run AsignNewsToListNewTab; that
' method builds and colors the rows of PageActive.ListView and stores the tab's state in
' dictPageInfo, and RunWorkerCompleted then refreshes paging and the keyword box. FlagGetWs is
' False from the request until the Finally of AsignNewsToListNewTab, and the remaining handlers
' suppress browser script errors, hand new windows to the host and start a column-resize timer.
Imports System.ComponentModel
Imports System.Threading
Imports System.Text
Imports prjNews.ModuleNews
Imports WebBrowserEX

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reloads only when strSearch or strKeyword differs from the values last stored for the
    ''' selected tab, so searching again with the same text sends no request. Any exception,
    ''' including one from looking the tab up in dictPageInfo, is logged by DetectErrorMsg and
    ''' nothing is reloaded.
    ''' </summary>
    Private Sub CheckSearch()
        Try
            If (strSearch <> dictPageInfo(TabControl1.SelectedTab).TextSearch) OrElse (strKeyword <> dictPageInfo(TabControl1.SelectedTab).TextKeyword) Then
                ' The placeholder words are removed before oTopicNews.SetSearch runs. Replace is
                ' case-sensitive and removes the word anywhere in the text, so "Symbol" and
                ' "SYMBOL" go but "symbol" stays, and a typed "XSYMBOL" becomes "X".
                Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
                Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("SYMBOL", "")
                TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")
                oTopicNews.SetSearch()

                ' Tab index 0 is filled from GetNewsSQL with oTopicNews.GetStrtemp; every other
                ' tab goes through the web service via CreateListView with PageActive.
                If TabControl1.SelectedIndex = 0 Then
                    GetNewsSQL(oTopicNews.GetStrtemp)
                Else
                    CreateListView(PageActive)
                End If

                ' The new text is stored right after dispatch, before any asynchronous reply, so a
                ' repeat call with the same text is ignored even while the request is pending;
                ' AsignNewsToListNewTab later overwrites both values with
                ' oTopicNews.obj.strFiltersymbol and strTopic.
                dictPageInfo(TabControl1.SelectedTab).TextSearch = strSearch
                dictPageInfo(TabControl1.SelectedTab).TextKeyword = strKeyword
            End If
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts the web-service fetch for the active page and returns at once; the list is filled
    ''' later by ws_tab_ReturnValueCompleted, bgWorker2 and AsignNewsToListNewTab in that order.
    ''' </summary>
    Public Sub CreateListView(ByVal Obj As clsNewsTab)
        Try
            ' SetValueStrTemp runs first, then GetParam supplies the parameter text sent with the
            ' command.
            oTopicNews.SetValueStrTemp()
            Dim strparam As String = ""
            strparam = oTopicNews.GetParam()
            Dim savedata As String = "TRUE"
            ' A literal "TRUE" is appended as one more pipe field: if GetParam returns "A|B", the
            ' parameter sent is "A|B|TRUE".
            strparam = strparam & "|" & savedata

            ' ReturnValueAsync returns immediately; the result comes back in
            ' ws_tab_ReturnValueCompleted. The logged line records the URL, the command and the
            ' full parameter.
            ws_tab.ReturnValueAsync(UserId, "#003COMMA", strparam)
            RaiseEvent LogGetWebService("Get Web Service : " & ws_tab.Url & ", Cmd : #003COMMA, Param : " & strparam)
            RaiseEvent EnableLoading()
            ' FlagGetWs stays False until the Finally of AsignNewsToListNewTab sets it True, which
            ' happens even when parsing fails.
            FlagGetWs = False
            ' While these are disabled the user cannot start another search or page change from
            ' them. The completion handler re-enables option, search and the two text boxes, Reset
            ' returns in AsignNewsToListNewTab, and CheckPageBotton runs after the worker ends.
            Button_option.Enabled = False
            Button_language.Enabled = False
            Button_search.Enabled = False
            Box_searchsymbol.Enabled = False
            TextBox_search.Enabled = False
            Button_reset.Enabled = False
            Button_first.Enabled = False
            Button_previous.Enabled = False
            Button_next.Enabled = False
            Button_last.Enabled = False
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the "#003COMMA" reply arrives. e.Result goes through UnCompressData, and the text
    ''' is passed to bgWorker2 only if the worker is idle. A reply that comes while the worker is
    ''' still busy is dropped, which also keeps RunWorkerAsync from throwing on a busy worker.
    ''' </summary>
    Private Sub ws_tab_ReturnValueCompleted(sender As Object, e As OnlineAsset.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws_tab.ReturnValueCompleted
        Try
            Button_option.Enabled = True
            Button_language.Enabled = False
            Button_search.Enabled = True
            Box_searchsymbol.Enabled = True
            TextBox_search.Enabled = True
            Dim strTemp As String = UnCompressData(e.Result)
            If Not bgWorker2.IsBusy Then
                bgWorker2.RunWorkerAsync(strTemp)
            End If

            'Insight Center
            If CanUseInsightNews Then
                ' The right menu reloads when the filter symbol, trimmed and upper-cased, differs
                ' from strStockInsightSymbol or when bLoadAction is False; otherwise it is left as
                ' it is.
                Dim strFilterSymbol As String = oTopicNews.obj.strFiltersymbol
                strFilterSymbol = strFilterSymbol.Trim.ToUpper

                If strStockInsightSymbol <> strFilterSymbol OrElse Not bLoadAction Then
                    ' Centers the progress bar in pnlLoading, shifted 10 pixels left: with widths
                    ' 400 and 100 the X is 200 - 50 - 10 = 140. The / operator yields a Double,
                    ' which is converted to Integer for Point.
                    pnlProgressBar.Location = New Point(((pnlLoading.Width / 2) - (pnlProgressBar.Width / 2)) - 10, pnlProgressBar.Top)
                    pnlProgressBar.Visible = True
                    LoadRightMenu()
                End If
            End If
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' Finally keeps the top panel visible even when decoding or dispatch throws.
            PanelTop.Visible = True
        End Try
    End Sub

#Region "Help functions"

    ''' <summary>
    ''' DoWork runs on a pool thread, where InvokeRequired is True. The parse is therefore sent to
    ''' the UI thread with Invoke, and the worker waits until it returns, so all ListView and
    ''' control access happens on the UI thread. e.Argument is the uncompressed reply.
    ''' </summary>
    Private Sub bgWorker2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker2.DoWork
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetListViewNewTabhandler(AddressOf AsignNewsToListNewTab), e.Argument)
                Exit Sub
            End If

            AsignNewsToListNewTab(e.Argument)

        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Because the Invoke in DoWork is synchronous, the list is already filled when this runs. It
    ''' updates the paging buttons, shows PanelTop, restores the keyword box and highlights a row.
    ''' </summary>
    Private Sub bgWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker2.RunWorkerCompleted
        Try

            CheckPageBotton()
            If Not PanelTop.Visible Then
                PanelTop.Visible = True
            End If

            ' With no Topic the box gets the "Keyword" placeholder back, which CheckSearch and
            ' GetTextResultSearch strip before use.
            If Topic = "" Then
                TextBox_search.Text = "Keyword"
            Else
                TextBox_search.Text = Topic
            End If
            SetHighlightNewsRow(PageActive.ListView)
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Parses the reply into rows of the active page. The expected text is records separated by
    ''' ",,", each with "#"-separated fields, followed by "|" and the total page count. It runs on
    ''' the UI thread through bgWorker2_DoWork and clears the list first. It always ends by setting
    ''' FlagGetWs, re-enabling Reset and raising LoadComplete and Disableloading.
    ''' </summary>
    Private Sub AsignNewsToListNewTab(ByVal strTemp As String)
        Try


            ' These codes are searched for inside a record's type field (field 5) to choose the
            ' row's intMulti value.
            Dim strHotTitleCode As String = "6700"
            Dim strBestNews As String = "6800"
            Dim strImpactNewsScroll As String = "6900"
            Dim strScoop As String = "7300"
            Dim intMulti As Integer = -1
            Dim strRowSymbol As String = ""
            Dim strSource As String = ""
            Dim strSymbol As String = ""

            Dim strStock As New StringBuilder

            Const strGoFiNews As String = "6904"

            ' The old rows and count are cleared before parsing, so an empty or failed reply
            ' leaves only the placeholder row added near the end.
            PageActive.ListView.Items.Clear()
            PageActive.NewsNumber = 0
            PageActive.TabPage.Text = PageActive.TabText

            Dim NewsForeColor As clsNewsForeColorItem = Nothing


            If Trim(strTemp) <> "" Then
                ' The last "|" segment is the page count. With exactly two parts, the first part
                ' is the record list. With no "|" at all, TotalPage keeps its old value.
                Dim varTemp As String() = Microsoft.VisualBasic.Split(strTemp, "|", -1, CompareMethod.Text)

                If varTemp.Length = 2 Then
                    TotalPage = varTemp(1)
                ElseIf varTemp.Length > 2 Then
                    strStock.Length = 0
                    For i As Integer = 0 To UBound(varTemp)
                        If i <> varTemp.Length - 1 Then
                            If strStock.Length <> 0 Then
                                strStock.Append("|")
                            End If
                            strStock.Append(varTemp(i))
                        End If
                    Next
                    varTemp(0) = strStock.ToString.Trim
                    TotalPage = varTemp(varTemp.Length - 1)
                End If

                GroupBox_option.Text = "Page : " & CurrentPage & "/" & TotalPage

                ' The entry is created if missing, so the next check always succeeds. The tab then
                ' gets its page numbers and the oTopicNews filter settings that produced this
                ' page.
                If Not dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    dictPageInfo.Add(TabControl1.SelectedTab, New clsTabPageData)
                End If

                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    With dictPageInfo(TabControl1.SelectedTab)
                        .TextDateTime = "Page : " & CurrentPage & "/" & TotalPage
                        .TotalPage = TotalPage
                        .CurPageIdx = CurrentPage

                        .PrevDateType = oTopicNews.obj.strPrevtype
                        .Prevnum = oTopicNews.obj.strPrevnum
                        .WhereDate = oTopicNews.obj.intWheredate
                        .StartDate = oTopicNews.obj.strStartdate
                        .EndDate = oTopicNews.obj.strEnddate
                        .MultimediaType = oTopicNews.obj.intMultimedia
                        .DateTime = oTopicNews.GetTextDateTme()
                        .TextSearch = oTopicNews.obj.strFiltersymbol
                        .TextKeyword = oTopicNews.obj.strTopic
                    End With
                End If
                ' SaveDateTimePage runs only after the tab's entry has been updated.
                SaveDateTimePage()

                If Trim(varTemp(0)) <> "" Then
                    ' Records are split on ",,"; blank records are skipped.
                    Dim strListData() As String = Microsoft.VisualBasic.Split(varTemp(0), ",,", -1, CompareMethod.Text)
                    Dim strDate As String = ""
                    Dim strSymbols As String = "", strSymbolname As String = "", strCo As String = ""

                    For int_i = 0 To UBound(strListData)
                        If Trim(strListData(int_i)) <> "" Then
                            Dim strList() As String = Microsoft.VisualBasic.Split(strListData(int_i), "#", -1, CompareMethod.Text)
                            ' A record needs at least six fields to get past field 5 and eight to
                            ' reach ListViewMakeRow. Shorter records, or a date field with no
                            ' space before the time, throw into the empty Catch below and are
                            ' skipped without stopping the loop.
                            Try
                                ' Cleared for each record so a color found for one record is not
                                ' carried into the next.
                                NewsForeColor = Nothing    '' clean out properties

                                If strList(5).Trim <> "" Then
                                    NewsForeColor = GetNewsForeColor(strList(5).Trim)
                                End If

                                ' A record with an empty date field (field 2) produces no row.
                                If Trim(strList(2)) <> "" Then
                                    Dim tmpchar() As String
                                    tmpchar = Microsoft.VisualBasic.Split(strList(2), " ")

                                    Dim strListTime As String
                                    Try

                                        ' Both dates are cut to the day by a round trip through
                                        ' "yyyy-MM-dd". A record from a day before CurrentDate
                                        ' shows "dd/MM/yy time", while one from the same day shows
                                        ' only the time part. If parsing fails, only the time part
                                        ' is used.
                                        Dim dtDate As Date = CDate(CDate(tmpchar(0)).ToString("yyyy-MM-dd"))
                                        Dim dtCurrentDate As Date = CDate(CDate(CurrentDate).ToString("yyyy-MM-dd"))
                                        If DateDiff(DateInterval.Day, dtDate, dtCurrentDate) > 0 Then
                                            strListTime = CDate(tmpchar(0)).ToString("dd/MM/yy") & " " & tmpchar(1)
                                        Else
                                            strListTime = tmpchar(1)
                                        End If
                                    Catch ex As Exception
                                        strListTime = tmpchar(1)
                                    End Try

                                    intMulti = -1
                                    ' Field 10 is read only when the record has at least 11
                                    ' fields. Val maps 1, 2 and 3 to 0, 1 and 2, and maps 4 to 7
                                    ' or to skipping the record; any other value leaves -1.
                                    If UBound(strList) > 9 Then
                                        Dim dblMiltimedia As Double = Val(strList(10))
                                        If dblMiltimedia = 1 Then
                                            intMulti = 0

                                        ElseIf dblMiltimedia = 2 Then
                                            intMulti = 1

                                        ElseIf dblMiltimedia = 3 Then
                                            intMulti = 2

                                        ElseIf dblMiltimedia = 4 Then
                                            If m_Multimedia <> Multimedia.without_multimedia Then
                                                intMulti = 7
                                            Else
                                                ' Continue For skips only this record. Later
                                                ' records are still listed.
                                                Continue For
                                            End If
                                        End If

                                    End If

                                    ' The type-code checks run after the multimedia mapping and
                                    ' override it. Only the first matching code counts, in the
                                    ' order hot title, best news, impact, scoop. The impact code
                                    ' sets 6 only when there is no NewsForeColor; otherwise the
                                    ' multimedia value stays. A type field holding both
                                    ' strHotTitleCode and strScoop gets 3.
                                    If InStr(strList(5), strHotTitleCode, CompareMethod.Text) > 0 Then
                                        intMulti = 3
                                    ElseIf InStr(strList(5), strBestNews, CompareMethod.Text) > 0 Then
                                        intMulti = 4
                                    ElseIf InStr(strList(5), strImpactNewsScroll, CompareMethod.Text) > 0 Then
                                        If NewsForeColor Is Nothing Then
                                            intMulti = 6
                                        End If

                                    ElseIf InStr(strList(5), strScoop, CompareMethod.Text) > 0 Then
                                        intMulti = 8
                                    End If
                                    strSymbols = ""
                                    ' strSource is reset per record, so an empty source field
                                    ' gives no source.
                                    If strList(4) <> "" Then strSource = oSource.CheckSource(strList(4)) Else strSource = ""
                                    If strList(0) <> "" Then

                                        ' strSymbols keeps the plain decoded symbol for the row
                                        ' data, while strSymbol wraps it for display. A field that
                                        ' decodes to "ABC" gives "[ ABC ]", and an empty field 0
                                        ' gives "[ - ]".
                                        strSymbols = oEncryptDecrypt.Decode(strList(0))
                                        strSymbol = "[ " & oEncryptDecrypt.Decode(strList(0)) & " ]"
                                    Else
                                        strSymbol = "[ - ]"
                                    End If
                                    ' The premium format is used only when GetNewsForeColor gave a
                                    ' result of True and PRPremiumNewsHeadlineFormat is set; the
                                    ' headline is its {0} argument. The row text is the time,
                                    ' source, bracketed symbol and headline, separated by two
                                    ' spaces.
                                    If (Not NewsForeColor Is Nothing) AndAlso NewsForeColor.result AndAlso PRPremiumNewsHeadlineFormat <> "" Then
                                        strRowSymbol = strListTime & "  " & strSource & "  " & strSymbol & "  " & String.Format(PRPremiumNewsHeadlineFormat, strList(1))
                                    Else
                                        strRowSymbol = strListTime & "  " & strSource & "  " & strSymbol & "  " & strList(1)
                                    End If
                                    strSymbolname = ""
                                    strDate = ""
                                    strCo = ""

                                    ' Fields 12 to 14 are optional and default to empty, so
                                    ' records with 8 to 12 fields still make a row.
                                    If strList.Length >= 13 Then strSymbolname = strList(12).Trim
                                    If strList.Length >= 14 Then strDate = strList(13).Trim
                                    If strList.Length >= 15 Then strCo = strList(14).Trim

                                    ' ListViewMakeRow gets the type field, the target list,
                                    ' intMulti, two semicolon-joined data strings
                                    ' ("field3;date;field7" and "symbols;source;name;date;co") and
                                    ' the display text. The new row is taken to be the last item.
                                    oListView.ListViewMakeRow(strList(5), PageActive.ListView, intMulti, strList(3) & ";" & tmpchar(0) & ";" & strList(7), strSymbols & ";" & strSource & ";" & strSymbolname & ";" & strDate & ";" & strCo, strRowSymbol)
                                    Dim intRow As Integer = PageActive.ListView.Items.Count - 1

                                    ' Color precedence works as follows. intMulti 3 uses
                                    ' m_HotNewsColor alone. Otherwise, when highlighting is
                                    ' checked, the sector color (field 6 in HashSector) and then
                                    ' the stock color (raw, undecoded field 0 in HashStock) apply,
                                    ' and the stock color wins if both match. Next comes the first
                                    ' matching key of dictNewsTypeColor, and last the
                                    ' NewsForeColor color.
                                    If intMulti = 3 Then
                                        oListView.ListViewMakeForeColor(PageActive.ListView, intRow, m_HotNewsColor)
                                    Else
                                        Dim bFound As Boolean = False
                                        If strList(6) <> "" AndAlso frmOptionsNews.CheckBox_highlight.Checked Then
                                            If HashSector.Contains(strList(6)) Then
                                                oListView.ListViewMakeForeColor(PageActive.ListView, intRow, HashSector.Item(strList(6)))
                                                bFound = True
                                            End If
                                        End If

                                        If strList(0) <> "" AndAlso frmOptionsNews.CheckBox_highlight.Checked Then
                                            If HashStock.Contains(strList(0)) Then
                                                oListView.ListViewMakeForeColor(PageActive.ListView, intRow, HashStock.Item(strList(0)))
                                                bFound = True
                                            End If
                                        End If

                                        If Not bFound Then
                                            If Not dictNewsTypeColor Is Nothing AndAlso dictNewsTypeColor.Count > 0 Then

                                                Dim strNewsType As String = strList(5)
                                                If strNewsType <> "" Then
                                                    Try

                                                        For Each item As String In dictNewsTypeColor.Keys

                                                            ' When a key matches but the record has a
                                                            ' NewsForeColor, the loop stops without coloring and
                                                            ' bFound stays False, so the NewsForeColor step
                                                            ' below sets the color.
                                                            If InStr(strNewsType, item, CompareMethod.Text) > 0 Then
                                                                If Not NewsForeColor Is Nothing Then
                                                                    Exit For
                                                                End If

                                                                ' FromHtml parses the dictionary's color text; if it
                                                                ' throws, the empty Catch leaves the row in its
                                                                ' current color.
                                                                Dim newsColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml(dictNewsTypeColor.Item(item))
                                                                oListView.ListViewMakeForeColor(PageActive.ListView, intRow, newsColor)
                                                                bFound = True
                                                                Exit For
                                                            End If
                                                        Next

                                                    Catch ex As Exception

                                                    End Try
                                                End If
                                            End If
                                        End If

                                        If Not bFound AndAlso (Not NewsForeColor Is Nothing) AndAlso NewsForeColor.result Then
                                            oListView.ListViewMakeForeColor(PageActive.ListView, intRow, NewsForeColor.color)
                                        End If

                                    End If

                                End If
                            Catch ex As Exception

                            End Try

                        End If

                    Next
                End If
            End If

            ' When no record produced a row, one placeholder row with the GetTextResultSearch
            ' message is added and TotalPage is set to 1, though the page label already shows the
            ' earlier value.
            If PageActive.ListView.Items.Count = 0 Then
                oListView.ListViewMakeRow("", PageActive.ListView, -1, "", "", GetTextResultSearch)
                TotalPage = 1
            End If

            ' SendSourceNameToMain runs after the list is rebuilt, even when it holds only the
            ' placeholder row.
            Call SendSourceNameToMain()

        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' This also runs after an exception, so the loading state always
            ' ends and Reset comes back.
            FlagGetWs = True
            Button_reset.Enabled = True
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
            PageActive.ListView.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the empty-result message from the two boxes with their placeholder words removed.
    ''' Both empty gives "Not Found...". Symbol "ABC" with keyword "gold" gives "Symbol : 'ABC' ,
    ''' Keyword : 'gold' Not Matched ...", and a symbol alone drops the comma and keyword part.
    ''' </summary>
    Private Function GetTextResultSearch()
        Dim strTextResult As String = ""
        Try

            Dim strSymbol As String, strKeyword As String
            strSymbol = Box_searchsymbol.Text.Replace("Symbol", "")
            strKeyword = TextBox_search.Text.Replace("Keyword", "")
            strTextResult = ""
            If strSymbol = "" AndAlso strKeyword = "" Then
                strTextResult = "Not Found..."
                ' Exit Try jumps to the Return, skipping the " Not Matched ..." suffix.
                Exit Try
            End If

            If strSymbol <> "" Then
                strTextResult = strTextResult & "Symbol : '" & strSymbol & "'"
            End If

            If strKeyword <> "" Then
                If strSymbol <> "" Then
                    strTextResult = strTextResult & " , "
                End If
                strTextResult = strTextResult & "Keyword : '" & strKeyword & "'"
            End If

            strTextResult = strTextResult & " Not Matched ..."

        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strTextResult
    End Function

    ''' <summary>
    ''' This handler and the next form a pair: gaining focus raises RegisSpacebar and losing it
    ''' raises UnRegisSpacebar.
    ''' </summary>
    Private Sub WebBrowser1_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RegisSpacebar()
    End Sub

    Private Sub WebBrowser1_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent UnRegisSpacebar()
    End Sub

    ''' <summary>
    ''' Setting Handled to True tells the WebBrowser the script error is dealt with, so it does not
    ''' show its own error dialog.
    ''' </summary>
    Private Sub Script_Error(ByVal sender As Object, ByVal e As HtmlElementErrorEventArgs)
        Try
            e.Handled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub webBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)
        Try
            ' Each test guards the next cast, since Document or its Window may be Nothing.
            If sender IsNot Nothing AndAlso ((CType(sender, clsExtendedWebBrowser)).Document IsNot Nothing) AndAlso ((CType(sender, clsExtendedWebBrowser)).Document.Window IsNot Nothing) Then
                ' The handler is attached again on every navigation and progress event; any
                ' earlier copy is removed first, so a window holds one, which just sets
                ' Handled.
                RemoveHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
                AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
            End If
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same re-attachment as Navigated but has no Try, so an exception here reaches the
    ''' browser's event caller.
    ''' </summary>
    Private Sub webBrowser1_NavigatingExtended(ByVal sender As Object, ByVal e As clsWebBrowserNavigator)
        If sender IsNot Nothing AndAlso ((CType(sender, clsExtendedWebBrowser)).Document IsNot Nothing) AndAlso ((CType(sender, clsExtendedWebBrowser)).Document.Window IsNot Nothing) Then
            RemoveHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
            AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
        End If
    End Sub

    ''' <summary>
    ''' The browser's own new window is cancelled, and OpenNewWindowWithUrl passes the URL and its
    ''' context to the host to open.
    ''' </summary>
    Private Sub webBrowser1_NewWindowExtended(ByVal sender As Object, ByVal e As clsWebBrowserNewWindow)
        e.Cancel = True

        RaiseEvent OpenNewWindowWithUrl(e.Url, e.UrlContext)
    End Sub

    ''' <summary>
    ''' Repeats the re-attachment on each progress event, so a window that exists during loading
    ''' already has Script_Error.
    ''' </summary>
    Private Sub webBrowser1_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs)
        If sender IsNot Nothing AndAlso ((CType(sender, clsExtendedWebBrowser)).Document IsNot Nothing) AndAlso ((CType(sender, clsExtendedWebBrowser)).Document.Window IsNot Nothing) Then
            RemoveHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
            AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
        End If
    End Sub

    Private Sub webBrowser1_WBWantsToClose()

    End Sub

    ''' <summary>
    ''' One handler serves four list views. The timer is created on the first resize with a 300 ms
    ''' interval, and setting Enabled to True starts it then. Later resizes call Start only once
    ''' bloaded is True.
    ''' </summary>
    Private Sub ListView_news_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_news.Resize, ListViewRSS.Resize, lvBCSNews.Resize, lvTradeLineOrderLog.Resize
        Try
            If tmResizeNewsColumn Is Nothing Then
                tmResizeNewsColumn = New System.Timers.Timer
                tmResizeNewsColumn.Interval = 300
                tmResizeNewsColumn.Enabled = True
            End If
            If bloaded Then
                tmResizeNewsColumn.Start()
            End If
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub ResizeNewsColumn()
        Try
            ' May be called from a non-UI thread; in that case the column resize is marshalled to
            ' the UI thread with Invoke, and this call waits for it.
            If Me.InvokeRequired Then
                Me.Invoke(New ResizeNewsColumnHandler(AddressOf ResizeNewsColumnProcess))
                Exit Sub
            End If

            ResizeNewsColumnProcess()
        Catch ex As Exception
            Call ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


End Class
