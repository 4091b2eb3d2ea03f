' Turns one raw news message into rows in the news list views. DataIn runs the message through the
' shared oMsg parser and keeps only "NH" messages. Message fields and the control's settings
' decide whether the row goes into ListView_news, which category, industry and PR-premium tabs
' receive it, and which highlight, flash and colour it gets. Several pieces of state are updated
' along the way: tab counters, the ALL News unread count, and rows always added or coloured
' through oListView. Every row shares one headline string, one key string and one detail string
' built here.
Imports TorneRel.Libraries.BroadcastMsg

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    Sub DataIn(ByVal text As String)
        Try
            ' Empty text, or FlagGetWs being False, ends the call before anything is parsed or any
            ' list is touched.
            If text = "" OrElse Not FlagGetWs Then Exit Sub
            Dim sSequenceNumber As String = ""
            Dim sProviderText As String = ""
            Dim sMapPriorProviderName As String = ""
            Dim sNewsType As String = ""
            Dim sProvider As String = ""
            Dim sSymbolList As String = ""
            Dim sIndustryText As String = ""
            Dim sNewsLanguage As String = ""
            Dim sNewsBriefInfo As String = ""
            Dim FOREIGN_INDEX_NEWS_MARKET_ID As String = "6700"
            Dim FOREIGN_NEWS_MARKET_ID As String = "6800"
            Dim PR_NEWS_MARKET_ID As String = "6900"
            Dim PR_PREMIUM_NEWS_MARKET_ID As String = "7300"
            Dim iMarkBold As Integer = -1
            Dim sContent As String = ""
            Dim sMapProviderText As String = ""
            Dim fClearData As Boolean = True
            Dim Emsg() As String = Nothing
            Dim sNewsScreen As String = ""
            Dim sNewsSuppressed As String = ""
            Dim sNewsText As String = ""
            Dim bRead As Boolean = False
            Dim sCategoryID As String
            Dim strArray() As String
            Dim sCategories() As String
            Dim ArrayCategoryID() As String
            Dim objNewsForeColorItem As clsNewsForeColorItem
            Dim idx As Integer

            ' The other oMsg.GetValue reads below depend on this parse of the current text, so it
            ' must come first. Message types other than "NH" are ignored.
            oMsg.DataInMsg(text)
            If oMsg.MsgType <> "NH" Then Exit Sub

            ' Retreive News variables
            sProviderText = oMsg.GetValue(Message.NEWS_NH.POST_TIME)
            sNewsType = oMsg.GetValue(Message.NEWS_NH.HEADLINE)
            sProvider = oMsg.GetValue(Message.NEWS_NH.PROVIDER_ID)
            sSymbolList = oMsg.GetValue(Message.NEWS_NH.INSTRUMENT_IDENTIFIERS)
            sIndustryText = oMsg.GetValue(Message.NEWS_NH.INDUSTRY_NAME)
            sCategoryID = oMsg.GetValue(Message.NEWS_NH.CATEGORY_ID)
            sContent = oMsg.GetValue(Message.NEWS_NH.CONTENT)
            sSequenceNumber = oMsg.GetValue(Message.NEWS_NH.SEQUENCE_ID)
            sMapProviderText = oMsg.GetValue(Message.NEWS_NH.PROVIDER_NAME)

            ' fClearData only decides whether the row goes into the main ListView_news. The tab
            ' loops further down never check it, so a filtered item can still show in a matching
            ' tab. This symbol check is case-insensitive and compares the whole symbol list,
            ' before any foreign-index prefix is added.
            If FilterSymbol <> "" AndAlso FilterSymbol.ToUpper <> sSymbolList.ToUpper Then fClearData = False
            'ASSET-130, AddForeignIndexPrefix
            If sSymbolList <> "" Then
                sCategories = CStr(sCategoryID).Split(";"c)
                ' Indexes 0 to 4 need at least five ';'-separated parts in the category ID. With
                ' fewer, the prefix check is skipped.
                If sSymbolList <> "" AndAlso sCategories.Length >= 5 AndAlso CheckNewsCatIsForeignIndexNews(sCategories(0), sCategories(1), sCategories(2), sCategories(3), sCategories(4)) AndAlso CheckNewsSymbolIsForeignIndexNews(sSymbolList) AndAlso SymbolPrefixForeignIndex <> "" Then
                    ' The prefix is added after the FilterSymbol comparison above. The headline,
                    ' the detail string and the HashStock highlight lookup below all see the
                    ' prefixed symbol list.
                    sSymbolList = SymbolPrefixForeignIndex & sSymbolList
                End If
            End If

            ' This is the only category filter that drops the message completely. No row is added
            ' anywhere, including the tabs. One listed part is enough: for example, category ID
            ' "101;205" is dropped if ExceptCatgory holds "205".
            If ExceptCatgory.Count > 0 Then
                strArray = CStr(sCategoryID).Split(";"c)
                For idx = 0 To strArray.Length - 1
                    If ExceptCatgory.Contains(strArray(idx)) Then Exit Sub
                Next
            End If

            ' InStr tests whether the message's industry or provider text appears as a substring
            ' of the configured Sector or Source string, ignoring case. An empty search text makes
            ' InStr return 1, so a message with no industry or no provider passes that filter.
            If fClearData AndAlso Sector <> "" AndAlso InStr(Sector, sIndustryText, CompareMethod.Text) = 0 Then fClearData = False
            If fClearData AndAlso Source <> "" AndAlso InStr(Source, sProvider, CompareMethod.Text) = 0 Then fClearData = False

            If SupportTfexOnly = False Then
                If Category <> "" Then
                    Try
                        ArrayCategoryID = Nothing
                        ' Each ';'-separated category part is looked up wrapped in single quotes.
                        ' With Category "'101','205'" and category ID "300;205", idx 1 finds
                        ' "'205'" and exits the loop. If no part matches, the check on the last
                        ' index clears fClearData.
                        If CStr(sCategoryID) <> "" Then ArrayCategoryID = CStr(sCategoryID).Split(";"c)
                        For idx = 0 To ArrayCategoryID.Length - 1
                            If InStr(Category, "'" & ArrayCategoryID(idx) & "'", CompareMethod.Text) > 0 Then Exit For
                            If idx = ArrayCategoryID.Length - 1 Then fClearData = False
                        Next
                    Catch ex As Exception

                    End Try
                End If
            Else
                Try
                    Dim Index As Integer
                    Dim NewsCategory As String = ""
                    ArrayCategoryID = Nothing
                    If CStr(sCategoryID) <> "" Then ArrayCategoryID = CStr(sCategoryID).Split(";"c)
                    ' In TFEX-only mode the Category setting is ignored. The allowed list comes
                    ' from oTopicNews.InitialNewsCategory(), and the same quoted-ID rule decides
                    ' the result.
                    NewsCategory = oTopicNews.InitialNewsCategory()
                    For Index = 0 To ArrayCategoryID.Length - 1
                        If InStr(NewsCategory, "'" & ArrayCategoryID(Index) & "'", CompareMethod.Text) > 0 Then Exit For
                        If Index = ArrayCategoryID.Length - 1 Then fClearData = False
                    Next
                Catch ex As Exception
                End Try
            End If

            objNewsForeColorItem = Nothing
            ' The result stays Nothing when no colour entry applies. Several later branches test
            ' it: the headline format, PR-premium tab routing, PR colouring and whether news-type
            ' colours apply.
            objNewsForeColorItem = GetNewsForeColor(CStr(sCategoryID))

            ' A blank post time skips all display work. Nothing is added and no layout is
            ' suspended.
            If Trim(sProviderText) <> "" Then
                strArray = Split(sProviderText, " ")
                ' The post time must hold at least one space. Part 1 is shown in the headline and
                ' part 0 goes into the row key. With no space, index 1 throws and the outer
                ' handler reports the error. strArray is reused here on purpose: every later
                ' strArray(0) means this first post-time part, not a category part.
                sProviderText = strArray(1)
                sMapPriorProviderName = ""
                If sProvider <> "" Then sMapPriorProviderName = oSource.CheckSource(sProvider)
                If sSymbolList <> "" Then
                    ' The symbol list goes into the headline in brackets, or "[ - ]" when there is
                    ' none.
                    sNewsLanguage = "[ " & sSymbolList & " ]"
                Else
                    sNewsLanguage = "[ - ]"
                End If

                iMarkBold = -1
                Try
                    ' CDbl throws on empty or non-numeric content. The inner handler then swallows
                    ' the error, so no row is added, and only the ResumeLayout calls after it
                    ' still run.
                    If CDbl(sContent) <> 0 Then
                        ' Content codes 1, 2 and 3 map to marks 0, 1 and 2. Other values keep -1.
                        Select Case Val(sContent)
                            Case 1
                                iMarkBold = 0
                            Case 2
                                iMarkBold = 1
                            Case 3
                                iMarkBold = 2
                            Case 4
                                ' This is Multimedia that has link
                                If Not Me.m_Multimedia = Multimedia.without_multimedia Then
                                    ' Code 4 gets mark 7 only when multimedia is enabled.
                                    ' Otherwise the whole message is dropped, before any layout is
                                    ' suspended.
                                    iMarkBold = 7
                                Else
                                    Exit Sub
                                End If
                        End Select
                    End If

                    sNewsScreen = ""
                    sNewsSuppressed = ""
                    sNewsText = ""
                    ' The raw text is split on '#' separately from oMsg, to read fields 12, 13 and
                    ' 16 (zero-based) by position. Missing trailing fields stay empty. For
                    ' example, a message of 14 parts fills the first two but leaves sNewsText
                    ' blank.
                    Emsg = Split(text.Trim, "#", -1, CompareMethod.Text)
                    If Not Emsg Is Nothing AndAlso Emsg.Length >= 13 Then
                        sNewsScreen = Emsg(12).Trim
                    End If
                    If Not Emsg Is Nothing AndAlso Emsg.Length >= 14 Then
                        sNewsSuppressed = Emsg(13).Trim
                    End If
                    If Not Emsg Is Nothing AndAlso Emsg.Length >= 17 Then
                        sNewsText = Emsg(16).Trim
                    End If
                    ' These checks run in order and the first substring match wins. They override
                    ' the content-based mark. For example, category "6800;7300" gets 4, not 8,
                    ' because "6800" is tested first. The 6900 case only sets 6 when there is no
                    ' colour item, and otherwise keeps the earlier mark.
                    If InStr(sCategoryID, FOREIGN_INDEX_NEWS_MARKET_ID, CompareMethod.Text) > 0 Then
                        ' This is forign index news
                        iMarkBold = 3
                    ElseIf InStr(sCategoryID, FOREIGN_NEWS_MARKET_ID, CompareMethod.Text) > 0 Then
                        ' This is foreign news
                        iMarkBold = 4
                    ElseIf InStr(sCategoryID, PR_NEWS_MARKET_ID, CompareMethod.Text) > 0 Then
                        ' This is PR news
                        If objNewsForeColorItem Is Nothing Then iMarkBold = 6
                    ElseIf InStr(sCategoryID, PR_PREMIUM_NEWS_MARKET_ID, CompareMethod.Text) > 0 Then
                        ' This is PR Premium news
                        iMarkBold = 8
                    End If

                    If Not objNewsForeColorItem Is Nothing AndAlso objNewsForeColorItem.result AndAlso PRPremiumNewsHeadlineFormat <> "" Then
                        ' PRPremiumNewsHeadlineFormat receives the headline field as {0}. The
                        ' time, source and bracketed symbols are always joined in front with two
                        ' spaces between them.
                        sNewsBriefInfo = sProviderText & "  " & sMapPriorProviderName & "  " & sNewsLanguage & "  " & String.Format(PRPremiumNewsHeadlineFormat, sNewsType)
                    Else
                        sNewsBriefInfo = sProviderText & "  " & sMapPriorProviderName & "  " & sNewsLanguage & "  " & sNewsType
                    End If
                    ' This is paired with the ResumeLayout below, which sits outside the inner
                    ' Try. That way the list is resumed even when the inner block throws.
                    ListView_news.SuspendLayout()

                    Dim objListViewItem As ListViewItem = Nothing
                    'OMM-100
                    If m_Flash Then
                        If fClearData Then
                            'OMM-111
                            Call CheckClearNotFoundData(ListView_news)
                            ' Every insert in this method uses the same two strings. The key is
                            ' sequence;post-time part 0;provider name. The detail string is
                            ' symbols;mapped source;field 12;field 13;field 16.
                            objListViewItem = oListView.ListViewDataIn(sCategoryID, ListView_news, iMarkBold, _
                                                        sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                        sNewsBriefInfo, _
                                                        oPage, _
                                                        sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                        End If
                        '
                        If fClearData Then
                            ' This runs only when the row was added just above, so objListViewItem
                            ' is set. The timer starts, and each Elapsed event calls
                            ' clsFlash.ActiveFlash for this row with the background and flash
                            ' colours.
                            objListViewItem.BackColor = m_BgColor
                            Dim timer1 As New System.Timers.Timer
                            Dim Flash As New clsFlash(objListViewItem, m_BgColor, m_FlashColor)
                            timer1.Enabled = True
                            timer1.Interval = m_Interval
                            AddHandler timer1.Elapsed, AddressOf Flash.ActiveFlash
                        End If

                        Dim sIndustryName As String = sIndustryText

                        ' The sector prefix is added only when the industry name does not already
                        ' contain it. Both are trimmed, so prefix "X " and industry "Bank" become
                        ' "XBank". This name is only used for the industry-tab lookup.
                        If SectorPrefix <> "" AndAlso sIndustryName <> "" AndAlso InStr(sIndustryName, SectorPrefix, CompareMethod.Text) <= 0 Then sIndustryName = SectorPrefix.Trim() & sIndustryName.Trim() 'Sector Prefix


                        If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                            For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                Dim sTabID As String = oNewsTab.ID
                                If sTabID <> "" Then
                                    If IsNumeric(sTabID) Then
                                        ' A numeric tab ID matches by substring of the category
                                        ' ID. Tab "67" would therefore also take category "6700".
                                        ' Tabs not yet created are skipped.
                                        If InStr(CStr(sCategoryID), sTabID, CompareMethod.Text) <> 0 Then
                                            If oNewsTab.Create Then
                                                objListViewItem = Nothing
                                                Call CheckClearNotFoundData(oNewsTab.ListView)
                                                objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsTab.ListView, iMarkBold, _
                                                                            sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                                            sNewsBriefInfo, _
                                                                            oPage, _
                                                                            sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                                ' The colour item overrides the colour of the row at
                                                ' index 0 in this tab. Later colour calls also
                                                ' target index 0.
                                                If Not objNewsForeColorItem Is Nothing AndAlso oNewsTab.Create Then oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, objNewsForeColorItem.color)
                                                Dim timer As New System.Timers.Timer
                                                Dim Flash As New clsFlash(objListViewItem, m_BgColor, m_FlashColor)
                                                timer.Enabled = True
                                                timer.Interval = m_Interval
                                                AddHandler timer.Elapsed, AddressOf Flash.ActiveFlash

                                                Try
                                                    oNewsTab.NewsNumber += 1
                                                    ' Each delivery adds one to the tab's own counter
                                                    ' and rewrites its caption. For example, count 1234
                                                    ' shows as "TabText(1,234)". Errors while updating
                                                    ' the caption are ignored.
                                                    Call SetControlText(oNewsTab.TabPage, oNewsTab.TabText & "(" & oNewsTab.NewsNumber.ToString("#,##0") & ")")
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    ElseIf dictIndustry.ContainsKey(sTabID) AndAlso sIndustryName <> "" AndAlso dictIndustry(sTabID).Contains(sIndustryName) Then
                                        ' Non-numeric tab IDs are industry tabs. They receive the
                                        ' row when dictIndustry lists the prefixed industry name
                                        ' under that ID. Unlike numeric tabs, they do not check
                                        ' oNewsTab.Create before the insert.
                                        objListViewItem = Nothing
                                        Call CheckClearNotFoundData(oNewsTab.ListView)
                                        objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsTab.ListView, iMarkBold, _
                                                               sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                               sNewsBriefInfo, _
                                                               oPage, _
                                                               sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                        If objNewsForeColorItem IsNot Nothing AndAlso oNewsTab.Create Then oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, objNewsForeColorItem.color)

                                        Dim timer As New System.Timers.Timer
                                        Dim Flash As New clsFlash(objListViewItem, m_BgColor, m_FlashColor)
                                        timer.Enabled = True
                                        timer.Interval = m_Interval
                                        AddHandler timer.Elapsed, AddressOf Flash.ActiveFlash

                                        Try
                                            oNewsTab.NewsNumber += 1
                                            Call SetControlText(oNewsTab.TabPage, oNewsTab.TabText & "(" & oNewsTab.NewsNumber.ToString("#,##0") & ")")
                                        Catch ex As Exception
                                        End Try
                                    End If
                                    sTabID = ""
                                End If
                            Next
                        End If

                        ' PR-premium tabs take only messages whose colour item has result True.
                        ' Like the other tabs, they ignore fClearData.
                        If oListOfNewsPRPremiumTabs IsNot Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                            For Each oNewsPRPremiumTab As clsNewsTab In oListOfNewsPRPremiumTabs
                                If oNewsPRPremiumTab.Create Then
                                    objListViewItem = Nothing
                                    If Not objNewsForeColorItem Is Nothing AndAlso objNewsForeColorItem.result Then
                                        Call CheckClearNotFoundData(oNewsPRPremiumTab.ListView)
                                        objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsPRPremiumTab.ListView, iMarkBold, _
                                                      sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                      sNewsBriefInfo, _
                                                      oPage, _
                                                      sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                        Dim timer As New System.Timers.Timer
                                        Dim Flash As New clsFlash(objListViewItem, m_BgColor, m_FlashColor)
                                        timer.Enabled = True
                                        timer.Interval = m_Interval
                                        AddHandler timer.Elapsed, AddressOf Flash.ActiveFlash

                                        Try
                                            oNewsPRPremiumTab.NewsNumber += 1
                                            Call SetControlText(oNewsPRPremiumTab.TabPage, oNewsPRPremiumTab.TabText & "(" & oNewsPRPremiumTab.NewsNumber.ToString("#,##0") & ")")
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            Next
                        End If
                    Else
                        If fClearData Then
                            Call CheckClearNotFoundData(ListView_news)
                            ' Without flashing, routing follows the same rules, but no timers are
                            ' created, no background is set and no per-tab colour item is applied
                            ' here.
                            objListViewItem = oListView.ListViewDataIn(sCategoryID, ListView_news, iMarkBold, _
                                        sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                        sNewsBriefInfo, _
                                        oPage, _
                                        sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                        End If
                        Dim sIndustryName As String = sIndustryText
                        If SectorPrefix <> "" AndAlso sIndustryName <> "" AndAlso InStr(sIndustryName, SectorPrefix, CompareMethod.Text) <= 0 Then sIndustryName = SectorPrefix.Trim() & sIndustryName.Trim() 'Sector Prefix

                        If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                            For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                Dim sTabID As String = oNewsTab.ID
                                If sTabID <> "" Then
                                    If IsNumeric(sTabID) Then
                                        ' The same substring rule applies here, so tab "67"
                                        ' matches category "6700".
                                        If InStr(CStr(sCategoryID), oNewsTab.ID, CompareMethod.Text) <> 0 Then
                                            If oNewsTab.Create Then
                                                Call CheckClearNotFoundData(oNewsTab.ListView)
                                                objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsTab.ListView, iMarkBold, _
                                                                            sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                                            sNewsBriefInfo, _
                                                                            oPage, _
                                                                            sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                                Try
                                                    oNewsTab.NewsNumber += 1
                                                    Call SetControlText(oNewsTab.TabPage, oNewsTab.TabText & "(" & oNewsTab.NewsNumber.ToString("#,##0") & ")")
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    ElseIf dictIndustry.ContainsKey(sTabID) AndAlso sIndustryName <> "" AndAlso dictIndustry(sTabID).Contains(sIndustryName) Then
                                        ' Industry tabs match on the prefixed industry name, as in
                                        ' the flashing branch.
                                        Call CheckClearNotFoundData(oNewsTab.ListView)
                                        objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsTab.ListView, iMarkBold, _
                                                               sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                               sNewsBriefInfo, _
                                                               oPage, _
                                                               sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                        Try
                                            oNewsTab.NewsNumber += 1
                                            Call SetControlText(oNewsTab.TabPage, oNewsTab.TabText & "(" & oNewsTab.NewsNumber.ToString("#,##0") & ")")
                                        Catch ex As Exception
                                        End Try

                                    End If
                                End If
                                sTabID = ""
                            Next
                        End If
                        If oListOfNewsPRPremiumTabs IsNot Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                            For Each oNewsPRPremiumTab As clsNewsTab In oListOfNewsPRPremiumTabs
                                If oNewsPRPremiumTab.Create Then
                                    If Not objNewsForeColorItem Is Nothing AndAlso objNewsForeColorItem.result Then
                                        Call CheckClearNotFoundData(oNewsPRPremiumTab.ListView)
                                        ' Rows are added only for a colour item with result True,
                                        ' the same test as in the flashing branch.
                                        objListViewItem = oListView.ListViewDataIn(sCategoryID, oNewsPRPremiumTab.ListView, iMarkBold, _
                                                      sSequenceNumber & ";" & strArray(0) & ";" & sMapProviderText, _
                                                      sNewsBriefInfo, _
                                                      oPage, _
                                                      sSymbolList & ";" & sMapPriorProviderName & ";" & sNewsScreen & ";" & sNewsSuppressed & ";" & sNewsText)
                                        Try
                                            oNewsPRPremiumTab.NewsNumber += 1
                                            Call SetControlText(oNewsPRPremiumTab.TabPage, oNewsPRPremiumTab.TabText & "(" & oNewsPRPremiumTab.NewsNumber.ToString("#,##0") & ")")
                                        Catch ex As Exception
                                        End Try
                                    End If

                                End If
                            Next
                        End If
                    End If
                    If iMarkBold = 3 Then
                        ' Foreign-index news (mark 3) always takes the hot-news colour. Sector,
                        ' stock, news-type and PR colours are skipped for it. Tabs are matched by
                        ' substring of their ID in the category ID.
                        Call oListView.ListViewMakeForeColor(ListView_news, 0, m_HotNewsColor)
                        If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                            For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                If InStr(sCategoryID, oNewsTab.ID, CompareMethod.Text) <> 0 AndAlso oNewsTab.Create Then
                                    Call oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, m_HotNewsColor)
                                End If
                            Next
                        End If
                    Else
                        'OMM-109
                        If sIndustryText <> "" AndAlso frmOptionsNews.CheckBox_highlight.Checked AndAlso HashSector.Contains(sIndustryText) Then
                            ' Sector highlight applies only when the option checkbox is ticked and
                            ' HashSector has the raw industry text as a key, without the sector
                            ' prefix.
                            Call oListView.ListViewMakeForeColor(ListView_news, 0, HashSector(sIndustryText))
                            If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                                For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                    If InStr(sCategoryID, oNewsTab.ID, CompareMethod.Text) <> 0 AndAlso oNewsTab.Create Then
                                        Call oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, HashSector(sIndustryText))
                                    End If
                                Next
                            End If
                            bRead = True
                        End If
                        'OMM-109
                        If sSymbolList <> "" AndAlso frmOptionsNews.CheckBox_highlight.Checked AndAlso HashStock.Contains(sSymbolList) Then
                            ' The stock lookup uses the whole symbol list, including any
                            ' foreign-index prefix. It runs after the sector colour, so when both
                            ' match, the stock colour is the one left on the row.
                            Call oListView.ListViewMakeForeColor(ListView_news, 0, HashStock(sSymbolList))
                            If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                                For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                    If InStr(sCategoryID, oNewsTab.ID, CompareMethod.Text) <> 0 AndAlso oNewsTab.Create Then
                                        Call oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, HashStock(sSymbolList))
                                    End If
                                Next
                            End If
                            bRead = True
                        End If

                        If Not bRead Then
                            If dictNewsTypeColor.Count > 0 Then
                                ' News-type colours apply only when neither sector nor stock
                                ' colouring did.
                                Dim eName As String = sCategoryID
                                If eName <> "" Then
                                    Try
                                        For Each eDir As String In dictNewsTypeColor.Keys
                                            ' Each dictionary key is tested as a substring of the
                                            ' category ID. Only the first matching key in
                                            ' enumeration order is used.
                                            If InStr(eName, eDir, CompareMethod.Text) > 0 Then
                                                ' The dictionary value is parsed as an HTML colour
                                                ' string. If it cannot be parsed, the exception
                                                ' leaves the loop through the empty handler.
                                                Dim eColor As Color = ColorTranslator.FromHtml(dictNewsTypeColor(eDir))
                                                If objNewsForeColorItem Is Nothing Then
                                                    Call oListView.ListViewMakeForeColor(ListView_news, 0, eColor)
                                                End If
                                                If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                                                    For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                                                        If InStr(CStr(sCategoryID), oNewsTab.ID, CompareMethod.Text) <> 0 AndAlso oNewsTab.Create AndAlso objNewsForeColorItem Is Nothing Then
                                                            Call oListView.ListViewMakeForeColor(oNewsTab.ListView, 0, eColor)
                                                        End If
                                                    Next
                                                End If
                                                ' With a colour item present, nothing was coloured
                                                ' here and bRead stays False. That lets the
                                                ' PR-premium colouring below apply instead.
                                                If objNewsForeColorItem IsNot Nothing Then Exit For
                                                bRead = True
                                                Exit For
                                            End If

                                        Next
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                        If Not bRead AndAlso bSupportPRPremiumNews AndAlso Not objNewsForeColorItem Is Nothing AndAlso objNewsForeColorItem.result Then
                            ' This is the last fallback. The colour item's colour goes to the main
                            ' list and to every created PR-premium tab.
                            Call oListView.ListViewMakeForeColor(ListView_news, 0, objNewsForeColorItem.color)
                            For Each oNewsPRPremiumTab As clsNewsTab In oListOfNewsPRPremiumTabs
                                If oNewsPRPremiumTab.Create Then
                                    Call oListView.ListViewMakeForeColor(oNewsPRPremiumTab.ListView, 0, objNewsForeColorItem.color)
                                End If
                            Next
                        End If
                    End If
                    If TabControl1.SelectedIndex <> 0 Then
                        ' When a tab other than the first is selected, the message counts as
                        ' unread on the first tab's caption. For example, the fifth one shows "ALL
                        ' News(5)".
                        NotYetReadEFT += 1
                        TabPageNews.Text = "ALL News(" & NotYetReadEFT.ToString("#,##0") & ")"
                    End If
                Catch ex As Exception
                End Try

                ' This runs even if the inner block failed, since it sits outside that Try. It
                ' also resumes only the tabs and PR-premium tabs that the category and colour-item
                ' rules would have chosen.
                ListView_news.ResumeLayout(True)
                If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                    For Each oNewsTab As clsNewsTab In oListOfNewsTabs
                        If InStr(CStr(sCategoryID), oNewsTab.ID, CompareMethod.Text) <> 0 AndAlso oNewsTab.Create Then
                            Call oNewsTab.ListView.ResumeLayout(True)
                        End If
                    Next
                End If
                If bSupportPRPremiumNews AndAlso Not oListOfNewsPRPremiumTabs Is Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                    For Each oNewsPRPremiumTab As clsNewsTab In oListOfNewsPRPremiumTabs
                        If oNewsPRPremiumTab.Create AndAlso Not objNewsForeColorItem Is Nothing AndAlso objNewsForeColorItem.result Then
                            oNewsPRPremiumTab.ListView.ResumeLayout(True)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any error from parsing or from the post-time split ends up here. It is reported with
            ' the declaring type and method signature, and the message is not shown.
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try

    End Sub

End Class
