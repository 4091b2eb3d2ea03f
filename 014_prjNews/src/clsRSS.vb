' Fetches RSS and Atom feeds over HTTP on background workers, keeps each feed's item nodes in a
' cache keyed by URL, and fills a list view with date, title and link when a feed node in the tree
' is clicked. Feeds are child nodes under group nodes, and each child's Tag holds its URL. AddNode
' starts a first fetch through BGWorker1_DoWork, while a one-minute timer and UpdateRSS re-fetch
' through BGWorker_DoWork. Both fetch paths reuse one BackgroundWorker per URL key from
' ListOfBackgroundWorker and swap its DoWork handler. Display work is marshalled to the UI thread
' with Invoke, and each row reaches the host through the AddItemRSSToListView event.
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.ComponentModel

Public Class clsRSS
    Public DEFAULT_RSS As String = ""
    ''' <summary>
    ''' List view that SetValueToListViewProcess clears and refills. Rows are not added here
    ''' directly; they go out through the AddItemRSSToListView event.
    ''' </summary>
    Private listViewRSS As ListView = Nothing
    ''' <summary>
    ''' Declared WithEvents so the NodeMouseClick handler below is wired up as soon as the
    ''' constructor assigns the tree.
    ''' </summary>
    Private WithEvents TreeViewRSS As TreeView
    ''' <summary>
    ''' The feed node whose items were last pushed to the list. It is set even when that feed had no
    ''' cached items.
    ''' </summary>
    Public CurrentNode As TreeNode = Nothing
    ''' <summary>
    ''' When set, this proxy is applied to every request in both fetch paths.
    ''' </summary>
    Public oProxy As WebProxy = Nothing
    Public wcNews As wcNews = Nothing

    ''' <summary>
    ''' WithEvents lets oTimerRSS_Elapsed attach through its Handles clause. Because it is a
    ''' System.Timers.Timer, Elapsed runs on a thread-pool thread and not on the UI thread.
    ''' </summary>
    Public WithEvents oTimerRSS As System.Timers.Timer = Nothing
    ''' <summary>
    ''' Becomes True after the first fetch failure in BGWorker1_DoWork and is never cleared here. A
    ''' proxy-authentication message is therefore shown on the label at most once per instance.
    ''' </summary>
    Private showError As Boolean = False
    ''' <summary>
    ''' Output pattern of ChangeDateFormat: two-digit day, month and year, then 24-hour time with
    ''' seconds.
    ''' </summary>
    Private FormatDateTime As String = "dd/MM/yy HH:mm:ss"

    ''' <summary>
    ''' Carrier type, because BackgroundWorker.RunWorkerAsync accepts a single argument and the
    ''' display step needs both the item list and the node.
    ''' </summary>
    Private Class SetValueToListViewItem
        Public rss_items As XmlNodeList = Nothing
        Public node As TreeNode = Nothing
    End Class

    ''' <summary>
    ''' Stores the UI references and starts a timer that fires every 60,000 ms (one minute).
    ''' oTimerRSS is always Nothing at this point, so a new timer is created each time. Setting
    ''' Enabled already starts it, and the later Start call has no further effect.
    ''' </summary>
    Public Sub New(ByVal oListView As ListView, ByVal oTreeView As TreeView, ByVal main As wcNews)
        Try
            listViewRSS = oListView
            TreeViewRSS = oTreeView
            wcNews = main
            If oTimerRSS Is Nothing Then
                oTimerRSS = New System.Timers.Timer
                oTimerRSS.Interval = 60000
                oTimerRSS.Enabled = True
            End If
            oTimerRSS.Start()
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

#Region "Process Get RSS Feed In BG"

    ''' <summary>
    ''' Cache of parsed items keyed by the feed URL exactly as stored in the node Tag.
    ''' BGWorker1_DoWork adds entries under SyncLock, BGWorker_DoWork replaces only existing
    ''' entries, and the click handler reads it.
    ''' </summary>
    Public DetailRSS As New Dictionary(Of String, XmlNodeList)

    ''' <summary>
    ''' First-time fetch for one URL, passed as e.Argument. The result is stored in DetailRSS only
    ''' if no entry exists yet. Failures are not logged; they leave a Nothing entry in the cache.
    ''' </summary>
    Private Sub BGWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim state As New RequestState
        Dim rss_items As XmlNodeList
        Dim str_read As String = ""
        Dim stm As Stream = Nothing
        Try
            str_read = CStr(e.Argument)
            RaiseEvent SendLoging("Bg1, Get " & str_read.Trim)
            ' Requests use a 10,000 ms timeout, and that same value bounds the wait on the async
            ' handle below.
            state.request = DirectCast(System.Net.WebRequest.Create(str_read), HttpWebRequest)
            state.request.Timeout = 10000
            If oProxy IsNot Nothing Then
                state.request.Proxy = oProxy
            End If

            ' ResponseCallback is empty. Completion is detected only through AsyncWaitHandle, and
            ' state is passed along just to satisfy the call.
            Dim ar As IAsyncResult = state.request.BeginGetResponse(New AsyncCallback(AddressOf ResponseCallback), state)
            ' Blocks this worker thread until the response arrives, the request fails or the
            ' request timeout passes. On timeout the request is aborted, so EndGetResponse below
            ' throws instead of waiting again.
            If ar.AsyncWaitHandle.WaitOne(state.request.Timeout) = False Then
                state.request.Abort()
            End If

            state.response = DirectCast(state.request.EndGetResponse(ar), HttpWebResponse)
            stm = state.response.GetResponseStream()
        Catch ex As Exception
            ' Only a message containing "(407) Proxy" reaches the UI, and only on the first
            ' failure. The label is written through Invoke because this code runs on a worker
            ' thread.
            If showError = False Then
                If InStr(ex.Message, "(407) Proxy", CompareMethod.Text) > 0 Then
                    Dim msg As String = ex.Message
                    wcNews.Invoke(New MethodInvoker(Sub() wcNews.ToolStripLabel1.Text = msg))
                End If
            End If
            showError = True
        End Try

        ' If the request failed, stm is Nothing, so xmlDoc.Load throws. That exception is
        ' swallowed and rss_items stays Nothing.
        rss_items = Nothing
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(stm)
            ' RSS 2.0 items sit under rss/channel/item. When none match, the code falls back to
            ' Atom "entry" elements by tag name, which also matches elements inside a namespace.
            rss_items = xmlDoc.SelectNodes("rss/channel/item")
            If rss_items.Count = 0 Then
                rss_items = xmlDoc.GetElementsByTagName("entry")
            End If
            state.response.Close()
            ' Clearing state after a successful close stops the Finally block from closing the
            ' response a second time. On failure, state is still set, so Finally closes any
            ' response that was opened.
            state = Nothing
        Catch ex As Exception
        Finally
            If state IsNot Nothing AndAlso state.response IsNot Nothing Then
                state.response.Close()
            End If
        End Try
        ' The first result for a URL wins, even a Nothing from a failed fetch. Later updates to
        ' the cache come only from BGWorker_DoWork, which overwrites existing keys.
        SyncLock DetailRSS
            If DetailRSS.ContainsKey(str_read) = False Then
                DetailRSS.Add(str_read, rss_items)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Starts the first-time fetch for a URL on that URL's dedicated worker, creating the worker on
    ''' first use. If the worker is busy, the call is silently skipped.
    ''' </summary>
    Private Sub ProcessRSSItem(ByVal rssURL As String)
        Try
            SyncLock ListOfBackgroundWorker
                If ListOfBackgroundWorker.ContainsKey(rssURL) Then
                    Dim bw As BackgroundWorker = ListOfBackgroundWorker(rssURL)
                    ' RemoveHandler followed by AddHandler leaves each of these handlers attached
                    ' exactly once, however many times this runs. Removing a handler that is not
                    ' attached does nothing.
                    RemoveHandler bw.DoWork, AddressOf BGWorker1_DoWork
                    RemoveHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                    AddHandler bw.DoWork, AddressOf BGWorker1_DoWork
                    AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                    If bw.IsBusy = False Then
                        bw.RunWorkerAsync(rssURL)
                    End If
                Else
                    Dim bw As New BackgroundWorker
                    AddHandler bw.DoWork, AddressOf BGWorker1_DoWork
                    AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                    ListOfBackgroundWorker.Add(rssURL, bw)
                    bw.RunWorkerAsync(rssURL)
                End If
            End SyncLock
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Adds a feed under an existing group node and starts fetching it. If the group is missing, or
    ''' a child with the same Title already exists, nothing happens. Title becomes the node key and
    ''' Url goes into Tag, which later serves as the cache and worker key.
    ''' </summary>
    Public Sub AddNode(ByVal Group As String, ByVal Title As String, ByVal Url As String)
        Try
            If TreeViewRSS.Nodes.ContainsKey(Group) = True Then
                If TreeViewRSS.Nodes(Group).Nodes.ContainsKey(Title) = False Then
                    Dim Node As TreeNode = TreeViewRSS.Nodes(Group).Nodes.Add(Title)
                    Node.Name = Title
                    Node.Tag = Url
                    Node.ContextMenuStrip = wcNews.ContextMenuStrip1
                    TreeViewRSS.Nodes(Group).Expand()
                    ProcessRSSItem(Url)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a short-lived worker thread, but its only job is to marshal
    ''' SetValueToListViewProcess onto the UI thread with a blocking Invoke. The worker therefore
    ''' completes only after the list has been filled.
    ''' </summary>
    Private Sub bgSetValueToListView_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim objItem As SetValueToListViewItem = Nothing
        Try
            objItem = DirectCast(e.Argument, SetValueToListViewItem)
            If objItem IsNot Nothing Then
                If wcNews.InvokeRequired = True Then
                    wcNews.Invoke(New SetValueToListViewHandler(AddressOf SetValueToListViewProcess), New Object() {objItem.rss_items, objItem.node})
                Else
                    SetValueToListViewProcess(objItem.rss_items, objItem.node)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Each display worker is used once, so it is disposed here. The tree is then refreshed and
    ''' memory released whether or not disposal failed.
    ''' </summary>
    Private Sub bgSetValueToListView_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            DirectCast(sender, System.ComponentModel.BackgroundWorker).Dispose()
            sender = Nothing
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        Finally
            Call TreeViewRssRefresh()
            Call ReleaseMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for showing a feed. A Nothing rssItems still clears the list and sets
    ''' CurrentNode. A new BackgroundWorker is created per call, so quick repeated clicks can
    ''' overlap.
    ''' </summary>
    Public Sub SetValueToListView(ByVal rssItems As XmlNodeList, ByVal Node As TreeNode)
        Try
            Dim oItem As New SetValueToListViewItem
            With oItem
                .rss_items = rssItems
                .node = Node
            End With
            Dim BGWorker As New System.ComponentModel.BackgroundWorker
            AddHandler BGWorker.DoWork, AddressOf bgSetValueToListView_DoWork
            AddHandler BGWorker.RunWorkerCompleted, AddressOf bgSetValueToListView_RunWorkerCompleted
            BGWorker.RunWorkerAsync(oItem)
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    Private Delegate Sub SetValueToListViewHandler(ByVal rss_items As XmlNodeList, ByVal node As TreeNode)

    ''' <summary>
    ''' Must run on the UI thread; it touches listViewRSS and raises AddItemRSSToListView once per
    ''' item. Nothing happens while the parent form is missing or hidden, which keeps a stale list
    ''' and leaves CurrentNode unchanged.
    ''' </summary>
    Private Sub SetValueToListViewProcess(ByVal rssItems As XmlNodeList, ByVal Node As TreeNode)
        Dim PublishDate As String = ""
        Dim URLs As String = ""
        Dim Title As String = ""
        Dim Details As String = ""
        Try
            If wcNews.ParentForm IsNot Nothing AndAlso wcNews.ParentForm.Visible = True Then
                listViewRSS.Items.Clear()
                If rssItems IsNot Nothing Then
                    If rssItems.Count > 0 Then
                        For n As Integer = 0 To rssItems.Count - 1
                            ' Each item is parsed inside its own Try, so one malformed item is
                            ' skipped without stopping the rest. Every field variable is
                            ' reassigned on each pass, so no value leaks from the previous item.
                            Try
                                Dim fieldNode As XmlNode = rssItems.Item(n).SelectSingleNode("link")
                                If fieldNode Is Nothing Then
                                    fieldNode = rssItems.Item(n).SelectSingleNode("alink")
                                End If
                                If fieldNode IsNot Nothing Then
                                    URLs = fieldNode.InnerText.ToString.Trim
                                Else
                                    URLs = ""
                                End If

                                fieldNode = rssItems.Item(n).SelectSingleNode("title")
                                If fieldNode IsNot Nothing Then
                                    Title = fieldNode.InnerText
                                Else
                                    Title = ""
                                End If
                                fieldNode = rssItems.Item(n).SelectSingleNode("pubDate")
                                If fieldNode IsNot Nothing Then
                                    PublishDate = fieldNode.InnerText
                                Else
                                    PublishDate = ""
                                End If
                                fieldNode = rssItems.Item(n).SelectSingleNode("description")
                                If fieldNode IsNot Nothing Then
                                    Details = fieldNode.InnerText
                                Else
                                    Details = ""
                                End If

                                ' Unprefixed XPath names like "title" match only elements with no
                                ' namespace. Atom entries are normally in a namespace, so both
                                ' lookups come back empty and children are matched by LocalName
                                ' instead.
                                If Title = "" AndAlso URLs = "" Then
                                    If rssItems.Item(n).HasChildNodes = True Then
                                        For o As Integer = 0 To rssItems.Item(n).ChildNodes.Count() - 1
                                            Try
                                                If rssItems.Item(n).ChildNodes.Item(o).LocalName = "title" Then
                                                    Title = rssItems.Item(n).ChildNodes.Item(o).InnerText
                                                ElseIf rssItems.Item(n).ChildNodes.Item(o).LocalName = "link" Then
                                                    ' Only an Atom link whose type attribute is
                                                    ' "text/html" supplies the URL. If the type or href
                                                    ' attribute is missing, GetNamedItem returns
                                                    ' Nothing, the .Value access throws, and that child
                                                    ' is skipped.
                                                    If rssItems.Item(n).ChildNodes.Item(o).Attributes.GetNamedItem("type").Value = "text/html" Then
                                                        URLs = rssItems.Item(n).ChildNodes.Item(o).Attributes.GetNamedItem("href").Value
                                                    End If
                                                ElseIf rssItems.Item(n).ChildNodes.Item(o).LocalName = "updated" Then
                                                    PublishDate = rssItems.Item(n).ChildNodes.Item(o).InnerText
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    End If
                                End If
                                ' RSS pubDate and Atom updated text both go through
                                ' ChangeDateFormat. Unparseable text comes back in its partly
                                ' rewritten form rather than failing the row.
                                PublishDate = ChangeDateFormat(PublishDate)
                                RaiseEvent AddItemRSSToListView(PublishDate, Title, URLs)
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If

                CurrentNode = Node
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites a feed date into the FormatDateTime pattern. It strips a day-name prefix, removes a
    ''' recognised zone abbreviation and adds a fixed hour count per abbreviation, or else applies a
    ''' numeric offset and then adds 7 hours. Any parse failure returns the intermediate string. A
    ''' date with no zone word, no "T" and no "-" or "+" returns an empty string.
    ''' </summary>
    Public Function ChangeDateFormat(ByVal strDate As String) As String
        Dim strReturn As String = ""
        ' Split keeps only the text between the first and second comma. For "Fri, 15 Jul ..." this
        ' leaves " 15 Jul ...", which drops the weekday name before the letter tests below.
        If strDate.Contains(",") Then
            strDate = strDate.Split(",")(1)
        End If
        Try
            '        15 Jul 2011 23:57:12 EST
            If strDate.ToUpper.Contains("EST") OrElse strDate.ToUpper.Contains("CDT") Then
                strDate = strDate.Replace("EST", "")
                strDate = strDate.Replace("CDT", "")
                strReturn = CDate(strDate).AddHours(12).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("GMT") Then
                strDate = strDate.Replace("GMT", "")
                strReturn = CDate(strDate).AddHours(7).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("EDT") OrElse strDate.ToUpper.Contains("ATL") Then
                strDate = strDate.Replace("EDT", "")
                strDate = strDate.Replace("ATL", "")
                strReturn = CDate(strDate).AddHours(11).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("CST") OrElse strDate.ToUpper.Contains("MDT") Then
                strDate = strDate.Replace("CST", "")
                strDate = strDate.Replace("MDT", "")
                strReturn = CDate(strDate).AddHours(13).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("MST") OrElse strDate.ToUpper.Contains("PDT") Then
                strDate = strDate.Replace("MST", "")
                strDate = strDate.Replace("PDT", "")
                strReturn = CDate(strDate).AddHours(14).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("PST") Then
                strDate = strDate.Replace("PST", "")
                strReturn = CDate(strDate).AddHours(15).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("ALA") Then
                strDate = strDate.Replace("ALA", "")
                strReturn = CDate(strDate).AddHours(16).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("HAW") Then
                strDate = strDate.Replace("HAW", "")
                strReturn = CDate(strDate).AddHours(17).ToString(FormatDateTime)
            ElseIf strDate.ToUpper.Contains("T") Then
                strDate = strDate.Replace("T", " ")
                If InStr(strDate, "-", CompareMethod.Text) > 0 Then
                    Dim strSplit As String() = strDate.Split("-")
                    strDate = ""
                    For n As Integer = 0 To strSplit.Length - 2
                        strDate &= strSplit(n) & "-"
                    Next
                    strDate = strDate.Substring(0, strDate.Length - 1).Trim
                    Dim strMinSplit As String = strSplit(strSplit.Length - 1)
                    Dim StrMin As String = ""
                    If InStr(strMinSplit, ":") > 0 Then
                        Dim tmp As String() = strMinSplit.Trim().Split(":")
                        ' StrMin is a String, so the computed minutes are stored as text and
                        ' converted back to a number when passed to AddMinutes.
                        StrMin = CDbl(tmp(0)) * 60 + CDbl(tmp(1))
                    Else
                        ' Offsets without a colon, such as "0530", take the last two characters as
                        ' minutes ("30"). Replace then removes every occurrence of those two
                        ' characters, leaving "05", which gives 5*60+30 = 330 minutes.
                        Dim tmp_type As String = Right(strMinSplit, 2)
                        Dim mins As String = strMinSplit.Replace(tmp_type, "")
                        StrMin = CDbl(mins) * 60 + CDbl(tmp_type)
                    End If
                    strReturn = CDate(strDate).AddMinutes(StrMin).AddHours(7).ToString(FormatDateTime)
                ElseIf InStr(strDate, "+", CompareMethod.Text) > 0 Then
                    Dim strSplit As String() = strDate.Split("+")
                    strDate = ""
                    ' Splitting on "+" and rejoining with "-" turns the separators back into
                    ' dashes. This matters only if the text held more than one "+".
                    For n As Integer = 0 To strSplit.Length - 2
                        strDate &= strSplit(n) & "-"
                    Next
                    strDate = strDate.Substring(0, strDate.Length - 1).Trim

                    Dim strMinSplit As String = strSplit(strSplit.Length - 1)
                    Dim StrMin As String = ""
                    If InStr(strMinSplit, ":", CompareMethod.Text) > 0 Then
                        Dim tmp As String() = strMinSplit.Trim().Split(":")
                        StrMin = CDbl(tmp(0)) * 60 + CDbl(tmp(1))
                    Else
                        Dim tmp_type As String = Right(strMinSplit, 2)
                        Dim mins As String = strMinSplit.Replace(tmp_type, "")
                        StrMin = CDbl(mins) * 60 + CDbl(tmp_type)
                    End If
                    strReturn = CDate(strDate).AddMinutes(-CDbl(StrMin)).AddHours(7).ToString(FormatDateTime)
                End If
            Else
                ' Same numeric-offset parsing for dates that contain no letter T, such as
                ' "YYYY-MM-DD 10:00:00 -0500".
                If InStr(strDate, "-", CompareMethod.Text) > 0 Then
                    Dim strSplit As String() = strDate.Split("-")
                    strDate = ""
                    For n As Integer = 0 To strSplit.Length - 2
                        strDate &= strSplit(n) & "-"
                    Next
                    strDate = strDate.Substring(0, strDate.Length - 1).Trim

                    Dim strMinSplit As String = strSplit(strSplit.Length - 1)
                    Dim StrMin As String = ""
                    If InStr(strMinSplit, ":") > 0 Then
                        Dim tmp As String() = strMinSplit.Trim().Split(":")
                        StrMin = CDbl(tmp(0)) * 60 + CDbl(tmp(1))
                    Else
                        Dim tmp_type As String = Right(strMinSplit, 2)
                        Dim mins As String = strMinSplit.Replace(tmp_type, "")
                        ' An offset like "0000" loses every "00" in the Replace, leaving an empty
                        ' string. Here the empty hour part is treated as 0, so the offset is 0
                        ' minutes.
                        If mins = "" Then
                            mins = 0
                        End If
                        StrMin = CDbl(mins) * 60 + CDbl(tmp_type)
                    End If
                    strReturn = CDate(strDate).AddMinutes(StrMin).AddHours(7).ToString(FormatDateTime)
                ElseIf InStr(strDate, "+", CompareMethod.Text) > 0 Then
                    Dim strSplit As String() = strDate.Split("+")
                    strDate = ""
                    For n As Integer = 0 To strSplit.Length - 2
                        strDate &= strSplit(n) & "-"
                    Next
                    strDate = strDate.Substring(0, strDate.Length - 1).Trim

                    Dim strMinSplit As String = strSplit(strSplit.Length - 1)
                    Dim StrMin As String = ""
                    If InStr(strMinSplit, ":") > 0 Then
                        Dim tmp As String() = strMinSplit.Trim().Split(":")
                        StrMin = CDbl(tmp(0)) * 60 + CDbl(tmp(1))
                    Else
                        Dim tmp_type As String = Right(strMinSplit, 2)
                        Dim mins As String = strMinSplit.Replace(tmp_type, "")
                        If mins = "" Then
                            mins = 0
                        End If
                        StrMin = CDbl(mins) * 60 + CDbl(tmp_type)
                    End If
                    strReturn = CDate(strDate).AddMinutes(-CDbl(StrMin)).AddHours(7).ToString(FormatDateTime)
                End If
            End If
        Catch ex As Exception
            strReturn = strDate
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Raised once per parsed item on the UI thread. The host builds the actual list row from the
    ''' converted date, the title and the link.
    ''' </summary>
    Public Event AddItemRSSToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String)

#Region "click treeview event"
    ''' <summary>
    ''' Resets the colours of every feed node except the clicked one. A left click on a feed with a
    ''' cache entry highlights it and shows its items. A left click on anything else, including a
    ''' group node or a feed not yet fetched, clears the list.
    ''' </summary>
    Private Sub TreeViewRSS_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewRSS.NodeMouseClick
        Try
            Dim parentNode As TreeNode
            For Each parentNode In TreeViewRSS.Nodes
                Dim currentNode As TreeNode
                For Each currentNode In parentNode.Nodes
                    If currentNode IsNot e.Node Then
                        currentNode.BackColor = Color.White
                        currentNode.ForeColor = Color.Black
                    End If
                Next
            Next

            If e.Button = Windows.Forms.MouseButtons.Left Then
                If e.Node.Tag IsNot Nothing AndAlso DetailRSS.ContainsKey(CStr(e.Node.Tag)) Then
                    e.Node.BackColor = ColorTranslator.FromHtml("#316AC5")
                    e.Node.ForeColor = Color.White
                    Dim strXML As XmlNodeList = DetailRSS(CStr(e.Node.Tag))
                    SetValueToListView(strXML, e.Node)
                Else
                    SetValueToListView(Nothing, e.Node)
                End If
            Else
                ' A non-left click records the clicked node in the context menu's Tag, so menu
                ' handlers know which feed they act on. Group nodes get no ContextMenuStrip from
                ' AddNode.
                e.Node.ContextMenuStrip.Tag = e.Node
            End If

        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Can be called from worker threads, so it marshals the actual Refresh call to the UI thread
    ''' when needed.
    ''' </summary>
    Private Sub TreeViewRssRefresh()
        Try
            If wcNews.InvokeRequired = True Then
                wcNews.Invoke(New TreeViewRssRefreshHandler(AddressOf TreeViewRssRefreshProcess))
            Else
                TreeViewRssRefreshProcess()
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub
    Private Delegate Sub TreeViewRssRefreshHandler()
    Private Sub TreeViewRssRefreshProcess()
        Try
            TreeViewRSS.Refresh()
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Intentionally empty. Both fetch paths block on AsyncWaitHandle and call EndGetResponse
    ''' themselves, so the callback has no work to do.
    ''' </summary>
    Public Shared Sub ResponseCallback(ByVal ar As IAsyncResult)
    End Sub

    ''' <summary>
    ''' Single output channel for log text and for the error strings built by every Catch block in
    ''' the class.
    ''' </summary>
    Public Event SendLoging(ByVal strLoging As String)

#End Region

#Region "Get Rss Feed In BGWorker"
    ''' <summary>
    ''' Refresh fetch for one feed node, passed as e.Argument. rss_url is the trimmed, lower-cased
    ''' Tag used as the key in the problem dictionary, while the request itself uses the Tag's
    ''' original case.
    ''' </summary>
    Private Sub BGWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim rss_url As String = ""
            Dim node As TreeNode = DirectCast(e.Argument, TreeNode)
            Dim state As New RequestState
            rss_url = node.Tag.ToString.Trim.ToLower()
            RaiseEvent SendLoging("Get " & rss_url)
            state.request = DirectCast(System.Net.WebRequest.Create(node.Tag.ToString.Trim), HttpWebRequest)
            state.request.Timeout = 10000
            If oProxy IsNot Nothing Then
                state.request.Proxy = oProxy
            End If
            Dim rss_items As XmlNodeList = Nothing
            Dim stm As Stream = Nothing
            Try
                Dim ar As IAsyncResult = state.request.BeginGetResponse(New AsyncCallback(AddressOf ResponseCallback), state)
                If ar.AsyncWaitHandle.WaitOne(state.request.Timeout) = False Then
                    state.request.Abort()
                End If
                state.response = DirectCast(state.request.EndGetResponse(ar), HttpWebResponse)
                stm = state.response.GetResponseStream()
                Dim xmlDoc As New XmlDocument
                xmlDoc.Load(stm)
                rss_items = xmlDoc.SelectNodes("rss/channel/item")
                If rss_items.Count = 0 Then
                    rss_items = xmlDoc.GetElementsByTagName("entry")
                End If
                state.response.Close()
                state = Nothing
            Catch ex As Exception
                ' A failed fetch logs the error and records the URL in the host's problem
                ' dictionary. oTimerRSS_Elapsed uses that record to hold back later fetches of the
                ' feed.
                SendError("Refresh " & node.Tag.ToString.Trim & ", " & ex.Message & ", " & GetErrorLineNumber(ex))
                If wcNews.dictRssFeedProblems.ContainsKey(rss_url) = False Then
                    Dim oItem As New RssFeedProblemItem With {
                        .msg = ex.Message,
                        .url = rss_url
                    }
                    wcNews.dictRssFeedProblems.Add(oItem.url, oItem)
                Else
                    Dim olditem As RssFeedProblemItem = wcNews.dictRssFeedProblems(rss_url)
                    With olditem
                        ' For a feed already recorded, the failure count rises and not_request is
                        ' set to False. Because no is at least 1 after incrementing, that branch
                        ' always runs. The timer skips feeds whose not_request is False.
                        .no += 1
                        If .no >= 1 Then
                            .not_request = False
                        End If
                    End With
                End If
            Finally
                If state IsNot Nothing AndAlso state.response IsNot Nothing Then
                    state.response.Close()
                End If
            End Try

            If rss_items IsNot Nothing Then
                ' The cache is replaced only for URLs that BGWorker1_DoWork has already added. A
                ' refresh of a feed never fetched before does not create a cache entry.
                If DetailRSS.ContainsKey(CStr(node.Tag)) = True Then
                    DetailRSS(CStr(node.Tag)) = rss_items
                End If
                ' Raised on the worker thread, so a host handler that touches controls must
                ' marshal to the UI thread itself.
                RaiseEvent SetValueToListviewCallBack(rss_items)
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try
    End Sub

    Private Sub SendError(ByVal strError As String)
        RaiseEvent SendLoging(strError)
    End Sub

    Public Delegate Sub ErrorProcess(ByVal strError As String)

    ''' <summary>
    ''' Variant of SendError that runs the log event on the host's UI thread through a blocking
    ''' Invoke.
    ''' </summary>
    Private Sub SendErrorBackGround(ByVal strError As String)
        wcNews.Invoke(New ErrorProcess(AddressOf SendError), New Object() {strError})
    End Sub

    Public Event SetValueToListviewCallBack(ByVal rssItems As XmlNodeList)

    Public Event SetNumberNotReaded()

    ''' <summary>
    ''' Runs after each fetch worker finishes. It asks the host to recount unread items, but only
    ''' while the parent form is visible.
    ''' </summary>
    Private Sub BGWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If wcNews.ParentForm IsNot Nothing AndAlso wcNews.ParentForm.Visible = True Then
            RaiseEvent SetNumberNotReaded()
        End If
    End Sub

#End Region

    Private ran As New Random()

    ''' <summary>
    ''' Forces a refresh of one feed on that feed's worker. Both fetch handlers are removed before
    ''' BGWorker_DoWork is attached, so the reused worker runs only the refresh path. Nodes without
    ''' a Tag are ignored, and a busy worker causes the call to be skipped.
    ''' </summary>
    Public Sub UpdateRSS(ByVal n As TreeNode)
        Try
            If n.Tag IsNot Nothing Then
                SyncLock ListOfBackgroundWorker
                    If ListOfBackgroundWorker.ContainsKey(CStr(n.Tag)) Then
                        Dim bw As BackgroundWorker = ListOfBackgroundWorker(CStr(n.Tag))
                        RemoveHandler bw.DoWork, AddressOf BGWorker1_DoWork
                        RemoveHandler bw.DoWork, AddressOf BGWorker_DoWork
                        RemoveHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                        AddHandler bw.DoWork, AddressOf BGWorker_DoWork
                        AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                        If bw.IsBusy = False Then
                            bw.RunWorkerAsync(n)
                        End If
                    Else
                        Dim bw As New BackgroundWorker
                        ' On a freshly created worker this removal has no effect, because nothing
                        ' is attached yet.
                        RemoveHandler bw.DoWork, AddressOf BGWorker1_DoWork
                        AddHandler bw.DoWork, AddressOf BGWorker_DoWork
                        AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                        ListOfBackgroundWorker.Add(CStr(n.Tag), bw)
                        bw.RunWorkerAsync(n)
                    End If
                End SyncLock
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        End Try

    End Sub

    ''' <summary>
    ''' One BackgroundWorker per feed. ProcessRSSItem and UpdateRSS key it by the Tag text as-is,
    ''' while the timer keys it by the trimmed, lower-cased Tag. Every access is wrapped in SyncLock
    ''' on this dictionary.
    ''' </summary>
    Private ListOfBackgroundWorker As New Dictionary(Of String, BackgroundWorker)

    ''' <summary>
    ''' Every minute, while the parent form is visible, queues a refresh of each feed node under
    ''' each group. Feeds whose worker is still busy are skipped, and one failing node is logged
    ''' without stopping the loop.
    ''' </summary>
    Private Sub oTimerRSS_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles oTimerRSS.Elapsed
        Dim key As String = ""
        Dim oItem As RssFeedProblemItem = Nothing
        Dim diffResult As New TimeSpan
        Dim s_ts As String = ""
        Try
            If wcNews.ParentForm IsNot Nothing AndAlso wcNews.ParentForm.Visible = True Then

                RaiseEvent SendLoging("Start timer to get RSS Feeds...")
                For Each n As TreeNode In TreeViewRSS.Nodes
                    For Each m As TreeNode In n.Nodes
                        Try
                            key = m.Tag.ToString.Trim.ToLower()
                            If wcNews.dictRssFeedProblems.ContainsKey(key) = True Then
                                oItem = wcNews.dictRssFeedProblems(key)
                                ' The current time is formatted and parsed back with CDate, so it
                                ' is compared with the stored timestamp through the same
                                ' conversion. Once 30 minutes have passed, not_request turns True
                                ' and the feed is fetched again.
                                s_ts = Now.ToString("yyyy-MM-dd HH:mm:ss", oGlobalCulture)
                                diffResult = CDate(s_ts) - CDate(oItem.timestamp)
                                If diffResult.TotalMinutes >= 30 Then
                                    oItem.not_request = True
                                End If
                                ' A problem feed is skipped while not_request is False. In the
                                ' code shown, that lasts until 30 minutes after its recorded
                                ' timestamp.
                                If oItem.not_request = False Then
                                    RaiseEvent SendLoging("Not Get " & key)
                                    Continue For
                                End If
                            End If
                            SyncLock ListOfBackgroundWorker
                                If ListOfBackgroundWorker.ContainsKey(key) Then
                                    Dim bw As BackgroundWorker = ListOfBackgroundWorker(key)
                                    RemoveHandler bw.DoWork, AddressOf BGWorker1_DoWork
                                    RemoveHandler bw.DoWork, AddressOf BGWorker_DoWork
                                    RemoveHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                                    AddHandler bw.DoWork, AddressOf BGWorker_DoWork
                                    AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                                    If bw.IsBusy = False Then
                                        ' The node itself is passed, not the URL, because
                                        ' BGWorker_DoWork reads the Tag from the node and needs it
                                        ' for the problem record.
                                        bw.RunWorkerAsync(m)
                                    End If
                                Else
                                    Dim bw As New BackgroundWorker
                                    AddHandler bw.DoWork, AddressOf BGWorker_DoWork
                                    AddHandler bw.RunWorkerCompleted, AddressOf BGWorker_RunWorkerCompleted
                                    ListOfBackgroundWorker.Add(key, bw)
                                    If bw.IsBusy = False Then
                                        bw.RunWorkerAsync(m)
                                    End If
                                End If
                            End SyncLock

                        Catch ex As Exception
                            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                                    " : " & ex.Message & _
                                                    ", " & GetErrorLineNumber(ex))
                        End Try
                    Next
                Next
                RaiseEvent SendLoging("Refresh data RSS Feeds is successfully...")
            End If
        Catch ex As Exception
            RaiseEvent SendLoging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & _
                                    ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString & _
                                    " : " & ex.Message & _
                                    ", " & GetErrorLineNumber(ex))
        Finally
            ' Runs after every tick, even when the form was hidden and nothing was fetched.
            Call ReleaseMemory()
        End Try
    End Sub
End Class
