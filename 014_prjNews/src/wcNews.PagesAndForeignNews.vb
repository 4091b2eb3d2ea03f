' Holds part of the wcNews news control: its state for the news list, RSS feeds, tabs,
' highlighting and web service clients, plus paging, foreign-index checks and list cleanup. The
' paging handlers change the current page, tell oTopicNews about it, build a query parameter and
' reload through GetNewsSQL. News is classed as foreign-index news either by a prefixed symbol
' lookup or by matching any of five category ids against a list parsed lazily from
' NewsForeignIndexCategoryId. CheckClearNotFoundData removes a lone "Not Found..." row and hands
' the removal to the UI thread when it is called from another thread.
Imports System.ComponentModel
Imports System.Xml
Imports System.Threading
Imports System.Globalization
Imports System.Net
Imports efinTools.Utillities.WebBrowser
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.EncryptCharacter
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.Compression

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    Private WithEvents bgWorker1 As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The prefix is joined to a trimmed, upper-cased symbol before the lookup in
    ''' arrSymbolForeignIndex, so entries there must already include the prefix and be upper case.
    ''' An empty prefix turns the symbol check off.
    ''' </summary>
    Public SymbolPrefixForeignIndex As String = ""
    Public arrSymbolForeignIndex As New List(Of String)
    ''' <summary>
    ''' Comma-separated category ids, read only on the first call to GetNewsFrIdxCategory; later
    ''' changes to this string are ignored while oListOfForeignIdxCatId is not Nothing.
    ''' </summary>
    Public NewsForeignIndexCategoryId As String = ""
    Private WithEvents ws_of_wcNews As New OnlineAsset.Libraries.WebService.wsRef.Service
    Public TabeFinColumnist As String = "N"
    Private WithEvents wsColumnist As New OnlineAsset.Libraries.WebService.wsRef.Service
    Private WithEvents ws As New OnlineAsset.Libraries.WebService.wsRef.Service
    Private Loaded As Boolean = False
    Private intLang As Language = Language.ThaiEng
    Private int_i As Long = 0
    Private bScriptErrorsSuppressed As Boolean = True
    Private m_CurrentDate As String = ""
    Public oListAccountId As New List(Of String)
    Public strShowRecord As String = 30
    Private WithEvents bgWorker As New System.ComponentModel.BackgroundWorker
    Private LoadedBCS As Boolean = False
    Private m_FlashInterval As Integer = 1000
    Public HashStock As New Hashtable
    Public HashSector As New Hashtable
    Public TempHashStock As New Hashtable
    Public TempHashSector As New Hashtable
    Public dictRssFeedProblems As Dictionary(Of String, RssFeedProblemItem) = New Dictionary(Of String, RssFeedProblemItem)()

    Public CurrentDate As String = Now

    Public NamesSector As String = ""
    Private FlagGetWs As Boolean = True
    Private intReloadStockInsightNumber As Integer = 0
    Private WithEvents ws_tab As New OnlineAsset.Libraries.WebService.wsRef.Service
    Private WithEvents bgWorker2 As New System.ComponentModel.BackgroundWorker

    Public initLimitNewsForNewTab = 50

    Public oListOfNewsPRPremiumTabs As List(Of clsNewsTab) = New List(Of clsNewsTab)

    Public PageActive As clsNewsTab = New clsNewsTab()

    Private strNewTab As String = ""
    Private strStockInsightLimit As String = ""
    Private dblStockInsightWidth As Double = 0
    Private strStockInsightPath As String = ""
    Private oEncryptDecrypt As New OnlineAsset.Libraries.EncryptCharacter.EncryptCharacter

    Public dictTempTabPages As Dictionary(Of String, clsTabPageData) = New Dictionary(Of String, clsTabPageData)
    Private bDisplayStockInsight As Boolean = False
    Private bIsSupportTradLineOrderLog As Boolean = False
    Private bIsSupportBCS As Boolean = False

    Private _HighLightColor As Color = Color.Blue

    Private bIsSupportTradeLineOrder As Boolean = False

    Private strTabSectorHighlight As String = ""
    Private strStockInsightSymbol As String = ""
    Private bSupportTfexOnly As Boolean = False

    Private _ExceptCatgory As List(Of String) = New List(Of String)

    Private _CanNotReadCategoryNews As List(Of String) = New List(Of String)

#Region "Property Method"
    Private m_AutoComplete As Boolean = True
    Private m_KeyAuth As String = "YOUR_KEY_AUTH"
    Private m_FontSize As Integer = 12
    Private m_FontName As String = "MS SANS SERIF"
    Private m_Language As Language = Language.ThaiEng
    Private m_WhereDate As TypeDate = TypeDate.Current
    Private m_PrevNum As Integer = 1
    Private m_Multimedia As Multimedia = Multimedia.with_multimedia
    Private m_Prevtype As String = "M"

    Private m_CurrentPage As Integer = 1
    Private m_FilterSymbol As String = ""
    Private m_CheckBoxHighlight As Boolean = True
    Private m_HighLightStock As String = ""
    Private m_HighLightSector As String = ""
    Private m_Sector As String = ""
    Private m_Source As String = ""
    Private m_Category As String = ""
    Private m_Topic As String = ""
    Private m_BgColor As Color = Color.Black
    Private m_FontColor As Color = Color.GreenYellow
    Private m_HotNewsColor As Color = Color.Red
    Private m_Flash As Boolean = True
    Private m_FlashColor As Color = Color.Coral
    Private m_Interval As Double = 1000
    Private m_NewsForeign As IndexZone = IndexZone.None
    Public oPage As String = "50"

    'RSS

    Private m_SymbolList As String = ""

    Public strURLRSSDiscliamer As String = ""

    'new
    Public strLimitData As Integer = 3
    Private oMsg As New OnlineAsset.Libraries.BroadcastMsg.Message

    Public dictNewsTypeColor As New Dictionary(Of String, String)

    Private m_ClickNumber1 As Single = 0
    Private m_ClickNumber2 As Single = 0

#End Region

    Public bResetFixbugSearch As Boolean = False
    Public CanUseRSS As Boolean = True

    Private WithEvents oRSS As clsRSS = Nothing

    Public NotYetReadEFT As Integer = 0
    ''' <summary>
    ''' Semicolon-separated interval choices, each written as a count, a hyphen and a unit.
    ''' </summary>
    Public strIntervalList As String = "30-Second;1-Minute;5-Minute;10-Minute;15-Minute"
    ''' <summary>
    ''' Feeds are separated by "|"; each one is "Source,Title;Url", so a comma inside a title or a
    ''' "|" inside a URL would break the split.
    ''' </summary>
    Public DEFAULT_RSS As String = "AP,Top Headlines;http://hosted2.ap.org/atom/APDEFAULT/3d281c11a96b4ad082fe88aa0db04305|AP,Business;http://hosted2.ap.org/atom/APDEFAULT/f70471f764144b2fab526d39972d37b3|BBC,Top Stories;http://feeds.bbci.co.uk/news/rss.xml|BBC,Business;http://feeds.bbci.co.uk/news/business/rss.xml|Bloomberg,Surveillance;http://www.bloomberg.com/tvradio/podcast/surveillance.xml|Bloomberg,First Word;http://www.bloomberg.com/tvradio/podcast/firstword.xml|Bloomberg,Bloomberg Markets Magazine;http://www.bloomberg.com/tvradio/podcast/marketsmag.xml|Bloomberg,Bloomberg On the Economy;http://www.bloomberg.com/tvradio/podcast/ontheeconomy.xml|Bloomberg,The Hays Advantage;http://www.bloomberg.com/tvradio/podcast/haysadvantage.xml|Bloomberg,ETF Report;http://www.bloomberg.com/tvradio/podcast/etf.xml|CNN,Top Stories;http://rss.cnn.com/rss/edition.rss|CNN,Business 360;http://rss.cnn.com/rss/edition_business360.rss|CNN,World Business;http://rss.cnn.com/rss/edition_business.rss|Reuters,Top News;http://feeds.reuters.com/reuters/topNews|Reuters,Business News;http://feeds.reuters.com/reuters/businessNews|Reuters,Economy;http://feeds.reuters.com/reuters/GCAeconomicNews|Reuters,Hedge Funds;http://feeds.reuters.com/reuters/hedgefundsNews|Voice of America(VOA),ธุรกิจและการเงิน;http://www.voanews.com/templates/Articles.rss?sectionPath=/thai/news/economy-business|Voice of America(VOA),Economy;http://www.voanews.com/templates/Articles.rss?sectionPath=/english/news/economy-and-business|Xinhuanet,Business;http://www.xinhuanet.com/english2010/rss/businessrss.xml"

    Public strRSS As String = ""
    Public strGroup As String = ""
    Public strInterValRSS As String = ""

    Private LoadedRSS As Boolean = False
    Public doAgreeRSS As Boolean = False
    Public StartDefaultRSS As Boolean = False

    Private dictWebBrowsers As New Dictionary(Of Object, clsColumnist)

    Private intGetMaxRetryNumber As Integer = 10
    Public ListOfReadedRSS As List(Of String) = New List(Of String)

    Private doTimerSetRSSNumber As Boolean = False
    Private WithEvents tmResizeNewsColumn As System.Timers.Timer = Nothing
    Private intGetWebServiceBrokerNewsNumber As Integer = 0
    'bookmark
    Public dictTradeLineStatus As Dictionary(Of String, GetTradeLineStatusItem) = New Dictionary(Of String, GetTradeLineStatusItem)()

    Private oListOfMsgs As List(Of NewsBarTradeLineItem) = New List(Of NewsBarTradeLineItem)()

    ''' <summary>
    ''' Steps back one page only when the current page is above 1, so a click on page 1 sends no
    ''' request; from page 3 it moves to page 2 and reloads.
    ''' </summary>
    Private Sub PrevPage()
        Try
            If m_CurrentPage > 1 Then
                m_CurrentPage = m_CurrentPage - 1
                oTopicNews.Setpage(m_CurrentPage)
                Dim strParam As String
                ' With a new-style tab active, the page index is stored per selected tab in
                ' dictPageInfo, so each tab keeps its own page, and the parameter comes from
                ' GetParam. Otherwise the stored parameter text from GetStrtemp is reused.
                If PageActive IsNot Nothing AndAlso bNewTabActive Then
                    dictPageInfo(TabControl1.SelectedTab).CurPageIdx = CurrentPage
                    strParam = oTopicNews.GetParam()
                Else
                    strParam = oTopicNews.GetStrtemp()
                End If
                ' Reloads the list for the chosen page using the parameter built above.
                GetNewsSQL(strParam)
            End If
        Catch ex As Exception
            ' Errors are passed to DetectErrorMsg with the declaring type and method signature and
            ' are not rethrown, so a failed page change leaves the list as it was.
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Jumps straight to TotalPage with no lower-bound check, then builds the parameter and reloads
    ''' along the same path as PrevPage.
    ''' </summary>
    Private Sub Button_last_Click(sender As Object, e As EventArgs) Handles Button_last.Click
        Try
            m_CurrentPage = TotalPage
            oTopicNews.Setpage(m_CurrentPage)
            Dim strParam As String
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                dictPageInfo(TabControl1.SelectedTab).CurPageIdx = CurrentPage
                strParam = oTopicNews.GetParam()
            Else
                strParam = oTopicNews.GetStrtemp()
            End If
            GetNewsSQL(strParam)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to PrevPage, which already guards against going below page 1.
    ''' </summary>
    Private Sub Button_previous_Click(sender As Object, e As EventArgs) Handles Button_previous.Click
        Try
            PrevPage()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' constructor 
    ''' </summary>
    Public Sub New()

        ' The helpers are created after InitializeComponent so the designer controls exist.
        ' oListView.RefMain and ModuleNews.frmMainApp both point back to this instance, so other
        ' code reaches the control through them.
        Try
            InitializeComponent()
            oSector = New clsNode
            oSource = New clsNode
            oCategory = New clsNode
            oSectorHighlight = New clsNode
            oListView = New clsListView
            oListView.RefMain = Me
            ModuleNews.frmMainApp = Me
            oAddSourceToTreeView = New clsAddSourceToTreeView(Me)
            oTopicNews = New clsTopicNews(Me)
            ' Sets en-GB culture on the constructing thread only, so dates and numbers formatted
            ' or parsed there use day/month order; other threads keep their own culture.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub


    ''' <summary>
    ''' Builds oListOfForeignIdxCatId at most once: it runs only while the list is Nothing and the
    ''' source string is non-empty. For example, "10, 20,,30" becomes "10", "20", "30", because each
    ''' piece is trimmed and blank pieces are skipped. If the source is empty the list stays Nothing
    ''' and is built on a later call.
    ''' </summary>
    Private Sub GetNewsFrIdxCategory()
        Dim strCategoryIdList As String = ""
        Dim aryRes As String() = Nothing


        Try
            If oListOfForeignIdxCatId Is Nothing AndAlso NewsForeignIndexCategoryId <> "" Then
                oListOfForeignIdxCatId = New List(Of String)()
                aryRes = Split(NewsForeignIndexCategoryId, ",", -1, CompareMethod.Text)
                If aryRes IsNot Nothing AndAlso aryRes.Length > 0 Then
                    For idx As Integer = 0 To UBound(aryRes)
                        If aryRes(idx).Trim <> "" Then
                            oListOfForeignIdxCatId.Add(aryRes(idx).Trim)
                        End If
                    Next
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' checking the news is foreign index news
    ''' </summary>
    ''' <param name="strSymbol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckNewsSymbolIsForeignIndexNews(strSymbol As String) As Boolean
        Dim bResult As Boolean = False
        Try
            If strSymbol Is Nothing Then
                strSymbol = ""
            End If
            strSymbol = strSymbol.Trim.ToUpper
            If strSymbol <> "" AndAlso SymbolPrefixForeignIndex <> "" Then
                bResult = arrSymbolForeignIndex.Contains(SymbolPrefixForeignIndex & strSymbol)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' checking the news is foreign index news from category
    ''' </summary>
    ''' <param name="cat_id"></param>
    ''' <param name="cat_id2"></param>
    ''' <param name="cat_id3"></param>
    ''' <param name="cat_id4"></param>
    ''' <param name="cat_id5"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckNewsCatIsForeignIndexNews(cat_id As String, cat_id2 As String, cat_id3 As String, cat_id4 As String, cat_id5 As String) As Boolean
        Dim bResult As Boolean = False

        Try
            If cat_id Is Nothing Then
                cat_id = ""
            End If
            cat_id = cat_id.Trim
            If cat_id2 Is Nothing Then
                cat_id2 = ""
            End If
            cat_id2 = cat_id2.Trim
            If cat_id3 Is Nothing Then
                cat_id3 = ""
            End If
            cat_id3 = cat_id3.Trim
            If cat_id4 Is Nothing Then
                cat_id4 = ""
            End If
            cat_id4 = cat_id4.Trim
            If cat_id5 Is Nothing Then
                cat_id5 = ""
            End If
            cat_id5 = cat_id5.Trim

            ' Ensures the id list is parsed before lookup; the list may still be Nothing if
            ' NewsForeignIndexCategoryId is empty, hence the check that follows.
            GetNewsFrIdxCategory()

            If oListOfForeignIdxCatId IsNot Nothing AndAlso oListOfForeignIdxCatId.Count > 0 Then
                bResult = oListOfForeignIdxCatId.Contains(cat_id)
                If bResult Then Exit Try
                bResult = oListOfForeignIdxCatId.Contains(cat_id2)
                If bResult Then Exit Try
                bResult = oListOfForeignIdxCatId.Contains(cat_id3)
                If bResult Then Exit Try
                bResult = oListOfForeignIdxCatId.Contains(cat_id4)
                If bResult Then Exit Try
                bResult = oListOfForeignIdxCatId.Contains(cat_id5)
                If bResult Then Exit Try
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return bResult
    End Function
    ''' <summary>
    ''' The delegate matches RemoveNotFoundData so the call can be re-posted to the UI thread
    ''' through Control.Invoke.
    ''' </summary>
    Private Delegate Sub RemoveNotFoundDataHandler(ByVal lv As ListView)
    Private Delegate Sub UpdateStatusHandler(ByVal status As String)

    ''' <summary>
    ''' When called off the UI thread, the method re-invokes itself through Invoke, which blocks
    ''' until the UI thread runs it; on the UI thread it removes row 0. It does not check the row,
    ''' so callers must first confirm that row 0 is the placeholder.
    ''' </summary>
    Private Sub RemoveNotFoundData(lv As ListView)
        Try
            If Me.InvokeRequired Then
                Dim d As New RemoveNotFoundDataHandler(AddressOf RemoveNotFoundData)
                Me.Invoke(d, New Object() {lv})
            Else

                lv.Items.RemoveAt(0)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub CheckClearNotFoundData(lv As ListView)
        Try
            ' Only a list with exactly one row can hold the placeholder; with zero rows or several
            ' rows nothing is removed.
            If lv IsNot Nothing AndAlso lv.Items.Count = 1 Then
                Dim strTitle As String = ""
                ' The placeholder text is read from the second column, so each row must have at
                ' least two subitems.
                strTitle = Trim(lv.Items(0).SubItems(1).Text)
                ' The comparison ignores case and surrounding spaces, so " not found... " also
                ' counts as the placeholder, while a single real news row is left in place.
                If strTitle <> "" AndAlso strTitle.ToLower() = "Not Found...".ToLower Then
                    RemoveNotFoundData(lv)

                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub


End Class
