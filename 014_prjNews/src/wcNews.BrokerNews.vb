' Loads broker messages and trade-line order records into two list views and handles the
' surrounding layout: column sizing, collapsing the stock-insight panel and loading columnist
' tabs. InitialBCS runs once. It restores the read-message list from XML, fetches the current date
' and a service-name map, then calls GetWebServiceBrokerNews to issue an asynchronous request.
' ws_ReturnValueCompleted receives the reply, retrying on failure, and hands it to bgWorker. The
' worker marshals AsignDataToListView and LoadBrokerMessage back onto the UI thread to build the
' rows. FlagGetWs is False while a request is outstanding, and TabControl1_Selecting reads it to
' block tab changes.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.IO
Imports System.Collections
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.AccessControl
Imports OnlineAsset.Libraries.EncryptCharacter.EncytionXOR
Imports System.Math
Imports System.Net.HttpWebRequest
Imports System.Net.WebRequest
Imports System.Net.HttpWebResponse
Imports System.Net.WebResponse
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Timers
Imports System.Resources
Imports System.Web.Services


Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' For each list view, column 0 is fixed at 20 pixels and column 1 is stretched to the view
    ''' width minus 50. A 400-pixel view therefore gets columns of 20 and 350. The column-count
    ''' checks skip views that have fewer columns. ListView_news only has its second column
    ''' adjusted.
    ''' </summary>
    Private Sub ResizeNewsColumnProcess()
        Try
            If ListView_news.Columns.Count >= 2 Then
                ListView_news.Columns.Item(1).Width = ListView_news.Width - 50
            End If

            If lvBCSNews.Columns.Count >= 1 Then
                lvBCSNews.Columns.Item(0).Width = 20
            End If

            If lvBCSNews.Columns.Count >= 2 Then
                lvBCSNews.Columns.Item(1).Width = lvBCSNews.Width - 50
            End If

            If lvTradeLineOrderLog.Columns.Count >= 1 Then
                lvTradeLineOrderLog.Columns.Item(0).Width = 20
            End If

            If lvTradeLineOrderLog.Columns.Count >= 2 Then
                lvTradeLineOrderLog.Columns.Item(1).Width = lvTradeLineOrderLog.Width - 50
            End If

            If Not oListOfNewsTabs Is Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                For Each oItem As clsNewsTab In oListOfNewsTabs
                    If oItem.ListView.Columns.Count >= 1 Then
                        oItem.ListView.Columns.Item(0).Width = 20
                    End If

                    If oItem.ListView.Columns.Count >= 2 Then
                        oItem.ListView.Columns.Item(1).Width = oItem.ListView.Width - 50
                    End If
                Next
            End If

            If Not oListOfNewsPRPremiumTabs Is Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                For Each oItem As clsNewsTab In oListOfNewsPRPremiumTabs
                    If oItem.ListView.Columns.Count >= 1 Then
                        oItem.ListView.Columns.Item(0).Width = 20
                    End If

                    If oItem.ListView.Columns.Count >= 2 Then
                        oItem.ListView.Columns.Item(1).Width = oItem.ListView.Width - 50
                    End If
                Next
            End If

            If CanUseRSS Then
                If ListViewRSS.Columns.Count >= 1 Then
                    ListViewRSS.Columns.Item(0).Width = 20
                End If

                If ListViewRSS.Columns.Count >= 2 Then
                    ListViewRSS.Columns.Item(1).Width = ListViewRSS.Width - 50
                End If
            End If

        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stopping the timer first makes each Start produce a single resize, however many resize
    ''' events started it. No resize happens until bloaded is set.
    ''' </summary>
    Private Sub tmResizeNewsColumn_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmResizeNewsColumn.Elapsed
        Try
            tmResizeNewsColumn.Stop()
            If bloaded Then
                ResizeNewsColumn()
            End If
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' bDoHideStockInsight is a re-entrancy guard, so a second call made while a toggle is running
    ''' returns at once. When insight news is allowed, each call flips DisplayStockInsight.
    ''' Collapsing shrinks pnlStockInsight to the width of the hide-button panel, and expanding
    ''' restores StockInsightWidth. Focus goes back to the search box either way.
    ''' </summary>
    Private Sub SetHideButton()
        Try
            If bDoHideStockInsight Then
                Return
            End If
            bDoHideStockInsight = True

            If CanUseInsightNews Then
                If DisplayStockInsight Then
                    DisplayStockInsight = False
                    pnlRealStockInsight.Visible = False
                    btnHideStockInsight.BackgroundImage = My.Resources.show
                    pnlStockInsight.Width = pnlButtonHide.Width
                Else
                    DisplayStockInsight = True
                    pnlRealStockInsight.Visible = True
                    btnHideStockInsight.BackgroundImage = My.Resources.hide
                    pnlStockInsight.Width = StockInsightWidth
                End If
            End If

            Box_searchsymbol.Focus()
            bDoHideStockInsight = False
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub


    Private Sub btnHideStockInsight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideStockInsight.Click
        SetHideButton()
    End Sub

    ''' <summary>
    ''' FlagGetWs is cleared when a broker request is issued and set again in
    ''' ws_ReturnValueCompleted, so tab changes are cancelled for that interval.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Try
            'Prevent user from switching tab if the webservice is still loading
            If Not FlagGetWs Then e.Cancel = True
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    Private Sub pnlColumnistContent_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlColumnistContent.Resize
        Try
            ' Centres the progress bar and the error label in the panel. The / operator yields
            ' Doubles that are converted back to integers on assignment. A 300-wide panel and a
            ' 100-wide bar give an X of 100.
            ProgressBarColumnist.Location = New Point((pnlColumnistContent.Width / 2) - (ProgressBarColumnist.Width / 2), (pnlColumnistContent.Height / 2) - (ProgressBarColumnist.Height / 2))
            If Not lblErrorColumnist Is Nothing Then
                lblErrorColumnist.Location = New Point((pnlColumnistContent.Width / 2) - (lblErrorColumnist.Width / 2), (pnlColumnistContent.Height / 2) - (lblErrorColumnist.Height / 2))
            End If
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Tab page indexes line up with the entries of oNewsColumnist. A Nothing Tag marks a columnist
    ''' that has not been loaded yet, so only the first visit calls LoadNewsColumnist. Later visits
    ''' only restore the header title from the browser's entry in dictWebBrowsers, or an empty title
    ''' if that browser has no entry.
    ''' </summary>
    Private Sub tcColumnist_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tcColumnist.Selected
        Try
            If e.TabPageIndex < 0 Then
                Exit Sub
            End If
            Dim oTemp As clsColumnist
            oTemp = oNewsColumnist.Item(e.TabPageIndex)
            If oTemp.Tag Is Nothing Then
                Call LoadNewsColumnist(e.TabPageIndex)
            Else
                Dim strTemp As String = ""
                If dictWebBrowsers.ContainsKey(oTemp.oWebBrowser) Then
                    strTemp = dictWebBrowsers.Item(oTemp.oWebBrowser).Title
                End If

                SetControlText(lblColumnistTop, strTemp)
            End If
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            ' Only the selected columnist tab is reloaded, and only when at least one columnist
            ' exists.
            If Not oNewsColumnist Is Nothing AndAlso oNewsColumnist.Count > 0 Then
                LoadNewsColumnist(tcColumnist.SelectedIndex)
            End If
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        GetWebServiceColumnist()
    End Sub

    Private Sub btnRefreshStockInsight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshStockInsight.Click
        LoadRightMenu()
    End Sub

    ''' <summary>
    ''' LoadedBCS is set in Finally, so initialisation never repeats, even after a failure. The
    ''' order matters. The read list must exist before rows are built, because ListViewMakeRowBCS
    ''' consults it. The service map must be filled before the request, because LoadBrokerMessage
    ''' looks service names up in it.
    ''' </summary>
    Public Sub InitialBCS()
        Try
            If LoadedBCS = True Then Exit Sub

            Dim strTemp As String = ""
            Dim strTemp1 As String = ""
            Dim aryTemp() As String = Nothing
            Dim i As Integer

            Call DeserializeBCSConfig()

            m_CurrentDate = ws.ReturnValue(m_KeyAuth, "200", "")
            SetBgColor()
            SetFontSize()
            SetFontColor()

            ' Each "|" record is split on ";", and field 0 becomes the key and field 2 the name.
            ' For example, "A;x;Alpha|B;y;Beta" maps A to Alpha and B to Beta. A duplicate key
            ' keeps the last value. A record with fewer than three fields throws into the empty
            ' Catch, which keeps the entries already added and drops the rest.
            ListOfService = New Hashtable
            Try
                strTemp1 = ws.ReturnValue(m_KeyAuth, "067", "")
                If strTemp1 <> "" Then
                    aryTemp = strTemp1.Split("|")
                    For i = 0 To aryTemp.Length - 1
                        ListOfService.Item(aryTemp(i).Split(";")(0)) = aryTemp(i).Split(";")(2)
                    Next
                End If
            Catch ex As Exception

            End Try
            GetWebServiceBrokerNews()
            SetListViewSizeAndPosition()
            lvBCSNews.Focus()
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            LoadedBCS = True
        End Try
    End Sub

    ''' <summary>
    ''' An empty strXMLPath leaves oListOfReadMsg as it was. When Dir finds nothing at the path, the
    ''' folder is created, and CreateDirectory does nothing if the folder already exists. An
    ''' existing BCSMsg.xml is deserialized, and otherwise an empty list is created and saved.
    ''' Errors are swallowed, so oListOfReadMsg can remain Nothing, which ListViewMakeRowBCS allows
    ''' for.
    ''' </summary>
    Private Sub DeserializeBCSConfig()
        Try
            If strXMLPath = "" Then Exit Sub
            If CStr(Dir(strXMLPath)) = "" Then
                My.Computer.FileSystem.CreateDirectory(strXMLPath)
            End If

            If CStr(Dir(strXMLPath & "\" & "BCSMsg" & ".xml")) <> "" Then
                Dim xs As XmlSerializer = New XmlSerializer(GetType(clsNewsIDList))
                Using Reader As StreamReader = New StreamReader(strXMLPath & "\" & "BCSMsg" & ".xml")
                    oListOfReadMsg = xs.Deserialize(Reader)
                End Using
            Else
                oListOfReadMsg = New clsNewsIDList
                oListOfReadMsg.Save(strXMLPath)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetWebServiceBrokerNews()
        Dim strKeySearchTemp As String = ""
        Dim sb As New StringBuilder()
        Try
            ' Exit Sub inside Try still runs the Finally block, so even a skipped request clears
            ' lvBCSNews, clears FlagGetWs and raises StartGetWs.
            If Not FlagGetWs Then
                Exit Sub
            End If
            ' Account ids are joined with ";" and the trailing separator is cut off, so A1 and B2
            ' become "A1;B2". No accounts gives an empty last field.
            If Not oListAccountId Is Nothing AndAlso oListAccountId.Count > 0 Then
                For Each strTempKey As String In oListAccountId
                    sb.Append(strTempKey).Append(";")
                Next
            End If

            strKeySearchTemp = sb.ToString().Trim
            If strKeySearchTemp <> "" Then
                strKeySearchTemp = Trim(strKeySearchTemp.Substring(0, strKeySearchTemp.Length - 1))
            End If

            ' The payload has five "|"-separated fields: customer, record count, the trade-line
            ' flag (a Boolean, rendered as True or False), user and accounts. The reply arrives in
            ' ws_ReturnValueCompleted.
            ws.ReturnValueAsync(m_KeyAuth, "066", CustomerID & "|" & strShowRecord & "|" & bIsSupportTradeLineOrder & "|" & strUserId & "|" & strKeySearchTemp)

        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            ' The list is emptied as soon as the request goes out. FlagGetWs stays False until the
            ' completion handler sets it again.
            lvBCSNews.Items.Clear()
            FlagGetWs = False
            RaiseEvent StartGetWs("", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles completion of every ReturnValueAsync call on ws. Reading e.Result throws when the
    ''' asynchronous call failed, and that failure path drives the retry.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As OnlineAsset.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Dim bRetryIssued As Boolean
        Try
            Dim strTemp = ""
            Try
                strTemp = e.Result
            Catch ex As Exception
                ' The counter rises on each failure and is not reset here. Failures 1 to 15
                ' re-issue the request, and the 16th failure gives up.
                intGetWebServiceBrokerNewsNumber = intGetWebServiceBrokerNewsNumber + 1
                If intGetWebServiceBrokerNewsNumber <= 15 Then
                    ' FlagGetWs is set first so the guard at the top of GetWebServiceBrokerNews
                    ' lets the retry through.
                    FlagGetWs = True
                    Call GetWebService()
                    bRetryIssued = True
                    Exit Sub
                Else
                    Exit Sub
                End If
            End Try
            ' The raw reply is passed as the worker argument. RunWorkerAsync throws if the worker
            ' is still busy with an earlier reply, and that exception is logged by the Catch
            ' below.
            Me.bgWorker.RunWorkerAsync(strTemp)
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            ' Runs on every outcome, including the early return. Unless a retry is in flight, tab
            ' switching is re-enabled and LoadComplete is raised before the worker has filled the
            ' list.
            If Not bRetryIssued Then
                FlagGetWs = True
                RaiseEvent LoadComplete("", "")
            End If
        End Try
    End Sub


    ''' <summary>
    ''' DoWork runs off the UI thread, so Invoke moves all parsing and list filling onto the UI
    ''' thread and blocks the worker until it finishes.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgWorker.DoWork
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetListViewhandler(AddressOf AsignDataToListView), New Object() {e.Argument})
            Else
                AsignDataToListView(e.Argument)
            End If
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Retries come from the completion handler, so this marshals the request onto the UI thread
    ''' when it is called from another thread.
    ''' </summary>
    Public Sub GetWebService()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GetWebServiceHandler(AddressOf GetWebServiceBrokerNews), New Object() {})
            Else
                GetWebServiceBrokerNews()
            End If

        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A single placeholder row is added when parsing produced no rows. The outer
    ''' ResumeLayout(True) performs the layout that LoadBrokerMessage deferred with
    ''' ResumeLayout(False).
    ''' </summary>
    Public Sub AsignDataToListView(ByVal strTemp As String)
        Try
            lvBCSNews.SuspendLayout()
            LoadBrokerMessage(strTemp)
            If lvBCSNews.Items.Count = 0 Then
                Call ListViewMakeRow(lvBCSNews, -1, "", "No Information...")
            End If
            lvBCSNews.ResumeLayout(True)
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records are separated by "|" and fields by ";". Both lists are cleared first and rows are
    ''' appended in reply order. Any exception that escapes the inner date handling, such as a bad
    ''' number or a bad date, ends the whole parse through the outer Catch. Rows already added are
    ''' kept.
    ''' </summary>
    Private Sub LoadBrokerMessage(ByVal strTemp As String)
        Dim aryTemp() As String = Nothing
        Dim aryItem() As String = Nothing
        Dim strLang As String = ""
        Dim strID As String = ""
        Dim strTime As String = ""
        Dim dTime As DateTime
        Dim strTitle As String = ""
        Dim strServiceId As String = ""

        Dim strSymbol_id As String = ""
        Dim strSide As String = ""
        Dim strPrice As String = ""
        Dim strVol As String = ""
        Dim strStatus As String = ""
        Dim strTimeStamp As String = ""
        Dim strTradeLineCondId As String = ""
        Dim strUser As String = ""
        Dim strBroker As String = ""
        Dim strAcct As String = ""
        Dim currentIndex As Integer
        Dim oTradeLineItem As NewsBarTradeLineItem
        Dim oTradeLine As NewsBarTradeLineItem
        Try
            lvBCSNews.SuspendLayout()
            lvBCSNews.Items.Clear()
            lvTradeLineOrderLog.Items.Clear()
            If Trim(strTemp) <> "" Then
                aryTemp = Strings.Split(strTemp, "|")
                For i As Integer = 0 To UBound(aryTemp)
                    If Trim(aryTemp(i)) <> "" Then
                        aryItem = Strings.Split(aryTemp(i), ";")

                        ' The broker-message branch applies to records of up to seven fields, or
                        ' of 14 or more fields with a blank field 7. AndAlso ensures field 7 is
                        ' only read when it exists. The branch reads field 6, so it needs seven
                        ' fields. Records of 8 to 13 fields, or of 14 to 16 fields with a
                        ' non-blank field 7, match neither branch and are skipped.
                        If aryItem.Length <= 7 OrElse (aryItem.Length >= 14 AndAlso aryItem(7).Trim = "") Then
                            currentIndex = -1
                            ' Field 5 equal to "Y" selects image 9, and anything else leaves the
                            ' row without an image.
                            If CStr(aryItem(5)) = "Y" Then
                                currentIndex = 9
                            End If
                            aryItem(1) = DecodeBCS(aryItem(1))
                            strTime = ""
                            Try
                                dTime = aryItem(2)
                                ' A message dated before the current date shows day/month/year
                                ' plus time, and one from the current day shows only hours and
                                ' minutes. If the comparison fails, the Catch falls back to the
                                ' time alone.
                                If DateDiff(DateInterval.Day, CDate(dTime.ToString("yyyy-MM-dd")), CDate(CDate(CurrentDate).ToString("yyyy-MM-dd"))) > 0 Then
                                    strTime = CDate(aryItem(2)).ToString("dd/MM/yy") & " " & CDate(aryItem(2)).ToString("HH:mm")
                                Else
                                    strTime = CDate(aryItem(2)).ToString("HH:mm")
                                End If
                            Catch ex As Exception
                                strTime = CDate(aryItem(2)).ToString("HH:mm")
                            End Try

                            ' The row key is "B", the id, the date as yyyy/MM/dd and field 4,
                            ' joined by ";". The text is the time, the service name in brackets
                            ' and the title. A service id missing from ListOfService gives
                            ' Nothing, which concatenates as empty text.
                            ListViewMakeRowBCS(lvBCSNews, currentIndex, "B" & aryItem(0) & ";" & CDate(aryItem(2)).ToString("yyyy/MM/dd") & ";" & aryItem(4), strTime & " [ " & ListOfService.Item(aryItem(6)) & " ]" & " " & aryItem(1)).Tag = ListOfService.Item(aryItem(6))

                            ' A matching NewsBarTradeLineItem is appended to oListOfMsgs. This
                            ' method appends to that list without clearing it, and strLang is
                            ' always empty here.
                            oTradeLineItem = New NewsBarTradeLineItem
                            strTitle = strTime & " [ " & ListOfService.Item(aryItem(6)) & " ]" & " " & DecodeBCS(aryItem(1))
                            strID = "B" & aryItem(0)
                            strTimeStamp = aryItem(2)
                            strServiceId = aryItem(6)
                            With oTradeLineItem
                                .id = strID
                                .title = strTitle
                                .lang = strLang
                                .service_id = strServiceId
                                .timestamp = strTimeStamp
                                .img_idx = currentIndex
                                .service_name = ListOfService.Item(aryItem(6))
                            End With

                            oListOfMsgs.Add(oTradeLineItem)

                        ElseIf aryItem.Length >= 17 Then
                            'Presume this is tradeline item
                            oTradeLine = New NewsBarTradeLineItem
                            currentIndex = -1
                            strTitle = DecodeBCS(aryItem(1))
                            strID = aryItem(7)
                            strSymbol_id = aryItem(8)
                            strSide = aryItem(9)
                            strPrice = aryItem(10)
                            strVol = aryItem(11)
                            strStatus = aryItem(12)
                            strTimeStamp = aryItem(13)
                            strTradeLineCondId = aryItem(14)
                            strUser = aryItem(15)
                            strBroker = aryItem(16)
                            strAcct = If(aryItem.Length > 17, aryItem(17), "")
                            With oTradeLine
                                .title = strTitle
                                .id = strID
                                .symbol = strSymbol_id
                                .side = strSide
                                .price = CDbl(strPrice)
                                .vol = CInt(strVol)
                                .status = strStatus
                                .timestamp = strTimeStamp
                                .trade_line_condition_id = CInt(strTradeLineCondId)
                                .user_id = strUser
                                .broker_id = strBroker
                                .account_id = strAcct
                            End With
                            strTime = ""
                            Try
                                dTime = strTimeStamp
                                If DateDiff(DateInterval.Day, CDate(dTime.ToString("yyyy-MM-dd")), CDate(CDate(CurrentDate).ToString("yyyy-MM-dd"))) > 0 Then
                                    strTime = CDate(strTimeStamp).ToString("dd/MM/yy") & " " & CDate(strTimeStamp).ToString("HH:mm")
                                Else
                                    strTime = CDate(strTimeStamp).ToString("HH:mm")
                                End If
                            Catch ex As Exception
                                If IsDate(strTimeStamp) Then strTime = CDate(strTimeStamp).ToString("HH:mm")
                            End Try

                            ' The key ends in ";" so ListViewMakeRowBCS checks the read state of
                            ' "TRADE_LINE_ORDER_" plus the id. The tag holds the whole trade-line
                            ' object.
                            Me.ListViewMakeRowBCS(Me.lvTradeLineOrderLog, currentIndex, "TRADE_LINE_ORDER_" & strID & ";", strTitle).Tag = oTradeLine
                        End If
                    End If
                Next
            End If

            ' Layout is not performed here, because AsignDataToListView resumes with layout
            ' afterwards.
            lvBCSNews.ResumeLayout(False)
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' New items go in at index 0, so the latest call appears at the top. An index of -1 uses the
    ''' overload without an image. If the insert fails, Nothing is returned.
    ''' </summary>
    Public Function ListViewDataIn(ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal subitem_titles As String, ByVal oitem As Object) As ListViewItem
        Dim lvi As ListViewItem = Nothing
        Try
            'Add the item to the pos top
            If image_index = -1 Then
                lvi = lvw.Items.Insert(0, item_title)
            Else
                lvi = lvw.Items.Insert(0, item_title, image_index)
            End If
            If TypeOf oitem Is String Then
                Dim strTemp As String = CStr(oitem)
                lvi.Tag = strTemp
            Else
                lvi.Tag = oitem
            End If
            lvi.SubItems.Add(subitem_titles)
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
        Return lvi
    End Function
    ''' <summary>
    ''' Unlike ListViewDataIn, this appends to the end of the list. The text before the first ";" in
    ''' the key (for example "B123" from "B123;…") is checked against the read-message list. Subitem
    ''' 0's Tag is set to "1" for read and "0" for unread. That check repeats for each subitem title
    ''' with the same result. With no subitem titles the Tag is never set.
    ''' </summary>
    Public Function ListViewMakeRowBCS(ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal ParamArray subitem_titles() As String) As ListViewItem
        Dim strTemp As String = ""
        Dim lvi As ListViewItem = Nothing
        Dim i As Integer
        Try
            strTemp = item_title.Split(";")(0)
            lvi = lvw.Items.Add(item_title, image_index)
            For i = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                lvi.SubItems.Add(subitem_titles(i))
                If Not oListOfReadMsg Is Nothing AndAlso oListOfReadMsg.ChkOpenMsg(strTemp) Then
                    lvi.SubItems.Item(0).Tag = "1"
                Else
                    lvi.SubItems.Item(0).Tag = "0"
                End If
            Next
        Catch ex As Exception
            ModuleNews.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
        Return lvi
    End Function

End Class
