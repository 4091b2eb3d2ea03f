' Declares the enums and delegate signatures used by the wcNews control, and handles incoming BCS
' news headlines. DataInBCS parses a text message and keeps only NH headlines whose language field
' matches CustomerID. Each accepted headline is stored as a NewsBarTradeLineItem at the front of
' oListOfMsgs and added as a row to lvBCSNews, optionally flashing through a timer. The
' AlertMessage, AlertMinimum, Activeted and OpenNewWindowWithUrl events reach the host from these
' paths, and every handler sends exceptions to DetectErrorMsg labeled with its own type and method
' name.
Imports System.Timers
Imports System.Collections.Generic

Imports System.Threading
Imports prjNews.EfinService
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Linq
Imports TorneRel.Libraries.BroadcastMsg

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

#Region " Structure "
    Public Enum IndexZone
        None
        AsiaZone
        AustraliaZone
        AmericaZone
        EuropeZone
        TradingHour
    End Enum

    Public Enum NewsCase
        Standard
        NewsBar
    End Enum

    Public Enum Multimedia
        with_multimedia
        without_multimedia
        multimedia_only
    End Enum

    Public Enum TypeDate
        Between
        Previous
        Current
    End Enum
#End Region

#Region " Declare Var "
#End Region

#Region "Event and Delegate"
    Public Delegate Sub AcceptAgreeMentEventHandler()
    Public Delegate Sub ActivetedEventHandler()
    Private Delegate Sub AddItemRssFeedToListViewHandler(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
    Public Delegate Sub AddTradeLineOrderHandler(ByVal oitem As NewsBarTradeLineItem)
    Public Delegate Sub AlertMessageEventHandler(ByVal NewID As String, ByVal ServiceSymbol As String, ByVal Title As String)
    Public Delegate Sub AlertMinimumEventHandler()
    Public Delegate Sub DisableloadingEventHandler()
    Public Delegate Sub DisplayStockInsightChangeEventHandler()
    Public Delegate Sub DragEventHandler(ByVal Symbol As String, ByVal FontColor As System.Drawing.Color)
    Public Delegate Sub EnableLoadingEventHandler()
    Private Delegate Sub GetWebServiceHandler()
    Public Delegate Sub InitialNewsInsightItemHandler(ByVal arrRet As String())
    Private Delegate Sub InitializeTradeLineOrderHandler(ByVal oTempListOfMsg As Generic.List(Of NewsBarTradeLineItem))
    Public Delegate Sub ItemChangedEventHandler()
    Public Delegate Sub ItemDoubleClickBCSEventHandler(ByVal strID As String, ByVal oitem As Object)
    Public Delegate Sub ItemDoubleClickEventHandler(ByVal strNewsID As String, ByVal strSource As String, ByVal bCanReadNews As Boolean, ByVal strSymbol As String, ByVal strNewsefinColumnId As String, ByVal strNewsefinColumnTypeId As String, ByVal strNewsefinColumnFile As String)
    Public Delegate Sub LoadCompleteEventHandler(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Delegate Sub LogGetWebServiceEventHandler(ByVal strMsg As String)
    Public Delegate Sub MouseUpOnListViewEventHandler()
    Public Delegate Sub OpenBackNewsInsightEventHandler()
    Public Delegate Sub OpenNewWindowWithUrlEventHandler(ByVal Url As String, ByVal UrlContext As String)
    Public Delegate Sub OpenPopupNewsInsightEventHandler(ByVal strFileName As String)
    Public Delegate Sub OpenRSSEventHandler(ByVal RSSPATH As String)
    Public Delegate Sub OpenWithEventHandler(ByVal Symbol As String)
    Public Delegate Sub RegisSpacebarEventHandler()
    Private Delegate Sub ResizeNewsColumnHandler()
    Private Delegate Sub ResizeNewsHandler()
    Public Delegate Sub SaveIntervalRSSEventHandler(ByVal Interval As String)
    Public Delegate Sub SendErrorMsgEventHandler(ByVal SubName As String, ByVal ErrorMsg As String)
    Public Delegate Sub SendSourceNameEventHandler(ByVal SourceName As String)
    Private Delegate Sub SetControlTextHandler(ByVal oitem As Object, ByVal strRet As String)
    Public Delegate Sub SetListViewNewTabhandler(ByVal Text As String)
    Public Delegate Sub SetListViewhandler(ByVal Text As String)
    Public Delegate Sub SetValueToListProcess(ByVal rssItems As System.Xml.XmlNodeList)
    Public Delegate Sub SetnewsOptionhandler(ByVal Text As String)
    Public Delegate Sub ShowDetailInTitleBarEventHandler(ByVal doDisplay As Boolean)
    Public Delegate Sub StartGetWsEventHandler(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Delegate Sub UnRegisSpacebarEventHandler()
    Public Delegate Sub saveMsgBCSEventHandler(ByVal oitem As clsNewsIDList)
#End Region

#Region "Event"

#End Region
    ''' <summary>
    ''' Empty text is ignored, and message types other than NH are parsed and then dropped without
    ''' effect.
    ''' </summary>
    Public Sub DataInBCS(ByVal Text As String)
        Dim Msg As New Message
        Try
            If Text = "" Then
                Exit Sub
            End If
            Msg.DataInMsg(Text)

            If Msg.MsgType = "NH" Then 'NH :index 0 news (from dtt) to bcs
                Dim strNewsTime As String = "", strNewsTitle As String = ""
                Dim strYearMonth As String = "", strLang As String = "", strNewDate As String = ""
                Dim strMultimedia As String = "", strNewFile As String = "", strServiceID As String = ""
                Dim strService As String = ""
                Dim strServiceSymbol As String = ""

                Dim sBodySize() As String                              ' ใช้เก็บความยาวข่าว
                Dim iImageIndex As Integer = -1
                Dim dDateTime As Date
                ' The title is passed through Decode before use; the other fields are used as
                ' received.
                strNewsTitle = Msg.GetValue(Message.NEWS_NH.NH_TITLE)
                strNewsTitle = Decode(strNewsTitle)
                strYearMonth = Msg.GetValue(Message.NEWS_NH.NH_NEWS_YEAR_MONTH)
                strNewFile = Msg.GetValue(Message.NEWS_NH.NH_NEWS_FILE)
                strLang = Msg.GetValue(Message.NEWS_NH.NH_LANGUAGE)
                strNewDate = Msg.GetValue(Message.NEWS_NH.NH_NEWS_TIME)
                strService = Msg.GetValue(Message.NEWS_NH.NH_SERVICE)
                strServiceSymbol = Msg.GetValue(Message.NEWS_NH.NH_HIGH_PRIORITY_POP_UP)
                ' Characters 2 and 3 of the language field must equal CustomerID, or the headline
                ' is dropped. For "3098" the compared part is "98". A field shorter than four
                ' characters throws, and the Catch below reports it.
                If strLang.Substring(2, 2) <> CustomerID Then
                    Exit Sub
                End If


                ' A high-priority flag of "Y" picks image 9 and raises AlertMessage before any
                ' list work. The year-month field is sent as the news ID, and the service name is
                ' looked up with every semicolon removed, so "A;B;" is looked up as "AB".
                If strServiceSymbol = "Y" Then
                    iImageIndex = 9
                    RaiseEvent AlertMessage(strYearMonth, ListOfService(strService.Replace(";", "")), strNewsTitle)
                End If

                ' This remap runs after the customer check, so the check above always sees the
                ' original code.
                If strLang = "3098" Then
                    strLang = "0200"
                End If

                ' Layout is suspended while the row is inserted and resumed with a forced layout
                ' afterwards.
                lvBCSNews.SuspendLayout()
                Dim strID As String = ""
                Dim strFileName As String = ""
                Dim oItemNewsRow As New NewsBarTradeLineItem
                Dim strService_id As String = ""
                Dim strTimeStamp As String = ""
                Dim strTitle As String = ""
                strService_id = strService.Replace(";", "")
                ' The "B" prefix marks the ID as a BCS item, and the same key is used for the list
                ' row below.
                strID = "B" & strYearMonth
                strFileName = strNewFile
                strTitle = strNewsTitle
                strTimeStamp = strNewDate
                ' A timestamp that IsDate accepts in the current culture is rewritten as
                ' yyyy-MM-dd HH:mm:ss. Text it rejects is stored unchanged, and an empty value
                ' stays empty.
                If strTimeStamp <> "" Then
                    If IsDate(strTimeStamp) Then
                        dDateTime = CDate(strTimeStamp)
                        strTimeStamp = dDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                End If


                With oItemNewsRow
                    .id = strID
                    .title = strTitle
                    .lang = strLang
                    .service_id = strService_id
                    .timestamp = strTimeStamp
                    .img_idx = iImageIndex
                    .service_name = ListOfService(.service_id)
                End With
                ' Inserting at index 0 keeps the newest headline first in oListOfMsgs.
                oListOfMsgs.Insert(0, oItemNewsRow)


                Dim lv As ListViewItem = Nothing
                If m_Flash Then

                    ' The row key packs ID, raw time and file name separated by semicolons. The
                    ' visible text takes the part after the first space of the time field, so "X
                    ' 16:04" shows as "16:04 [ service ] title". A time with no space makes
                    ' Split(" ")(1) throw.
                    lv = ListViewDataIn(lvBCSNews, iImageIndex, "B" & strYearMonth & ";" & strNewDate & ";" & strFileName, strNewDate.Split(" ")(1) & " [ " & ListOfService(strService.Replace(";", "")) & " ]" & " " & strNewsTitle, "B" & strYearMonth)
                    lv.BackColor = m_BgColor
                    Dim flashTimer As New System.Timers.Timer         ' declare ประกาศตัวแปรสำหรับ function Timer
                    ' Each flashing row gets its own timer and clsFlashActive. System.Timers.Timer
                    ' raises Elapsed on a pool thread, so ActiveFlash runs off the UI thread at
                    ' m_FlashInterval.
                    Dim clsActive As New clsFlashActive(lv, BgColor, FlashColor)
                    flashTimer.Enabled = True
                    flashTimer.Interval = m_FlashInterval
                    AddHandler flashTimer.Elapsed, New ElapsedEventHandler(AddressOf clsActive.ActiveFlash)
                Else
                    lv = ListViewDataIn(lvBCSNews, iImageIndex, "B" & strYearMonth & ";" & strNewDate & ";" & strFileName, strNewDate.Split(" ")(1) & " [ " & ListOfService(strService.Replace(";", "")) & " ]" & " " & strNewsTitle, "B" & strYearMonth)


                End If
                lvBCSNews.ResumeLayout(True)
                ' Raised once for every NH headline that passes the customer check, whether or not
                ' it flashes.
                RaiseEvent AlertMinimum()
            End If
            Return
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod().ToString(), ex, "")
        Finally
            Msg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The link URL is passed as both the target and the context URL.
    ''' </summary>
    Private Sub WebBrowserNew1_ClickOpenLinkNewWindow(url As String) Handles WebBrowserNew1.ClickOpenLinkNewWindow
        Try
            RaiseEvent OpenNewWindowWithUrl(url, url)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
#Region "event Control"

    ''' <summary>
    ''' One handler serves the RSS, BCS and trade-line lists, so a mouse press on any of them raises
    ''' Activeted.
    ''' </summary>
    Private Sub lvBCSNews_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewRSS.MouseDown, lvBCSNews.MouseDown, lvTradeLineOrderLog.MouseDown
        Try
            RaiseEvent Activeted()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Feeds a fixed NH-formatted message string into DataIn.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DataIn("NH,#Scott Bessent, retail sector, UniCredit`s purchase - what`s moving markets#25/11/24 16:04#7335437#2400#800;6904;6900;0;0##E#F#0#0#N#0#0##0#")

    End Sub

    ''' <summary>
    ''' Same as Button1 but with a changed title and service field, so a second, different headline
    ''' goes through the same path.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DataIn("NH,#XXXXXXXXXScott Bessent, retail sector, UniCredit`s purchase - what`s moving markets#25/11/24 16:04#7335437#2400#6900;0;0;0;0##E#F#0#0#N#0#0##0#")

    End Sub
End Class
