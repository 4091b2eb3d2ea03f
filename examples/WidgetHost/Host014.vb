Imports prjNews
Imports TorneRel.Libraries.BroadcastMsg

''' <summary>
''' 014 prjNews: the news widget (headlines, tabs, columnists, RSS reader, broker news). The news options
''' (sources, categories, sectors) are the platform's settings; the sectors and industries come from the
''' server's market. Broker news lines (field 4 "30" + customer id) go to DataInBCS, other lines to DataIn.
''' </summary>
Public Class Host014
    Implements IWidgetSetup

    ''' <summary>
    ''' This user id goes to the widget here and onto every trade-line order that Host014T builds.
    ''' </summary>
    Public Const UserId As String = "user01"
    Public Const CustomerID As String = "98"
    Public WithEvents Widget As wcNews
    ''' <summary>
    ''' One parser is reused for every feed line. DataIn fills it from the line before reading its
    ''' type or fields.
    ''' </summary>
    Private ReadOnly oMsg As New Message
    ''' <summary>
    ''' Set on the first qualifying LoadComplete, so InitialBCS runs once however many loads
    ''' complete.
    ''' </summary>
    Private bcsLoaded As Boolean

    ''' <summary>
    ''' Overridable so Host014T can run this whole setup and then change a few settings on the same
    ''' widget.
    ''' </summary>
    Public Overridable Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Dim stocks = ctx.Securities.Where(Function(f) f(3) = "CS").ToList()
        Widget = New wcNews()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            .UserId = UserId
            .CustomerID = CustomerID
            ' A folder under the temp path. It may not exist yet, which is why saveMsgBCS creates
            ' it before saving.
            .XMLPath = IO.Path.Combine(IO.Path.GetTempPath(), "wcNews014")
            .CurrentDate = Now.ToString("yyyy-MM-dd HH:mm:ss")
            ' The sector group is built from the distinct sectors (field 4) of the "CS" rows, each
            ' written as "#id;name;name" with the sector name in all three places. For example,
            ' sectors BANK and ENERG give "sector#BANK;BANK;BANK#ENERG;ENERG;ENERG". Groups are
            ' joined by "|", and each entry inside a group starts with "#".
            .NewsOptions = "sector" & String.Concat(stocks.Select(Function(f) f(4)).Distinct().Select(Function(s) "#" & s & ";" & s & ";" & s)) &
                "|source#2400;SET News;SET News#2500;Market Wire;Market Wire#2600;PR Desk;PR Desk" &
                "|category#100;Company;Company#101;Results;Results#102;Dividend;Dividend#103;Board;Board#200;Market;Market" &
                "#201;Summary;Summary#202;Fund Flow;Fund Flow#300;Economy;Economy#301;Rates;Rates#302;Trade;Trade"
            ' The three quoted ids are the ones listed under source in NewsOptions.
            .NewsSource = "'2400','2500','2600'"
            ' Maps each industry (field 6) to the distinct sectors (field 4) of its stocks. The
            ' keys come from GroupBy, so ToDictionary cannot meet a duplicate.
            .Industry = stocks.GroupBy(Function(f) f(6)).ToDictionary(Function(g) g.Key, Function(g) g.Select(Function(f) f(4)).Distinct().ToList())
            ' Tabs are written as "id;name" and joined by "|", reusing ids from the category list
            ' above.
            .NewTab = "101;Results|102;Dividend"
            .TabSectorHighlight = "FINCIAL;Financials|SERVICE;Services"
            .SupportPRPremiumNews = True
            ' Category id 6900 is drawn in gold.
            .PRPremiumNewsCatId = New Dictionary(Of String, Color) From {{"6900", Color.Gold}}
            .PRPremiumNewsTabName = "PR News"
            ' The headline is substituted for {0}, so "Board meets" shows as "[PR] Board meets".
            .PRPremiumNewsHeadlineFormat = "[PR] {0}"
            .WhereDate = wcNews.TypeDate.Previous
            .PrevNum = 1
            .PrevTypeDate = "M"
            .oPage = "10"
            .MainWebUrl = ctx.ServerUrl
            .StockInsightPath = "stockinsight"
            .StockInsightWidth = 180
            .CanUseInsightNews = True
            .DisplayStockInsight = True
            .TabeFinColumnist = "Y;Columnist"
            .CanUseRSS = True
            .strURLRSSDiscliamer = ctx.ServerUrl & "rss-disclaimer"
            ' Feeds are joined by "|", each written as "group,name;url". All three point at the
            ' server's rss path with a different source value.
            .DEFAULT_RSS = "Market,SET News;" & ctx.ServerUrl & "rss?source=2400|Market,Market Wire;" & ctx.ServerUrl & "rss?source=2500|Releases,PR Desk (Atom);" & ctx.ServerUrl & "rss?source=2600&format=atom"
            .StartDefaultRSS = True
            .strInterValRSS = "30-Second"
            .IsSupportBCS = True
            ' Host014T stamps its orders with the first account id, so this list must not be empty
            ' there.
            .oListAccountId.Add("0098001")
        End With
        Return Widget
    End Function

    Public Overridable Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        oMsg.DataInMsg(line)
        ' Only NH lines whose language field starts with "30" count as broker news, for example
        ' "3098" for customer 98. When broker news is off, those lines are dropped instead of
        ' reaching DataIn.
        If oMsg.MsgType = "NH" AndAlso oMsg.GetValue(Message.NEWS_NH.NH_LANGUAGE).StartsWith("30") Then
            If Widget.IsSupportBCS Then Widget.DataInBCS(line)
        Else
            Widget.DataIn(line)
        End If
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    ''' <summary>Once the first headlines are in, the broker news is loaded, so that broker lines alert at once.</summary>
    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
        ' Waits for a load whose TypeSymbol is "SET"; loads of other types do not start broker
        ' news.
        If Widget.IsSupportBCS AndAlso TypeSymbol = "SET" AndAlso Not bcsLoaded Then
            bcsLoaded = True
            Widget.InitialBCS()
        End If
    End Sub

    Private Sub Widget_LogGetWebService(ByVal strMsg As String) Handles Widget.LogGetWebService
        ' Messages over 200 characters are cut: a 350-character reply logs its first 200
        ' characters followed by "...".
        HostContext.Log("LogGetWebService", If(strMsg.Length > 200, strMsg.Substring(0, 200) & "...", strMsg))
    End Sub

    Private Sub Widget_ItemDoubleClick(ByVal strNewsID As String, ByVal strSource As String, ByVal bCanReadNews As Boolean, ByVal strSymbol As String, ByVal strNewsefinColumnId As String, ByVal strNewsefinColumnTypeId As String, ByVal strNewsefinColumnFile As String) Handles Widget.ItemDoubleClick
        ' Only the first four arguments are logged; the columnist fields are left out.
        HostContext.Log("ItemDoubleClick", strNewsID, strSource, bCanReadNews, strSymbol)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    Private Sub Widget_OpenNewWindowWithUrl(ByVal Url As String, ByVal UrlContext As String) Handles Widget.OpenNewWindowWithUrl
        HostContext.Log("OpenNewWindowWithUrl", Url)
    End Sub

    Private Sub Widget_AcceptAgreeMent() Handles Widget.AcceptAgreeMent
        HostContext.Log("AcceptAgreeMent")
    End Sub

    Private Sub Widget_OpenRSS(ByVal RSSPATH As String) Handles Widget.OpenRSS
        HostContext.Log("OpenRSS", RSSPATH)
    End Sub

    Private Sub Widget_SaveIntervalRSS(ByVal Interval As String) Handles Widget.SaveIntervalRSS
        HostContext.Log("SaveIntervalRSS", Interval)
    End Sub

    Private Sub Widget_AlertMessage(ByVal NewID As String, ByVal ServiceSymbol As String, ByVal Title As String) Handles Widget.AlertMessage
        HostContext.Log("AlertMessage", NewID, ServiceSymbol, Title)
    End Sub

    Private Sub Widget_ItemDoubleClickBCS(ByVal strID As String, ByVal oitem As Object) Handles Widget.ItemDoubleClickBCS
        HostContext.Log("ItemDoubleClickBCS", strID, oitem)
    End Sub

    ''' <summary>The platform keeps the read broker messages where the widget reads them back (XMLPath).</summary>
    Private Sub Widget_saveMsgBCS(ByVal oitem As clsNewsIDList) Handles Widget.saveMsgBCS
        ' CreateDirectory does nothing when the folder already exists, so it can run on every
        ' save.
        IO.Directory.CreateDirectory(Widget.XMLPath)
        oitem.Save(Widget.XMLPath)
        ' Logs how many read messages the list now holds.
        HostContext.Log("saveMsgBCS", oitem.ListOfReadMsg.Count)
    End Sub
End Class

''' <summary>
''' 014 prjNews in trade-line order log mode: the order log from the broker service ("066"), and the trade-line
''' orders the platform hands over, one a console line "SYMBOL SIDE VOLUME PRICE [STATUS]" (status O sent, M matched,
''' C cancelled; e.g. "ALPHA B 100 36.50"): one order is added on top (AddTradeLineOrder), several joined by "|"
''' become the whole log (InitializeTradeLineOrder).
''' </summary>
Public Class Host014T
    Inherits Host014

    ''' <summary>
    ''' Incremented before use, so the first order is TL9001 and each later one counts up from
    ''' there.
    ''' </summary>
    Private nextOrder As Integer = 9000

    Public Overrides Function Create(ByVal ctx As HostContext) As Control
        ' The base builds the whole widget; the lines after it switch the same instance to
        ' trade-line mode and drop the PR tab.
        MyBase.Create(ctx)
        Widget.IsSupportTradLineOrderLog = True
        Widget.IsSupportTradeLineOrder = True
        Widget.SupportPRPremiumNews = False
        ' The first letter of each entry is the status code and the text after the space is its
        ' word. For example, "M matched" gives code M with the command "{$SIDE} {$SYMBOL} matched
        ' at {$TIMESTAMP}".
        For Each status As String In {"O sent", "M matched", "C cancelled"}
            Widget.dictTradeLineStatus(status(0)) = New GetTradeLineStatusItem With {.status_code = status(0), .cmd = "{$SIDE} {$SYMBOL} " & status.Substring(2) & " at {$TIMESTAMP}"}
        Next
        Return Widget
    End Function

    Public Overrides Sub Load()
        ' The base Load runs LoadControl, which has to come before the tab is shown and broker
        ' news is started.
        MyBase.Load()
        ' Mono's TabControl shows no page after LoadControl removes the selected news page (.NET shows the one left).
        Widget.Controls.OfType(Of TabControl)().First().SelectedTab.Show()
        ' Broker news starts at load here, instead of waiting for the first SET LoadComplete.
        Widget.InitialBCS()
        ' The console reader hands each trimmed line to this handler on the widget's thread. A
        ' malformed order only prints its error, and the next line is still read.
        HostContext.ReadConsole(Widget, Sub(text)
                                            Try
                                                If text <> "" Then Order(text)
                                            Catch ex As Exception
                                                Console.WriteLine("order: " & ex.Message)
                                            End Try
                                        End Sub)
    End Sub

    ''' <summary>Hands the log the trade-line orders of one console line.</summary>
    Public Sub Order(ByVal line As String)
        ' The items are built first so that their count can choose between adding one order and
        ' replacing the log.
        Dim items As New List(Of NewsBarTradeLineItem)
        For Each text As String In line.Split("|"c)
            ' The text is upper-cased and split on single spaces, so "alpha b 100 36.50" gives
            ' ALPHA, B, 100 and 36.50. Two spaces in a row give an empty field and shift the rest.
            Dim f As String() = text.Trim().ToUpper().Split(" "c)
            nextOrder += 1
            ' Fewer than four fields throw IndexOutOfRangeException, which the console handler
            ' catches. Val reads the price with a "." point whatever the culture, so "36.50" is
            ' 36.5. A missing fifth field means status O.
            items.Add(Widget.InitializeTradeLineOrderTitle(New NewsBarTradeLineItem With {.id = "TL" & nextOrder, .symbol = f(0), .side = f(1),
                .vol = CInt(f(2)), .price = Val(f(3)), .status = If(f.Length > 4, f(4), "O"), .account_id = Widget.oListAccountId(0), .user_id = UserId}))
        Next
        ' A single order goes on top of the log. Several orders replace the log: "ALPHA B 100
        ' 36.50|BETA S 200 12 M" gives two items, which become the whole log.
        If items.Count = 1 Then Widget.AddTradeLineOrder(items(0)) Else Widget.InitializeTradeLineOrder(items)
    End Sub
End Class
