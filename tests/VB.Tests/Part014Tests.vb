Imports System.Xml
Imports prjNews
Imports WidgetHost

''' <summary>014 prjNews: the news widget, built the way the WidgetHost builds it, against the in-process stand-in server.</summary>
Public Class Part014Tests

    ''' <summary>
    ''' Holds the host of the widget most recently built by Widget; tests use it to push live
    ''' messages and to reload.
    ''' </summary>
    Private oSetup As Host014
    ''' <summary>
    ''' Holds the form of that same widget, which each test closes at its end.
    ''' </summary>
    Private oForm As Form

    ''' <summary>Shows a news widget; the options dialog, which the module keeps for the first widget, is pointed at this one.</summary>
    Private Function Widget(Of T As Host014)(Optional ByVal load As Boolean = True) As wcNews
        ' T picks the host: Host014 for the news widget or Host014T for the trade line order log
        ' mode. The load flag goes to TestHost.Show, and passing False lets a test set XMLPath
        ' before calling Load itself.
        Dim setup As T = Nothing
        oForm = TestHost.Show(setup, load)
        oSetup = setup
        ' The options dialog sits in a shared field of ModuleNews, reached by reflection. Its
        ' RefNews is repointed so that the dialog acts on this widget and not on one built by an
        ' earlier test.
        CType(GetType(wcNews).Assembly.GetType("prjNews.ModuleNews").GetField("frmOptionsNews").GetValue(Nothing), DialogOptions).RefNews = setup.Widget
        ' A fresh folder under the temp path for each widget keeps saved read state from carrying
        ' over between tests. BrokerNewsAlertsAndKeepsReadState copies this path to a second
        ' widget on purpose.
        setup.Widget.XMLPath = IO.Path.Combine(IO.Path.GetTempPath(), "wcNews014-" & Guid.NewGuid().ToString("N"))
        Return setup.Widget
    End Function

    Private Shared Function Ctl(Of T)(ByVal owner As Object, ByVal name As String) As T
        ' Private controls and fields are reached by name through TestHost.Peek and cast to the
        ' type the caller asks for.
        Return CType(TestHost.Peek(owner, name), T)
    End Function

    Private Shared Function Headlines(ByVal lv As ListView) As List(Of String)
        ' Column 1 holds the headline text, with time, source and symbol in front, for example
        ' "10:31  SET News  [ BETA ]  BETA wins a test award".
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToList()
    End Function

    ''' <summary>Waits until the news list is filled again and not waiting for the server.</summary>
    Private Shared Function Listed(ByVal w As wcNews, ByVal condition As Func(Of List(Of String), Boolean)) As List(Of String)
        ' FlagGetWs must be set as well as the condition met, so a list still being refilled from
        ' the previous request is not taken for the new one. On timeout, the assert message shows
        ' the headlines listed at that moment, joined by " / ".
        Assert.True(TestHost.WaitFor(Function() CBool(TestHost.Peek(w, "FlagGetWs")) AndAlso condition(Headlines(Ctl(Of ListView)(w, "ListView_news")))),
                    String.Join(" / ", Headlines(Ctl(Of ListView)(w, "ListView_news"))))
        Return Headlines(Ctl(Of ListView)(w, "ListView_news"))
    End Function

    ''' <summary>Runs the action on a modal dialog of type T (and the title, if given) once it shows.</summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal action As Action(Of T), Optional ByVal title As String = Nothing)
        ' The dialogs are modal, so the click that opens one does not return until the dialog
        ' closes. A UI-thread timer polling every 100 ms keeps ticking inside that modal loop, so
        ' OnDialog must be armed before the click that opens the dialog.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (title Is Nothing OrElse x.Text = title))
                                If f Is Nothing Then Return
                                ' The timer stops before the action runs, so a later tick cannot
                                ' act on the same dialog again while the action is still inside
                                ' it, for example while a nested message box is open.
                                tm.Stop()
                                action(f)
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function Tab(ByVal w As wcNews, ByVal text As String) As TabPage
        ' The match uses StartsWith rather than equality because a tab's text can gain a count, as
        ' "Financials(1)" does after a live headline.
        Return Ctl(Of TabControl)(w, "TabControl1").TabPages.Cast(Of TabPage)().First(Function(p) p.Text.StartsWith(text))
    End Function

    <Fact>
    Public Sub HeadlinesComeInPages()
        Dim w = Widget(Of Host014)()
        ' The first page holds ten headlines out of four pages, and the next page shares none of
        ' them.
        Dim first = Listed(w, Function(h) h.Count = 10)
        Assert.Equal("Page : 1/4", Ctl(Of GroupBox)(w, "GroupBox_option").Text)
        Ctl(Of Button)(w, "Button_next").PerformClick()
        Dim second = Listed(w, Function(h) h.Count = 10 AndAlso h(0) <> first(0))
        Assert.Equal("Page : 2/4", Ctl(Of GroupBox)(w, "GroupBox_option").Text)
        Assert.Empty(first.Intersect(second))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub SearchBySymbolAndKeyword()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count > 0)
        Ctl(Of TextBox)(w, "Box_searchsymbol").Text = "ALPHA"
        Ctl(Of Button)(w, "Button_search").PerformClick()
        ' A symbol search alone gives four headlines, all tagged "[ ALPHA ]". The symbol box is
        ' then cleared so the keyword search is not also limited to ALPHA.
        Dim bySymbol = Listed(w, Function(h) h.Count = 4)
        Assert.All(bySymbol, Sub(h) Assert.Contains("[ ALPHA ]", h))
        Ctl(Of TextBox)(w, "Box_searchsymbol").Text = ""
        Ctl(Of TextBox)(w, "TextBox_search").Text = "dividend"
        Ctl(Of Button)(w, "Button_search").PerformClick()
        ' The keyword is matched in lower case, since "dividend" may be capitalised in a headline.
        Dim byWord = Listed(w, Function(h) h.Count = 4 AndAlso h.All(Function(x) x.ToLower().Contains("dividend")))
        Assert.Contains(byWord, Function(h) h.Contains("[ GAMMA ]"))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub LanguageButtonSwitchesToEnglishThenThai()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        Ctl(Of Button)(w, "Button_language").PerformClick()
        ' The range ก to ๙ spans the Thai letters and digits. English mode is proved by no
        ' headline holding any character in that range, and switching back gives seven Thai
        ' headlines, each with at least one.
        Dim english = Listed(w, Function(h) h.Count = 10 AndAlso h.All(Function(x) Not x.Any(Function(c) c >= "ก"c AndAlso c <= "๙"c)))
        Assert.Equal(Language.Eng, w.Language)
        Ctl(Of Button)(w, "Button_language").PerformClick()
        Dim thai = Listed(w, Function(h) h.Count = 7)
        Assert.All(thai, Sub(h) Assert.Contains(h, Function(c) c >= "ก"c AndAlso c <= "๙"c))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub ResetGoesBackToTodaysHeadlines()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        Ctl(Of TextBox)(w, "TextBox_search").Text = "dividend"
        Ctl(Of Button)(w, "Button_search").PerformClick()
        Listed(w, Function(h) h.Count = 4)
        ' The reset handler is called directly, with the reset button as sender.
        w.Button_reset_Click(Ctl(Of Button)(w, "Button_reset"), EventArgs.Empty)
        Dim today = Listed(w, Function(h) h.Count = 10)
        Assert.Equal("Page : 1/2", Ctl(Of GroupBox)(w, "GroupBox_option").Text)
        ' Headlines read "time  source  [ SYMBOL ]  text", so skipping the "]" and the two spaces
        ' after it leaves only the title; the first of today's headlines is the telecom story.
        Assert.Equal("Telecom shares fall on spectrum costs", today(0).Substring(today(0).IndexOf("]") + 3))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub LiveHeadlineGoesOnTopOfItsTabsAndFlashes()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        ' The NH message is split on "#". The new headline is put at the top of the main list and
        ' counted on the Financials tab, while the Services tab stays without a count.
        oSetup.DataIn("NH,BETA#BETA wins a test award#02/01/25 10:31#6101#2400#100;101;0;0;0#BANK#N6101.htm#E#F#1#N#0#0##0#")
        Dim top As ListViewItem = Ctl(Of ListView)(w, "ListView_news").Items(0)
        Assert.Equal("10:31  SET News  [ BETA ]  BETA wins a test award", top.SubItems(1).Text)
        ' Only the new item's back colour is awaited, for up to 3 seconds.
        Assert.True(TestHost.WaitFor(Function() top.BackColor = w.FlashColor, 3000))
        Assert.Equal("Financials(1)", Tab(w, "Financials").Text)
        Assert.Equal("Services", Tab(w, "Services").Text)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub CategoryAndIndustryTabsLoadTheirLists()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        For Each t In {"Dividend", "Financials"}
            ' Selecting a tab is what starts its load; the wait needs FlagGetWs set again and the
            ' tab's single ListView filled.
            Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Tab(w, t)
            Dim lv As ListView = Tab(w, t).Controls.OfType(Of ListView)().Single()
            Assert.True(TestHost.WaitFor(Function() CBool(TestHost.Peek(w, "FlagGetWs")) AndAlso lv.Items.Count > 0))
            If t = "Dividend" Then
                ' The Dividend list may mix languages, so the match accepts the English word in
                ' any case or the Thai word.
                Assert.All(Headlines(lv), Sub(h) Assert.Matches("(?i)dividend|ปันผล", h))
            Else
                Assert.All(Headlines(lv), Sub(h) Assert.Matches("\[ (BETA|GAMMA) \]", h))
            End If
        Next
        oForm.Close()
    End Sub

    <Fact>
    Public Sub OptionsDialogFiltersBySource()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        ' The handler is armed before Button_option is clicked, because that click opens the
        ' dialog modally. Choosing the customised source and checking node "2500" restricts the
        ' list to that source.
        OnDialog(Of DialogOptions)(Sub(d)
                                       Ctl(Of RadioButton)(d, "RadioButton_source_customize").Checked = True
                                       Ctl(Of TreeView)(d, "TreeView_source_Customize").Nodes("2500").Checked = True
                                       Ctl(Of Button)(d, "OK_Button").PerformClick()
                                   End Sub)
        Ctl(Of Button)(w, "Button_option").PerformClick()
        Dim wire = Listed(w, Function(h) h.Count = 10 AndAlso h.All(Function(x) x.Contains("Market Wire")))
        ' Source holds the chosen node keys quoted and comma-separated, here the single key
        ' "'2500'", and the filtered list has two pages.
        Assert.Equal("'2500'", w.Source)
        Assert.Equal("Page : 1/2", Ctl(Of GroupBox)(w, "GroupBox_option").Text)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub StockInsightShowsThePageOfTheSymbol()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        ' Setting SymbolList both filters the headlines to DELTA and loads the symbol's insight
        ' page.
        w.SymbolList = "DELTA"
        Listed(w, Function(h) h.All(Function(x) x.Contains("[ DELTA ]")))
        ' The browser control may not exist yet, so the wait first checks that it is present. Its
        ' first child's Text holds the address it loaded: the server URL, the stockinsight path
        ' and the symbol.
        Assert.True(TestHost.WaitFor(Function() Ctl(Of Control)(w, "WebBrowserNew1") IsNot Nothing AndAlso Ctl(Of Control)(w, "WebBrowserNew1").Controls(0).Text <> ""))
        Assert.StartsWith(TestHost.Context.ServerUrl & "stockinsight?symbol=DELTA&", Ctl(Of Control)(w, "WebBrowserNew1").Controls(0).Text)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub ColumnistTabsComeFromTheServer()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "tpColumnist")
        Dim tabs As TabControl = Ctl(Of TabControl)(w, "tcColumnist")
        ' The columnist tabs are built from the server's reply when the tab is shown. There are
        ' four tabs, and the first already holds its one browser control.
        Assert.True(TestHost.WaitFor(Function() tabs.TabPages.Count = 4 AndAlso tabs.TabPages(0).Controls.Count = 1))
        Assert.Equal({"Market Compass", "Dividend Diary", "Chart Talk", "Private Banker Notes"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
        ' The first tab's browser loads that columnist's page under the server URL.
        Assert.Equal(TestHost.Context.ServerUrl & "columnist/market-compass.html", tabs.TabPages(0).Controls(0).Controls(0).Text)
        Assert.True(TestHost.WaitFor(Function() Ctl(Of Label)(w, "lblColumnistTop").Text = "Market Compass"))
        oForm.Close()
    End Sub

    ''' <summary>Agrees, picks two default feeds, and waits until the reader has fetched them.</summary>
    Private Function RssReader() As wcNews
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        ' Both dialogs are armed before the RSSFeeds tab is selected. The agreement dialog comes
        ' first; once it is agreed, the default feed picker follows, where one RSS feed and one
        ' Atom feed are checked.
        OnDialog(Of frmAgreeRSS)(Sub(d) Ctl(Of Button)(d, "btAgree").PerformClick())
        OnDialog(Of frmDefaultRSS)(Sub(d)
                                       Ctl(Of TreeView)(d, "TreeViewRSS").Nodes("Market").Nodes("SET News").Checked = True
                                       Ctl(Of TreeView)(d, "TreeViewRSS").Nodes("Releases").Nodes("PR Desk (Atom)").Checked = True
                                       Ctl(Of Button)(d, "BtOK").PerformClick()
                                   End Sub)
        Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "RSSFeeds")
        ' GetRSS separates subscribed feeds with "|", so two parts means both feeds are saved. The
        ' tab's "(25)" is the unread count across them, and fetching may take up to 15 seconds.
        Assert.True(TestHost.WaitFor(Function() w.GetRSS().Split("|"c).Length = 2 AndAlso Ctl(Of TabPage)(w, "RSSFeeds").Text = "RSSFeeds (25)", 15000))
        Return w
    End Function

    <Fact>
    Public Sub RssFeedsAfterTheAgreementWithReadState()
        Dim w = RssReader()
        Assert.True(w.doAgreeRSS)
        ' Each feed is written as "group,name;url", and the Atom feed's url carries format=atom.
        Assert.Equal("Market,SET News;" & TestHost.Context.ServerUrl & "rss?source=2400|Releases,PR Desk (Atom);" & TestHost.Context.ServerUrl & "rss?source=2600&format=atom", w.GetRSS())
        Dim tree = Ctl(Of TreeView)(w, "TreeViewRSS")
        ' A feed's tree node shows that feed's own item count after its name.
        Assert.Equal("PR Desk (Atom) (5)", tree.Nodes("Releases").Nodes(0).Text)
        Dim list = Ctl(Of ListView)(w, "ListViewRSS")
        Dim reader As clsRSS = Ctl(Of clsRSS)(w, "oRSS")
        ' DetailRSS reads the node's Tag as the feed key, and SetValueToListView lists that feed's
        ' five items.
        reader.SetValueToListView(reader.DetailRSS(CStr(tree.Nodes("Releases").Nodes(0).Tag)), tree.Nodes("Releases").Nodes(0))
        Assert.True(TestHost.WaitFor(Function() list.Items.Count = 5))
        Dim opened As String = Nothing
        AddHandler w.OpenRSS, Sub(link) opened = link
        list.Items(0).Selected = True
        ' A double-click on the selected item raises OpenRSS with the item's link. The asserts
        ' below show that it also adds " - title" to GetRevieveReaded, switches the item to image
        ' 10, and lowers the tab's unread count from 25 to 24.
        TestHost.Invoke(w, "ListViewRSS_DoubleClick", list, EventArgs.Empty)
        Assert.Equal(TestHost.Context.ServerUrl & "news/5034", opened)
        Assert.EndsWith(" - LAMDA unveils payment app", w.GetRevieveReaded())
        Assert.Equal(10, list.Items(0).ImageIndex)
        Assert.True(TestHost.WaitFor(Function() Ctl(Of TabPage)(w, "RSSFeeds").Text = "RSSFeeds (24)"))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub RssRefreshIntervalGroupsAndDefaultFeeds()
        Dim w = RssReader()
        Dim saved As String = Nothing
        AddHandler w.SaveIntervalRSS, Sub(i) saved = i
        ' Choosing an interval raises SaveIntervalRSS with the item text and sets the reader's
        ' refresh timer; "1-Minute" gives 60,000 ms.
        Ctl(Of ToolStripComboBox)(w, "ToolStripComboBox1").SelectedItem = "1-Minute"
        Assert.Equal("1-Minute", saved)
        Dim timer As Timers.Timer = CType(TestHost.Peek(TestHost.Peek(w, "oRSS"), "oTimerRSS"), Timers.Timer)
        Assert.Equal(60000.0, timer.Interval)
        ' The folder dialog adds a group named Watch, checks Market and removes it. The removal
        ' asks for confirmation in a "Confirm !" box, so its Yes handler is armed before BtRemove
        ' is clicked. "&" is stripped because a button's text can carry a mnemonic marker.
        OnDialog(Of frmFolderSetting)(Sub(d)
                                          Ctl(Of ComboBox)(d, "ComboBox1").Text = "Watch"
                                          Ctl(Of Button)(d, "BtAdd").PerformClick()
                                          Ctl(Of ListView)(d, "ListView1").Items("Market").Checked = True
                                          OnDialog(Of Form)(Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick(), "Confirm !")
                                          Ctl(Of Button)(d, "BtRemove").PerformClick()
                                          d.Close()
                                      End Sub)
        Ctl(Of ToolStripButton)(w, "ToolStripManageGroup").PerformClick()
        ' Groups are separated by ";": Market is gone, Releases stays and Watch is added.
        Assert.Equal("Releases;Watch", w.GetGroupRSS())
        OnDialog(Of frmDefaultRSS)(Sub(d)
                                       ' The picker reopens with the earlier choice still checked.
                                       ' Checking Market Wire brings the Market group back at the
                                       ' end and appends its feed to GetRSS.
                                       Assert.True(Ctl(Of TreeView)(d, "TreeViewRSS").Nodes("Releases").Nodes(0).Checked)
                                       Ctl(Of TreeView)(d, "TreeViewRSS").Nodes("Market").Nodes("Market Wire").Checked = True
                                       Ctl(Of Button)(d, "BtOK").PerformClick()
                                   End Sub)
        Ctl(Of ToolStripButton)(w, "DefaultRSS").PerformClick()
        Assert.Equal("Releases;Watch;Market", w.GetGroupRSS())
        Assert.EndsWith("|Market,Market Wire;" & TestHost.Context.ServerUrl & "rss?source=2500", w.GetRSS())
        oForm.Close()
    End Sub

    <Fact>
    Public Sub BrokerNewsAlertsAndKeepsReadState()
        Dim w = Widget(Of Host014)()
        ' Selecting the broker news tab loads its seven items, without waiting for the main list.
        Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "tpBCSNews")
        Dim lv = Ctl(Of ListView)(w, "lvBCSNews")
        Assert.True(TestHost.WaitFor(Function() lv.Items.Count = 7))
        Dim alert As String = Nothing
        AddHandler w.AlertMessage, Sub(id, service, title) alert = id & "|" & service & "|" & title
        ' The first NH message raises AlertMessage with id, service name and title, its "&44"
        ' shown as a comma, and goes to the top of the list. The second message raises no alert,
        ' so alert still holds the first.
        oSetup.DataIn("NH,#Margin call&44 top up#02/01/25 11:20#70199#3098#3003;0;0;0;0##B70199.htm#E#F#0#Y#0#0##0#")
        oSetup.DataIn("NH,#Not for this customer#02/01/25 11:21#71199#3097#3003;0;0;0;0##B71199.htm#E#F#0#Y#0#0##0#")
        Assert.Equal("70199|Margin Call|Margin call, top up", alert)
        Assert.Equal("11:20 [ Margin Call ] Margin call, top up", lv.Items(0).SubItems(1).Text)
        Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "tpBCSNews")
        ' Double-clicking the second item marks it read, and that state is kept under XMLPath for
        ' the second widget below.
        lv.Items(1).Selected = True
        TestHost.Invoke(w, "lvBCSNews_DoubleClick", lv, EventArgs.Empty)
        oForm.Close()

        ' The second widget is built without loading, so it can be pointed at the first widget's
        ' XMLPath before Load.
        Dim again = Widget(Of Host014)(False)
        again.XMLPath = w.XMLPath
        oSetup.Load()
        Ctl(Of TabControl)(again, "TabControl1").SelectedTab = Ctl(Of TabPage)(again, "tpBCSNews")
        Dim lv2 = Ctl(Of ListView)(again, "lvBCSNews")
        Assert.True(TestHost.WaitFor(Function() lv2.Items.Count = 7))
        ' In the reloaded list the first item has tag "1" (read) and the next "0" (unread),
        ' restored from the state the first widget saved.
        Assert.Equal({"1", "0"}, lv2.Items.Cast(Of ListViewItem)().Take(2).Select(Function(i) CStr(i.SubItems(0).Tag)))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub TradeLineOrderLogMode()
        Dim w = Widget(Of Host014T)()
        Dim lv = Ctl(Of ListView)(w, "lvTradeLineOrderLog")
        ' The Host014T setup shows only the trade line order log tab, filled with three orders.
        Assert.True(TestHost.WaitFor(Function() lv.Items.Count = 3))
        Assert.True(lv.Visible)
        Assert.Equal("BUY BETA 500 @ 142.50 (O)", lv.Items(0).SubItems(1).Text)
        Assert.Equal({"Trade Line Order Log"}, Ctl(Of TabControl)(w, "TabControl1").TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
        ' The platform's refresh of the broker news lists the server's orders again, not twice.
        Dim first As ListViewItem = lv.Items(0)
        ' GetWebService must rebuild the log with the same three orders rather than append them;
        ' the wait ends once the list changes.
        w.GetWebService()
        Assert.True(TestHost.WaitFor(Function() lv.Items.Count > 3 OrElse lv.Items(0) IsNot first))
        Assert.Equal(3, lv.Items.Count)
        Dim host = CType(oSetup, Host014T)
        ' A matched order goes to the top with its match date and time, making four items.
        host.Order("delta s 200 198 m")
        Assert.Matches("^SELL DELTA matched at \d\d/\d\d/\d{4} ", lv.Items(0).SubItems(1).Text)
        Assert.Equal(4, lv.Items.Count)
        ' An order string with two orders leaves two entries, one of which carries the NOT FOUND
        ' status text.
        host.Order("ALPHA B 100 36.50|BETA S 300 141 X")
        Assert.True(TestHost.WaitFor(Function() lv.Items.Count = 2))
        Assert.Contains("NOT FOUND MASTER DATA TRADE LINE ORDER STATUS !", lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
        ' An order whose timestamp does not parse is listed too, ahead of the dated ones.
        w.InitializeTradeLineOrder(New List(Of NewsBarTradeLineItem) From {CType(lv.Items(0).Tag, NewsBarTradeLineItem), New NewsBarTradeLineItem With {.id = "TL1", .title = "undated", .timestamp = ""}})
        Assert.True(TestHost.WaitFor(Function() lv.Items.Count = 2 AndAlso lv.Items(0).SubItems(1).Text = "undated"))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub TopicNewsBuildsTheRequestStrings()
        Dim w = Widget(Of Host014)()
        Listed(w, Function(h) h.Count = 10)
        ' Each setter feeds one field of the pipe-separated request. StartDate and CurrentDate
        ' give the date range, with CurrentDate rewritten as yyyy-MM-dd.
        w.Topic = "BANK"
        w.Source = "'2400'"
        w.Category = "'101','102'"
        w.Sector = "'BANK'"
        w.FilterSymbol = "BETA"
        w.Language = Language.Eng
        w.oTopicNews.SetValueStrTemp()
        Assert.Equal("BANK|'2400'|'101','102'|'BANK'|" & w.StartDate & "|" & Date.Parse(w.CurrentDate).ToString("yyyy-MM-dd") & "|'2400','2500','2600'|1|M|1|E|0|1|BETA|10||3", w.oTopicNews.GetStrtemp())
        ' With bNewTabActive set, GetParam reads the active tab when it is called. A category tab
        ' ID such as "101" replaces the category list, empties source and sector, turns the 10
        ' into 50 and the E into L. A tab such as "FINCIAL" keeps the 'BANK' sector and empties
        ' the category.
        w.bNewTabActive = True
        w.oTopicNews.SetValueStrTemp()
        w.PageActive = New clsNewsTab With {.ID = "101"}
        Assert.Matches("^BANK\|\|'101'\|\|[^|]*\|[^|]*\|[^|]*\|1\|M\|1\|L\|0\|1\|BETA\|50\|\|3$", w.oTopicNews.GetParam())
        w.PageActive = New clsNewsTab With {.ID = "FINCIAL"}
        Assert.Matches("^BANK\|\|\|'BANK'\|", w.oTopicNews.GetParam())
        oForm.Close()
    End Sub

    <Fact>
    Public Sub RssAndAtomItemsAreRead()
        Dim w = Widget(Of Host014)(False)
        ' The reader is built on its own new controls, with its timer stopped so that only the two
        ' documents below are parsed.
        Dim rss As New clsRSS(New ListView, New TreeView, w)
        rss.oTimerRSS.Stop()
        Dim items As New List(Of String)
        AddHandler rss.AddItemRSSToListView, Sub(d, t, l) items.Add(d & "|" & t & "|" & l)
        Dim doc As New XmlDocument
        doc.LoadXml("<rss><channel><item><title>A</title><link>http://x/a</link><pubDate>Thu, 02 Jan 2025 03:30:00 GMT</pubDate></item>" &
                    "<item><title>C</title><link>http://x/c</link><pubDate>Thu, 02 Jan 2025 10:30:00 +0700</pubDate></item></channel></rss>")
        ' RSS items are passed in as item nodes. The Atom entries, which sit in the Atom
        ' namespace, are found by tag name and give their link through href.
        rss.SetValueToListView(doc.SelectNodes("rss/channel/item"), Nothing)
        Dim atom As New XmlDocument
        atom.LoadXml("<feed xmlns='http://www.w3.org/2005/Atom'><entry><title>B</title><link type='text/html' href='http://x/b'/><updated>2025-01-02T03:30:00-00:00</updated></entry></feed>")
        rss.SetValueToListView(atom.GetElementsByTagName("entry"), Nothing)
        ' Items arrive after the call returns, so the test waits for all three and sorts them
        ' before comparing.
        Assert.True(TestHost.WaitFor(Function() items.Count = 3))
        ' 03:30 GMT, 10:30 +0700 and 03:30 -00:00 are the same instant, and each is expected as
        ' 10:30:00 in dd/MM/yy form.
        Assert.Equal({"02/01/25 10:30:00|A|http://x/a", "02/01/25 10:30:00|B|http://x/b", "02/01/25 10:30:00|C|http://x/c"}, items.OrderBy(Function(x) x))
        oForm.Close()
    End Sub

End Class
