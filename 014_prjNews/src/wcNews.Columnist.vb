' Implements part of the news user control: mouse handling on the news list that raises symbol
' open and drag events, a timer-deferred RSS setup gated by a disclaimer dialog, and a columnist
' tab set built from a web-service reply. GetWebServiceColumnist clears the old tabs and browser
' map and starts an asynchronous request. wsColumnist_ReturnValueCompleted parses the reply into
' one tab per columnist, retries on error text, and calls LoadNewsColumnist to attach a browser to
' the first tab. Browser events return through oWebBrowser_ItemChanged, which uses dictWebBrowsers
' to find the columnist. FlagGetWs is a busy latch shared by the request and its reply handler.
Option Strict Off
Option Explicit On
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selects, focuses and scrolls to a row after paging: the last row when bGetFromFirstRowOfPage
    ''' is set, the first row when bGetFromLastRowOfPage is set. If both are set, the first row ends
    ''' up focused because its block runs last.
    ''' </summary>
    Private Sub SetHighlightNewsRow(lv As ListView)
        Try
            ' An empty list throws here and ends in the Catch; the flags are still reset after the
            ' Try.
            Dim strSymbol As String = lv.Items.Item(0).SubItems(1).Text
            ' A placeholder row whose second column contains "not matched" gets no highlight, and
            ' Exit Try still falls through to the flag reset.
            If InStr(strSymbol.ToLower, "not matched", CompareMethod.Text) > 0 Then
                Exit Try
            End If
            If bGetFromFirstRowOfPage Then

                lv.Items.Item(lv.Items.Count - 1).Selected = True
                lv.FocusedItem = lv.Items.Item(lv.Items.Count - 1)
                lv.Items.Item(lv.Items.Count - 1).EnsureVisible()
            End If
            If bGetFromLastRowOfPage Then

                lv.Items.Item(0).Selected = True
                lv.FocusedItem = lv.Items.Item(0)
                lv.Items.Item(0).EnsureVisible()
            End If
        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
        ' Both flags are cleared on every path, including the error and "not matched" exits, so
        ' each paging request is applied only once.
        bGetFromLastRowOfPage = False
        bGetFromFirstRowOfPage = False
    End Sub

    ''' <summary>
    ''' Each click on any of the listed child controls raises Activeted, so the host learns that
    ''' this control is in use; no other work is done here.
    ''' </summary>
    Private Sub GroupBox_option_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox_option.Click,
                                                                                                           GroupBox_option2.Click,
                                                                                                           TabControl1.Click,
                                                                                                           ListView_news.Click,
                                                                                                           lvTradeLineOrderLog.Click,
                                                                                                           Button_last.Click,
                                                                                                           Button_next.Click,
                                                                                                           Button_reset.Click,
                                                                                                           Button_search.Click,
                                                                                                           Button_first.Click,
                                                                                                           Button_language.Click,
                                                                                                           ListViewRSS.Click,
                                                                                                           TreeViewRSS.Click,
                                                                                                           ToolStripRSS.Click,
                                                                                                           Panel1.Click,
                                                                                                           lvBCSNews.Click

        RaiseEvent Activeted()

    End Sub


    ''' <summary>
    ''' Right click raises OpenWith and left click raises Drag, using the text before the first ";"
    ''' in the Tag of the row under the pointer. If no row supplies a symbol, FilterSymbol is used
    ''' in upper case, and nothing is raised when FilterSymbol is empty.
    ''' </summary>
    Private Sub ListView_news_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView_news.MouseDown
        Try

            RaiseEvent Activeted()

            Dim lvTemp As ListView = CType(sender, ListView)

            Select Case e.Button ' Determine whether the LeftButton or the RightButton was pressed.

                Case MouseButtons.Right

                    For Each item As ListViewItem In lvTemp.Items
                        If item.Bounds.Contains(e.X, e.Y) Then
                            ' A Tag such as "ABC;x" yields "ABC"; a Tag without ";" is passed
                            ' over. A row whose Tag is Nothing throws here and lands in the Catch.
                            If InStr(item.Tag.ToString, ";", CompareMethod.Text) > 0 Then
                                RaiseEvent OpenWith(item.Tag.ToString.Split(";")(0))
                                Exit Sub
                            End If
                        End If
                    Next

                    If FilterSymbol <> "" Then
                        RaiseEvent OpenWith(FilterSymbol.ToUpper())
                    End If

                Case MouseButtons.Left

                    For Each item As ListViewItem In lvTemp.Items
                        If item.Bounds.Contains(e.X, e.Y) Then
                            If InStr(item.Tag.ToString, ";", CompareMethod.Text) > 0 Then
                                ' Unlike the right-click branch, an empty symbol before ";" is
                                ' skipped and the search continues, so it can fall through to
                                ' FilterSymbol.
                                If item.Tag.ToString.Split(";")(0) = "" Then
                                Else
                                    RaiseEvent Drag(item.Tag.ToString.Split(";")(0), FontColor)
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next

                    If FilterSymbol <> "" Then
                        RaiseEvent Drag(FilterSymbol.ToUpper(), FontColor)
                    End If

            End Select
        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Containses the drop symbol.
    ''' </summary>
    ''' <param name="symbol">The symbol.</param>
    ''' <param name="X">The X.</param>
    ''' <param name="Y">The Y.</param>
    ''' <returns>
    '''   <c>true</c> if [contain drop symbol] [the specified symbol]; otherwise, <c>false</c>.
    ''' </returns>
    Public Function ContainDropSymbol(symbol As String, X As Integer, Y As Integer) As Boolean
        Try
            ' The 20x20 size plays no part in the result: only the corner returned by
            ' RectangleToClient is used. X and Y are therefore screen coordinates that are turned
            ' into list-view client coordinates.
            Dim rt As New Rectangle(X, Y, 20, 20)
            Dim mrt As Rectangle = ListView_news.RectangleToClient(rt)
            X = mrt.X
            Y = mrt.Y

            ' Returns False only when the row under the point carries a Tag whose part before ";"
            ' equals symbol, ignoring case. For example, symbol "abc" over a row tagged "ABC;1"
            ' gives False. A hit row without a Tag is passed over, and when no row is hit the
            ' result is True.
            For Each item As ListViewItem In ListView_news.Items
                If item.Bounds.Contains(X, Y) Then

                    If item.Tag IsNot Nothing Then
                        If item.Tag.ToString.Split(";")(0).ToString.ToUpper = symbol.ToUpper Then
                            Return False
                        Else
                            Return True
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Forwards every mouse-up on the news list to the host as MouseUpOnListView, with no hit test.
    ''' </summary>
    Private Sub ListView_news_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView_news.MouseUp
        RaiseEvent MouseUpOnListView()
    End Sub

    ''' <summary>
    ''' Shows the disclaimer dialog for strURLRSSDiscliamer. OK sets doAgreeRSS and raises
    ''' AcceptAgreeMent; any other result returns doAgreeRSS unchanged.
    ''' </summary>
    Private Function AgreeMent() As Boolean
        Try
            Dim frm As New frmAgreeRSS(strURLRSSDiscliamer)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                doAgreeRSS = True
                RaiseEvent AcceptAgreeMent()
                Return doAgreeRSS
            Else
                Return doAgreeRSS
            End If


        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds a root node named KeyName only when none exists, so a name that repeats across the
    ''' default selection and strGroup creates one node. The node gets Tag True and the group
    ''' context menu, and the unread-count text is refreshed.
    ''' </summary>
    Private Sub AddGroup(ByVal KeyName As String)
        Try
            If Me.TreeViewRSS.Nodes.ContainsKey(KeyName) = False Then
                Me.TreeViewRSS.Nodes.Add(KeyName).Name = KeyName
                Me.TreeViewRSS.Nodes(KeyName).Tag = True
                Me.TreeViewRSS.Nodes(KeyName).ContextMenuStrip = ContextMenuGroup
                SetTextNumbetNotReaded()
            End If
        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Timer that defers the RSS setup until after it is started.
    ''' </summary>
    Private WithEvents TimerAgreeMent As System.Windows.Forms.Timer
    Private Sub TimerAgreeMent_Tick(sender As Object, e As EventArgs) Handles TimerAgreeMent.Tick
        ' Stopped first, so a single start leads to at most one setup attempt.
        TimerAgreeMent.Stop()
        Try
            ' Without an earlier agreement, a declined dialog leaves Panel1 disabled and creates
            ' no RSS object.
            If doAgreeRSS = False Then
                If AgreeMent() = False Then
                    Exit Sub
                End If
            End If
            Panel1.Enabled = True
            ' Setup runs only while oRSS is Nothing; a later tick after a successful setup only
            ' re-enables the panel.
            If oRSS Is Nothing Then
                oRSS = New clsRSS(Me.ListViewRSS, Me.TreeViewRSS, Me)
                oRSS.oProxy = MyProxyRSS
                Dim strResult As String = ""
                If StartDefaultRSS = True Then
                    Dim frm1 As New frmDefaultRSS(DEFAULT_RSS)
                    frm1.TreeViewMain = Me.TreeViewRSS
                    frm1.ShowDialog()
                    strResult = frm1.ResultGetSelectRSS
                    If strResult = "" Then
                    Else
                        ' The dialog result holds entries separated by "|", each of the form
                        ' "group,a;b". For example, "G,a;b|H,c;d" adds groups G and H and calls
                        ' AddNode(G, a, b) and AddNode(H, c, d). An entry lacking "," or ";"
                        ' throws and ends the whole setup in the Catch.
                        Dim arrstrYourData() As String = strResult.Split("|"c)
                        Dim i As Integer
                        For i = 0 To arrstrYourData.Length - 1
                            Dim arrstr() As String = arrstrYourData(i).Split(","c)
                            AddGroup(arrstr(0))
                            oRSS.AddNode(arrstr(0), arrstr(1).Split(";"c)(0), arrstr(1).Split(";"c)(1))

                        Next
                    End If
                End If
                ' strGroup lists extra group names separated by ";". It and strRSS are emptied
                ' after use, so each is consumed once.
                If strGroup <> "" Then
                    Dim arrstr() As String = strGroup.Split(";"c)
                    For i As Integer = 0 To arrstr.Length - 1
                        AddGroup(arrstr(i))
                    Next
                End If
                strGroup = ""

                ' strRSS uses the same "group,a;b|..." layout, but AddGroup is not called for
                ' these rows.
                If strRSS <> "" Then
                    Dim arrstr() As String = strRSS.Split("|"c)
                    For i As Integer = 0 To arrstr.Length - 1
                        Dim strRow() As String = arrstr(i).Split(","c)
                        oRSS.AddNode(strRow(0), strRow(1).Split(";"c)(0), strRow(1).Split(";"c)(1))
                    Next
                End If
                strRSS = ""
                ' The saved interval is shown first. When a list exists below, the saved value is
                ' kept only if it is one of the list's entries; otherwise the first entry is
                ' selected.
                ToolStripComboBox1.Text = strInterValRSS
                If strIntervalList <> "" Then
                    Dim arrIntervalList() As String = strIntervalList.Split(";"c)
                    For i As Integer = 0 To arrIntervalList.Length - 1
                        ToolStripComboBox1.Items.Add(arrIntervalList(i))
                    Next
                    If ToolStripComboBox1.Items.Contains(strInterValRSS) = True Then
                        ToolStripComboBox1.Text = strInterValRSS
                    Else
                        ToolStripComboBox1.SelectedIndex = 0
                    End If

                    ' Interval text has the form "N-Unit": "5-Minute" gives 5 x 60000 = 300000 ms,
                    ' and "30-Second" gives 30000 ms. Any other unit leaves the timer interval
                    ' unchanged, and text without "-" throws into the Catch.
                    Dim temp() As String = ToolStripComboBox1.Text.Split("-"c)
                    If temp(1).ToUpper = "MINUTE" Then
                        oRSS.oTimerRSS.Interval = 60000 * CInt(temp(0))
                    ElseIf temp(1).ToUpper = "SECOND" Then
                        oRSS.oTimerRSS.Interval = 1000 * CInt(temp(0))
                    End If
                Else
                    ' With no configured list, the only choice is "1-Minute", which matches the
                    ' 60000 ms interval set next.
                    ToolStripComboBox1.Items.Add("1-Minute")
                    oRSS.oTimerRSS.Interval = 60000
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles links that a columnist browser opens in a new window by raising
    ''' OpenNewWindowWithUrl, passing the URL as both arguments.
    ''' </summary>
    Private Sub oWebBrowser_ClickOpenLinkNewWindow(ByVal strUrl As String)
        Try
            RaiseEvent OpenNewWindowWithUrl(strUrl, strUrl)
        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when a columnist browser reports a page change. dictWebBrowsers maps the browser
    ''' control back to its columnist so the title can be stored on it.
    ''' </summary>
    Private Sub oWebBrowser_ItemChanged(ByVal strUrl As String, ByVal strTitle As String, uc As UserControl)
        Try
            SetControlText(lblColumnistButtom, "Done")
            If dictWebBrowsers.ContainsKey(uc) Then

                If InStr(dictWebBrowsers(uc).SourceUrl, strTitle, CompareMethod.Text) > 0 Then
                    strTitle = dictWebBrowsers(uc).Name
                End If
                dictWebBrowsers(uc).Title = strTitle


            End If
            ' The top label is updated even for a browser that is not in the map.
            SetControlText(lblColumnistTop, strTitle)

        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private WithEvents wb As draveVo.Utillities.WebBrowser.ucWebBrowserWebView2
    ''' <summary>
    ''' Sets the control text.
    ''' </summary>
    ''' <param name="oitem">The oitem.</param>
    ''' <param name="strRet">The string ret.</param>
    Private Sub SetControlText(oitem As Object, strRet As String)
        ' Nothing targets are ignored, and the text is trimmed before marshalling, so the
        ' re-invoked call receives the trimmed value.
        Try
            If oitem Is Nothing Then Exit Sub
            If strRet Is Nothing Then
                strRet = ""
            End If
            strRet = strRet.Trim

            ' Off the UI thread the method calls itself again through Invoke, which blocks until
            ' the UI thread has set the text.
            If Me.InvokeRequired Then
                Dim MyDelegate As New SetControlTextHandler(AddressOf SetControlText)
                Dim args() As Object = {oitem, strRet}
                Me.Invoke(MyDelegate, args)
                Exit Sub
            End If
            ' Only the listed control types are updated; any other object is ignored.
            If TypeOf oitem Is Label Then
                DirectCast(oitem, Label).Text = strRet
            ElseIf TypeOf oitem Is ToolStripStatusLabel Then
                DirectCast(oitem, ToolStripStatusLabel).Text = strRet
            ElseIf TypeOf oitem Is Button Then
                DirectCast(oitem, Button).Text = strRet
            ElseIf TypeOf oitem Is Form Then
                DirectCast(oitem, Form).Text = strRet
                DirectCast(oitem, Form).Refresh()
            ElseIf TypeOf oitem Is ToolStripLabel Then
                DirectCast(oitem, ToolStripLabel).Text = strRet
            ElseIf TypeOf oitem Is TabPage Then
                DirectCast(oitem, TabPage).Text = strRet
            ElseIf TypeOf oitem Is Button Then
                DirectCast(oitem, Button).Text = strRet
            ElseIf TypeOf oitem Is TextBox Then
                DirectCast(oitem, TextBox).Text = strRet
            ElseIf TypeOf oitem Is ComboBox Then
                ' A ComboBox is set through SelectedItem rather than Text.
                DirectCast(oitem, ComboBox).SelectedItem = strRet
            ElseIf TypeOf oitem Is DateTimePicker Then
                If strRet <> "" Then
                    If IsDate(strRet) Then
                        ' Date text is formatted as "yyyy-MM-dd" with oGlobalCulture and converted
                        ' back by the Value assignment under Option Strict Off. Text that is not a
                        ' date is ignored.
                        DirectCast(oitem, DateTimePicker).Value = CDate(strRet).ToString("yyyy-MM-dd", oGlobalCulture)
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the news infor.
    ''' </summary>
#Region "News Columnist"
    ''' <summary>
    ''' Builds a browser for the columnist at Idx; Idx is never passed in this file, so after a
    ''' reply only the first tab gets a page. An out-of-range Idx throws into the Catch.
    ''' </summary>
    Private Sub LoadNewsColumnist(Optional Idx As Integer = 0)
        Try
            Dim strUrl As String = ""
            Dim myColumist As clsColumnist = oNewsColumnist.Item(Idx)

            Dim strRet As String = ""
            ' Absolute http or https URLs are used as given; anything else is appended to
            ' MainWebUrl. For example, "/col/1" becomes MainWebUrl & "/col/1".
            If InStr(myColumist.Url.Trim.ToLower, "http://", CompareMethod.Text) > 0 OrElse InStr(myColumist.Url.Trim.ToLower, "https://") > 0 Then
                strRet = myColumist.Url
            Else
                strRet = MainWebUrl & myColumist.Url
            End If

            myColumist.oWebBrowser = New draveVo.Utillities.WebBrowser.ucWebBrowserWebView2

            myColumist.oWebBrowser.ShowToolStrip = False
            myColumist.oWebBrowser.AllowZoom = False
            myColumist.oWebBrowser.AllowRightClick = False
            myColumist.oWebBrowser.AllowDevToolsEnabled = False
            myColumist.oWebBrowser.AreScriptErrorsSuspended = True
            myColumist.oWebBrowser.AllowDevToolsEnabled = False

            ' These handlers are detached again in GetWebServiceColumnist before the old tabs are
            ' disposed.
            AddHandler myColumist.oWebBrowser.ClickOpenLinkNewWindow, AddressOf oWebBrowser_ClickOpenLinkNewWindow
            AddHandler myColumist.oWebBrowser.ItemChanged, AddressOf oWebBrowser_ItemChanged
            strUrl = strRet
            myColumist.oWebBrowser.Navigate(strUrl)
            ' SourceUrl is what oWebBrowser_ItemChanged compares titles against.
            myColumist.SourceUrl = strUrl
            ' The key is the browser control itself, which matches the uc argument that
            ' ItemChanged passes back.
            dictWebBrowsers.Add(myColumist.oWebBrowser, myColumist)
            myColumist.oWebBrowser.Dock = DockStyle.Fill
            myColumist.tabPage.Controls.Add(myColumist.oWebBrowser)
            myColumist.Tag = True


            SetControlText(lblColumnistTop, "Loading..." & myColumist.Name)
            SetControlText(lblColumnistButtom, "Waiting for..." & strUrl)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    Private Sub wsColumnist_ReturnValueCompleted(sender As Object, e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles wsColumnist.ReturnValueCompleted
        Dim Retstr As String = ""
        Dim arrstrData() As String
        Dim arrstrData1() As String
        Dim flagGetData As Boolean
        Dim bRetryIssued As Boolean
        Try
            Try
                ' Reading e.Result can throw when the asynchronous call failed. The error is
                ' swallowed and Retstr stays empty, which ends in the "No Informations" label.
                Retstr = e.Result
            Catch ex As Exception
            End Try
            If oNewsColumnist Is Nothing Then
                oNewsColumnist = New List(Of clsColumnist)
            End If
            ' The list is emptied on every reply, before the result is checked.
            oNewsColumnist.Clear()
            ' Any reply containing "error" in any letter case counts as a failure. FlagGetWs is
            ' set to True so that the retry can pass its busy check.
            If Retstr <> "" AndAlso InStr(Retstr.ToLower, "error", CompareMethod.Text) > 0 Then
                FlagGetWs = True
                ' Once the retry limit is reached, flagGetData stays False, and the Finally shows
                ' the reply text as a red label.
                If intGetRetryNumber < intGetMaxRetryNumber Then
                    intGetRetryNumber = intGetRetryNumber + 1
                    GetWebServiceColumnist()
                    ' Exit Sub still runs the Finally block below, which is skipped while the
                    ' retry request is in flight. GetWebServiceColumnist clears FlagGetWs only
                    ' when it sends one.
                    bRetryIssued = Not FlagGetWs
                    Exit Sub
                End If
            Else
                flagGetData = True
            End If
            If flagGetData Then
                If Retstr <> "" Then

                    arrstrData = Split(Retstr, "|")
                    For i = 0 To UBound(arrstrData)
                        If arrstrData(i).Trim <> "" Then
                            arrstrData1 = Split(arrstrData(i), ";")
                            Try
                                Dim myColumist As New clsColumnist
                                myColumist.Name = arrstrData1(0)
                                myColumist.Url = arrstrData1(1)
                                Dim myTabPage As New TabPage
                                With myTabPage
                                    ' Tab names use the entry's position in the split reply, so
                                    ' skipped entries leave gaps in the numbering.
                                    .Name = "tpColumnist" & i
                                    .Text = myColumist.Name
                                End With
                                tcColumnist.TabPages.Add(myTabPage)
                                myColumist.tabPage = myTabPage
                                oNewsColumnist.Add(myColumist)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    LoadNewsColumnist()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        Finally
            ' While a retry is outstanding, FlagGetWs, the tabs and the progress bar are left for
            ' the retry's own reply to settle.
            If Not bRetryIssued Then
                FlagGetWs = True
                If (flagGetData AndAlso oNewsColumnist IsNot Nothing AndAlso oNewsColumnist.Count > 0) Then
                    tcColumnist.Dock = DockStyle.Fill
                    tcColumnist.Visible = True
                Else
                    If Retstr.Trim = "" Then
                        Retstr = "No Informations"
                    End If
                    lblErrorColumnist = New Label
                    lblErrorColumnist.Text = Retstr
                    lblErrorColumnist.Font = New System.Drawing.Font("arial", 11.0!)
                    lblErrorColumnist.AutoSize = True
                    lblErrorColumnist.ForeColor = Color.Red
                    ' Centres the label in pnlColumnistContent using the label's size at this
                    ' point. For example, a 400x300 panel and a 100x20 label give (150, 140).
                    lblErrorColumnist.Location = New Point((pnlColumnistContent.Width / 2) - (lblErrorColumnist.Width / 2), (pnlColumnistContent.Height / 2) - (lblErrorColumnist.Height / 2))
                    pnlColumnistContent.Controls.Add(lblErrorColumnist)
                End If
                ProgressBarColumnist.Visible = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts one columnist request. It returns at once while FlagGetWs is False, meaning a request
    ''' is outstanding, and does nothing once intGetRetryNumber has reached intGetMaxRetryNumber.
    ''' </summary>
    Private Sub GetWebServiceColumnist()

        If FlagGetWs = False Then Exit Sub
        Try
            If intGetRetryNumber < intGetMaxRetryNumber Then

                SetControlText(lblColumnistTop, "Please wait...")
                FlagGetWs = False
                If tcColumnist.TabPages.Count > 0 Then
                    ' Handlers are detached before disposal, so the old browsers no longer call
                    ' back into this control.
                    For Each oldColumist As clsColumnist In dictWebBrowsers.Values
                        RemoveHandler oldColumist.oWebBrowser.ClickOpenLinkNewWindow, AddressOf oWebBrowser_ClickOpenLinkNewWindow
                        RemoveHandler oldColumist.oWebBrowser.ItemChanged, AddressOf oWebBrowser_ItemChanged
                    Next
                    ' The pages are copied out first because the collection cannot be changed
                    ' while it is being enumerated. Clearing and then disposing frees the old tabs
                    ' together with the browsers inside them.
                    Dim oldPages As New List(Of TabPage)
                    For Each tp As TabPage In tcColumnist.TabPages
                        oldPages.Add(tp)
                    Next
                    tcColumnist.TabPages.Clear()
                    For Each tp As TabPage In oldPages
                        tp.Dispose()
                    Next
                End If
                tcColumnist.Visible = False
                ProgressBarColumnist.Visible = True
                If lblErrorColumnist IsNot Nothing Then
                    lblErrorColumnist.Visible = False
                End If
                ' The map is cleared only after the handler loop above has finished reading it.
                dictWebBrowsers.Clear()
                ' The reply arrives in wsColumnist_ReturnValueCompleted, which sets FlagGetWs back
                ' to True unless it issues a retry.
                wsColumnist.ReturnValueAsync(KeyAuth, "0101", strUserId)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
#End Region

End Class
