' Manages the RSS feed tree and the extra news tabs of the wcNews control. Context menus, the
' settings form's events and the default-feed dialog add or remove feed nodes in TreeViewRSS and
' keep oRSS.DetailRSS, keyed by the same node names, in step, then recount unread items. Feed
' items raised by oRSS go through Me.Invoke onto the control's thread and are drawn only if they
' still belong to the selected node. On each switch to a news tab, ResetTabNews first loads that
' tab's query settings into oTopicNews, then SetToolOption moves the shared toolbar into the tab
' and builds or refreshes its list. Per-tab paging, date text and query settings live in
' dictPageInfo, keyed by TabPage, which SaveDateTimePage fills on demand.
Imports efinTools.Utillities.WebBrowser
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml
Imports TorneRel.Libraries.WebService

Partial Public Class wcNews
    Inherits UserControl

    ''' <summary>
    ''' Menu for a single feed node. It acts on the TreeNode in ContextMenuStrip1.Tag, which this
    ''' handler never sets, and ignores the click when the Tag is absent or not a TreeNode. Item
    ''' names are upper-cased on both sides, so the case of the designer name does not matter.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Try
            Dim strName As String = e.ClickedItem.Name.ToUpper()

            If strName = "UPDATERSS".ToUpper() Then
                If ContextMenuStrip1.Tag IsNot Nothing AndAlso ContextMenuStrip1.Tag.GetType() Is GetType(TreeNode) Then
                    Dim oNodeSelect As TreeNode = DirectCast(ContextMenuStrip1.Tag, TreeNode)
                    ' Refreshes only the clicked feed; the group menu below calls the same method
                    ' once per child.
                    oRSS.UpdateRSS(oNodeSelect)
                End If
                Exit Sub
            ElseIf strName = "REMOVERSS".ToUpper() Then
                If ContextMenuStrip1.Tag IsNot Nothing AndAlso ContextMenuStrip1.Tag.GetType() Is GetType(TreeNode) Then
                    Dim oNodeSelect As TreeNode = DirectCast(ContextMenuStrip1.Tag, TreeNode)
                    If MsgBox(String.Format("Do you want to remove {0}?", oNodeSelect.Name), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm !") = MsgBoxResult.Yes Then
                        ' The feed is removed only when its parent is a top-level node found by
                        ' name. The unread count is recomputed only when an entry under the feed's
                        ' name was also removed from DetailRSS.
                        If TreeViewRSS.Nodes.ContainsKey(oNodeSelect.Parent.Name) Then
                            TreeViewRSS.Nodes(oNodeSelect.Parent.Name).Nodes.RemoveByKey(oNodeSelect.Name)
                            If oRSS.DetailRSS.ContainsKey(oNodeSelect.Name) Then
                                oRSS.DetailRSS.Remove(oNodeSelect.Name)
                                SetTextNumbetNotReaded()
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Every handler here reports errors through DetectErrorMsg with the declaring type and
            ' method signature instead of rethrowing, so a failing step only stops the rest of
            ' that handler.
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the group menu. Its Tag is the last top-level node clicked, as set by
    ''' TreeViewRSS_NodeMouseClick. Names are trimmed and upper-cased before comparing.
    ''' </summary>
    Private Sub ContextMenuStrip2_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuGroup.ItemClicked
        Try
            Dim strName As String = e.ClickedItem.Name.ToUpper().Trim()
            If strName = "UpdateAllRSS".ToUpper().Trim() Then
                If ContextMenuGroup.Tag IsNot Nothing AndAlso ContextMenuGroup.Tag.GetType() Is GetType(TreeNode) Then
                    Dim oNodeSelect As TreeNode = DirectCast(ContextMenuGroup.Tag, TreeNode)
                    ' One UpdateRSS call per child, in tree order; an empty group does nothing.
                    For Each item As TreeNode In oNodeSelect.Nodes
                        oRSS.UpdateRSS(item)
                    Next
                End If
                Exit Sub
            ElseIf strName = "RemoveRSSGroup".ToUpper().Trim() Then
                ' Unlike the update branch, the Tag is not type-checked here. A Nothing Tag makes
                ' oNodeSelect.Name throw, and the Catch reports it.
                Dim oNodeSelect As TreeNode = DirectCast(ContextMenuGroup.Tag, TreeNode)
                If MsgBox(String.Format("Do you want to remove Group {0}?", oNodeSelect.Name), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm !") = MsgBoxResult.Yes Then
                    If TreeViewRSS.Nodes.ContainsKey(oNodeSelect.Name) Then
                        Dim oNodeChil As TreeNode
                        ' Loops over a ToList copy because removing from oNodeSelect.Nodes while
                        ' enumerating it directly would invalidate the enumerator. Each child
                        ' leaves the tree and DetailRSS before the group node itself is removed.
                        For Each oNodeChil In oNodeSelect.Nodes.Cast(Of TreeNode)().ToList()
                            TreeViewRSS.Nodes(oNodeSelect.Name).Nodes.RemoveByKey(oNodeChil.Name)
                            If oRSS.DetailRSS.ContainsKey(oNodeChil.Name) Then
                                oRSS.DetailRSS.Remove(oNodeChil.Name)
                            End If
                        Next
                        TreeViewRSS.Nodes.RemoveByKey(oNodeSelect.Name)
                        ' The count is recomputed once after the whole group is gone, not once per
                        ' child.
                        SetTextNumbetNotReaded()
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Raised by frmSetting when a feed is added; ignored while oRSS is Nothing. Group, title and
    ''' url are passed to AddNode unchanged.
    ''' </summary>
    Private Sub frmSetting_AddNewRSS(ByVal group As String, ByVal title As String, ByVal url As String) Handles frmSetting.AddNewRSS
        Try
            If oRSS IsNot Nothing Then
                oRSS.AddNode(group, title, url)
                SetTextNumbetNotReaded()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same removal as the REMOVERSS menu branch, but by keys from frmSetting: title is both the
    ''' node key under the group and the DetailRSS key. Nothing happens when the group does not
    ''' exist.
    ''' </summary>
    Private Sub frmSetting_RemoveRSS(ByVal group As String, ByVal title As String) Handles frmSetting.RemoveRSS
        Try
            If TreeViewRSS.Nodes.ContainsKey(group) Then
                TreeViewRSS.Nodes(group).Nodes.RemoveByKey(title)
                If oRSS.DetailRSS.ContainsKey(title) Then
                    oRSS.DetailRSS.Remove(title)
                    SetTextNumbetNotReaded()
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the feed nodes under every group but keeps the group nodes themselves. DetailRSS is
    ''' cleared inside the loop, so with no group nodes at all it is left untouched. The count is
    ''' recomputed once at the end.
    ''' </summary>
    Private Sub frmSetting_RemoveAll() Handles frmSetting.RemoveAll
        Try
            Dim node As TreeNode
            For Each node In TreeViewRSS.Nodes
                node.Nodes.Clear()
                oRSS.DetailRSS.Clear()
            Next
            SetTextNumbetNotReaded()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread via oRSS_SetValueToListviewCallBack. Items are drawn only when the
    ''' selected node's Tag, used as a string key, maps in DetailRSS to this very XmlNodeList
    ''' instance (compared by reference with Is). Results for a feed the user has moved away from,
    ''' or for a list since replaced, are dropped.
    ''' </summary>
    Private Sub SetValueToListViewCallback(ByVal rssItems As XmlNodeList)
        Try
            If TreeViewRSS.SelectedNode IsNot Nothing AndAlso TreeViewRSS.SelectedNode.Tag IsNot Nothing AndAlso oRSS.DetailRSS.ContainsKey(CType(TreeViewRSS.SelectedNode.Tag, String)) AndAlso oRSS.DetailRSS(CType(TreeViewRSS.SelectedNode.Tag, String)) Is rssItems Then
                oRSS.SetValueToListView(rssItems, TreeViewRSS.SelectedNode)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub oRSS_SetValueToListviewCallBack(ByVal rssItems As XmlNodeList) Handles oRSS.SetValueToListviewCallBack
        ' Control.Invoke runs the delegate on the thread owning the control's handle and blocks
        ' the raising thread until it returns, so the list view is only touched from that thread.
        Me.Invoke(New SetValueToListProcess(AddressOf Me.SetValueToListViewCallback), New Object() {rssItems})
    End Sub

    Private Sub TreeViewRSS_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeViewRSS.NodeMouseClick
        ' Only top-level group nodes are recorded; clicking a feed node leaves
        ' ContextMenuGroup.Tag at the last group clicked.
        If e.Node.Parent Is Nothing Then
            ContextMenuGroup.Tag = e.Node
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when DEFAULT_RSS is empty. Otherwise it shows frmDefaultRSS modally with a
    ''' reference to this TreeViewRSS. It then applies unchecked boxes as removals and afterwards
    ''' adds every selection reported in ResultGetSelectRSS.
    ''' </summary>
    Private Sub DefaultRSS_Click(sender As Object, e As EventArgs) Handles DefaultRSS.Click
        Try
            If Not DEFAULT_RSS = "" Then
                Dim strResult As String = ""
                Dim frm As frmDefaultRSS = New frmDefaultRSS(DEFAULT_RSS)
                frm.TreeViewMain = TreeViewRSS
                frm.ShowDialog()
                strResult = frm.ResultGetSelectRSS

                For Each nodeColumnist As TreeNode In frm.TreeViewRSS.Nodes
                    For Each nodeChild As TreeNode In nodeColumnist.Nodes
                        ' The group check is tested inside the child loop, so an unchecked group
                        ' with no children in the dialog is never removed here.
                        If Not nodeColumnist.Checked Then
                            If TreeViewRSS.Nodes.ContainsKey(nodeColumnist.Name) Then
                                TreeViewRSS.Nodes.RemoveByKey(nodeColumnist.Name)
                            End If
                        End If
                        ' For each main-tree group holding a node with this child's key,
                        ' frmSettingGroup_RemoveGroup is called with the child's name.
                        If Not nodeChild.Checked Then
                            For Each nodeMyRSS As TreeNode In TreeViewRSS.Nodes
                                If nodeMyRSS.Nodes.ContainsKey(nodeChild.Name) Then
                                    frmSettingGroup_RemoveGroup(nodeChild.Name)
                                End If
                            Next
                        End If
                    Next
                Next

                If Not strResult = "" Then
                    ' The result holds entries separated by "|", each "group,title;url". Example:
                    ' "G1,T1;u1|G2,T2;u2" gives AddGroup("G1") then AddNode("G1","T1","u1"), then
                    ' the same for G2. Titles or urls containing ",", ";" or "|" split apart. An
                    ' entry missing a part throws IndexOutOfRangeException, which skips the
                    ' remaining entries.
                    Dim arrSelectRSS As String() = strResult.Split("|"c)
                    For i As Integer = 0 To arrSelectRSS.Length - 1
                        Dim itemArr As String = arrSelectRSS(i)
                        Dim arrItem As String() = itemArr.Split(","c)
                        AddGroup(arrItem(0))
                        oRSS.AddNode(arrItem(0), arrItem(1).Split(";"c)(0), arrItem(1).Split(";"c)(1))
                    Next
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the extra news tabs from strNewTab and TabSectorHighlight. Nothing is built when both
    ''' are blank or "N"; if only one is set, only its entries are used.
    ''' </summary>
    Private Sub SetNewsTabs()
        Try
            If strNewTab.Trim = "" OrElse strNewTab.Trim.ToUpper = "N" Then
                If TabSectorHighlight.Trim = "" OrElse TabSectorHighlight.Trim.ToUpper = "N" Then
                    Exit Sub
                End If
            End If

            ' i is both the insertion index in TabControl1 and the suffix of each list view's
            ' name. Starting at 1 keeps index 0 for the existing first tab. As a Byte,
            ' incrementing past 255 throws OverflowException into the Catch.
            Dim i As Byte = 1
            Dim strArrSetting As String = strNewTab
            ' "N" means no tabs, so it becomes empty. The joined string then starts with "|",
            ' whose empty first entry the loop skips. Example: "N" plus highlight "6700;A" gives
            ' "|6700;A", split into "" and "6700;A".
            If (strArrSetting = "N") Then strArrSetting = ""
            Dim strTabHighlight As String = TabSectorHighlight
            If Not strTabHighlight = "" Then strArrSetting = strArrSetting + "|" + strTabHighlight
            Dim arrTabSetting As String() = strArrSetting.Split("|"c)

            If oListOfNewsTabs Is Nothing Then
                oListOfNewsTabs = New List(Of clsNewsTab)
            End If

            oListOfNewsTabs.Clear()

            TabControl1.ImageList = ImageList1
            Dim items As String
            For Each items In arrTabSetting
                If Not items = "" Then
                    ' Each entry is "id;subject". An entry without ";" makes arrItems(1) throw,
                    ' which ends the whole build through the Catch and leaves the tabs already
                    ' inserted in place.
                    Dim arrItems As String() = items.Split(";"c)
                    Dim strSubject As String = arrItems(1).Trim()
                    Dim intID As String = arrItems(0)
                    Dim strName As String = ""
                    Dim oTabPage As TabPage = New TabPage()
                    Dim oNewsTabs As clsNewsTab = New clsNewsTab()
                    oTabPage.ToolTipText = strSubject
                    ' Only these four ids get an icon from ImageList1; any other id keeps the
                    ' TabPage default of no image.
                    If intID = "7300" Then
                        oTabPage.ImageIndex = 8
                    ElseIf intID = "6700" Then
                        oTabPage.ImageIndex = 3
                    ElseIf intID = "6800" Then
                        oTabPage.ImageIndex = 4
                    ElseIf intID = "6900" Then
                        oTabPage.ImageIndex = 6
                    End If

                    ' The name embeds the id. ResetTabNews looks up dictTempTabPages by tab name,
                    ' so saved settings attach to the id.
                    oTabPage.Name = "tp'_'" + intID
                    oNewsTabs.TabText = strSubject
                    oTabPage.Text = strSubject
                    TabControl1.TabPages.Insert(i, oTabPage)

                    ' Each tab gets its own list view styled like the main news list. Its position
                    ' and size are set again below from GroupBox_option and the control's height.
                    Dim oListView As ListView = New ListView()
                    Dim oColumnHeaderImage As ColumnHeader = New ColumnHeader()
                    Dim oColumnHeaderDetail As ColumnHeader = New ColumnHeader()
                    oListView.AutoArrange = False
                    oListView.BorderStyle = BorderStyle.None
                    oListView.BackColor = Color.Black
                    oListView.Columns.AddRange(New ColumnHeader() {oColumnHeaderImage, oColumnHeaderDetail})
                    oListView.Cursor = Cursors.Hand
                    oListView.Dock = DockStyle.Fill
                    oListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
                    oListView.ForeColor = System.Drawing.Color.Yellow
                    oListView.FullRowSelect = True
                    oListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
                    oListView.LabelWrap = False
                    oListView.Location = New System.Drawing.Point(0, 36)
                    oListView.Margin = New System.Windows.Forms.Padding(0)
                    oListView.MultiSelect = False
                    oListView.Name = "ListView_news" & i
                    oListView.ShowGroups = False
                    oListView.Size = New System.Drawing.Size(1018, 566)
                    oListView.SmallImageList = ImageList1
                    oListView.TabIndex = 3
                    oListView.UseCompatibleStateImageBehavior = False
                    oListView.View = View.Details

                    ' Me.oListView is a field, distinct from the local variable of the same name.
                    ' Its helper receives the new list view with an "Image" column 20 wide and a
                    ' "Detail" column 50 narrower than ListView_news.
                    Me.oListView.ListViewMakeColumnHeaders(oListView, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, Me.ListView_news.Width - 50)

                    ' Placed under the GroupBox_option strip and sized to fill the rest of the
                    ' control's height.
                    oListView.Top = Me.GroupBox_option.Height
                    oListView.Height = Me.Height - Me.GroupBox_option.Height
                    ' Reuses the main ListView_news handlers, so mouse, key and resize behave as
                    ' on the main list; a click goes to GroupBox_option_Click.
                    AddHandler oListView.Click, AddressOf Me.GroupBox_option_Click
                    AddHandler oListView.DoubleClick, AddressOf Me.ListView_news_DoubleClick
                    AddHandler oListView.KeyDown, AddressOf Me.ListView_news_KeyDown
                    AddHandler oListView.KeyPress, AddressOf Me.ListView_news_KeyPress
                    AddHandler oListView.MouseDown, AddressOf Me.ListView_news_MouseDown
                    AddHandler oListView.MouseUp, AddressOf Me.ListView_news_MouseUp
                    AddHandler oListView.Resize, AddressOf Me.ListView_news_Resize
                    oTabPage.Controls.Add(oListView)

                    ' Create False defers filling the list: SetToolOption calls CreateListView the
                    ' first time this tab is shown, then sets Create to True.
                    oNewsTabs.Create = False
                    oNewsTabs.ID = intID
                    oNewsTabs.Index = i
                    oNewsTabs.TabPage = oTabPage
                    oNewsTabs.ListView = oListView
                    If Not oListOfNewsTabs Is Nothing Then oListOfNewsTabs.Add(oNewsTabs)

                    i += 1
                End If

            Next

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try


    End Sub

    ''' <summary>
    ''' Restores the tab's page position, moves the shared PanelTop into the tab, then either builds
    ''' the tab's list on its first visit or refreshes it.
    ''' </summary>
    Private Sub SetToolOption(ByVal oTab As TabPage)
        Try
            ' A tab with no dictPageInfo entry defaults to page 1 of 1. The values are held as
            ' strings and converted with CInt.
            Dim pageId As String = 1
            Dim pageTotal As String = 1
            If dictPageInfo IsNot Nothing AndAlso TabControl1 IsNot Nothing AndAlso TabControl1.SelectedTab IsNot Nothing AndAlso dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                pageId = dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx
                pageTotal = dictPageInfo.Item(TabControl1.SelectedTab).TotalPage
            End If
            CurrentPage = CInt(pageId)
            TotalPage = CInt(pageTotal)
            oTopicNews.Setpage(CurrentPage)
            ' Adding PanelTop to another tab's Controls removes it from its previous parent, so
            ' one toolbar instance follows whichever tab is shown.
            oTab.Controls.Add(PanelTop)

            Dim bSwitchTab As Boolean = False
            If Not oListOfNewsTabs Is Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                ' Both tab lists are searched the same way. A page found in either is a built tab,
                ' which disables Button_language.
                For Each tabs As clsNewsTab In oListOfNewsTabs
                    If oTab Is tabs.TabPage Then
                        bSwitchTab = True
                        bNewTabActive = bSwitchTab
                        PageActive = tabs
                        Button_language.Enabled = False
                        If Not tabs.Create Then
                            tabs.Create = True
                            CreateListView(tabs)
                        Else
                            ' CheckDateTime returns False on every path, so the caption is always
                            ' reset from the tab's stored TextDateTime. The lookup finds an entry
                            ' because CheckDateTime creates one when it is missing.
                            If Not CheckDateTime() Then
                                GroupBox_option.Text = dictPageInfo.Item(oTab).TextDateTime
                            End If
                            CheckSearch()
                            tabs.ListView.Refresh()
                            tabs.ListView.Focus()
                        End If
                    End If
                Next
            End If

            If Not oListOfNewsPRPremiumTabs Is Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                For Each tabs As clsNewsTab In oListOfNewsPRPremiumTabs
                    If oTab Is tabs.TabPage Then
                        bSwitchTab = True
                        bNewTabActive = bSwitchTab
                        PageActive = tabs
                        Button_language.Enabled = False
                        If Not tabs.Create Then
                            tabs.Create = True
                            CreateListView(tabs)
                        Else
                            If Not CheckDateTime() Then
                                GroupBox_option.Text = dictPageInfo.Item(oTab).TextDateTime
                            End If
                            CheckSearch()
                            tabs.ListView.Refresh()
                            tabs.ListView.Focus()
                        End If
                    End If
                Next
            End If

            ' Set again after both loops, so bNewTabActive ends False when oTab is in neither
            ' list.
            bNewTabActive = bSwitchTab
            ' Only the first tab, which shows ListView_news, re-enables Button_language. Other
            ' unmatched tabs get no refresh here, only CheckPageBotton.
            If bSwitchTab = False AndAlso TabControl1.SelectedIndex = 0 Then
                Button_language.Enabled = True
                If Not CheckDateTime() Then
                    GroupBox_option.Text = dictPageInfo.Item(oTab).TextDateTime
                End If
                CheckSearch()
                ListView_news.Refresh()
                ListView_news.Focus()
            End If

            CheckPageBotton()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try


    End Sub

    ''' <summary>
    ''' Chooses the selected tab's query settings in priority order: its dictPageInfo entry, else a
    ''' dictTempTabPages entry keyed by tab name. Otherwise it uses defaults: WhereDate 1, the last
    ''' 3 of type "M", today in yyyy-MM-dd as both start and end, and with_multimedia.
    ''' </summary>
    Private Sub ResetTabNews()
        Try
            Dim strPrevnum As String = 3
            Dim strPrevtype As String = "M"
            Dim nWhereDate As String = 1
            Dim strEndDate As String
            Dim strStartDate As String
            Dim nMultiMedia As Multimedia
            If dictPageInfo Is Nothing OrElse Not dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                If Not dictTempTabPages.ContainsKey(TabControl1.SelectedTab.Name) Then
                    nWhereDate = 1
                    strPrevtype = "M"
                    strPrevnum = 3
                    strEndDate = Now.ToString("yyyy-MM-dd")
                    strStartDate = Now.ToString("yyyy-MM-dd")
                    nMultiMedia = Multimedia.with_multimedia
                Else
                    Dim obj As clsTabPageData = dictTempTabPages.Item(TabControl1.SelectedTab.Name)
                    nWhereDate = obj.WhereDate
                    strPrevtype = obj.PrevDateType
                    strPrevnum = obj.Prevnum
                    strEndDate = obj.EndDate
                    strStartDate = obj.StartDate
                    nMultiMedia = obj.MultimediaType
                    obj = Nothing
                End If
            Else
                Dim obj As clsTabPageData = dictPageInfo.Item(TabControl1.SelectedTab)
                nWhereDate = obj.WhereDate
                strPrevtype = obj.PrevDateType
                strPrevnum = obj.Prevnum
                strEndDate = obj.EndDate
                strStartDate = obj.StartDate
                nMultiMedia = obj.MultimediaType
                obj = Nothing
            End If

            WhereDate = CInt(nWhereDate)
            PrevNum = CInt(strPrevnum)
            PrevTypeDate = strPrevtype
            StartDate = strStartDate
            EndDate = strEndDate
            MultimediaType = nMultiMedia

            ' Copy the settings into oTopicNews so its next query uses this tab's settings. Any
            ' exception above skips this step and is reported, so the previous settings stay.
            oTopicNews.obj.intWheredate = CInt(WhereDate)
            oTopicNews.obj.strPrevnum = CStr(PrevNum)
            oTopicNews.obj.strPrevtype = PrevTypeDate
            oTopicNews.obj.intMultimedia = CInt(MultimediaType)
            oTopicNews.obj.strEnddate = EndDate
            oTopicNews.obj.strStartdate = StartDate
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try


    End Sub

    ''' <summary>
    ''' Returns the stored settings for the tab's page, or Nothing when none exist. Any exception,
    ''' such as dictPageInfo being Nothing, is swallowed and also gives Nothing.
    ''' </summary>
    Private Function GetObjectTab(ByVal tp As clsNewsTab) As clsTabPageData
        Dim result As clsTabPageData = Nothing
        Try
            If dictPageInfo.ContainsKey(tp.TabPage) Then
                result = dictPageInfo.Item(tp.TabPage)
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Serialises every dictPageInfo entry as
    ''' "name#WhereDate;Prevnum;PrevDateType;StartDate;EndDate;MultimediaType", in the dictionary's
    ''' enumeration order. With no entries it returns an empty string; any exception is swallowed
    ''' and the text built so far is returned.
    ''' </summary>
    Public Function GetNewsAllParam() As String
        Dim result As String = ""
        Try
            Dim tab As TabPage
            For Each tab In dictPageInfo.Keys
                Dim obj As clsTabPageData = dictPageInfo.Item(tab)
                result = result & tab.Name & "#" & obj.WhereDate & ";" & obj.Prevnum & ";" & obj.PrevDateType & ";" & obj.StartDate & ";" & obj.EndDate & ";" & obj.MultimediaType & "|"
                obj = Nothing
            Next
            ' Drops the trailing "|" left after the last entry.
            If Not result = "" Then result = result.Substring(0, result.Length - 1)
        Catch ex As Exception
        End Try
        Return result
    End Function

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Dim tab As TabPage = TabControl1.SelectedTab
            ' The RSS, columnist and tpBCSNews pages are skipped. ResetTabNews must run before
            ' SetToolOption so oTopicNews already holds the new tab's query settings when its list
            ' is created or refreshed.
            If Not tab Is RSSFeeds AndAlso Not tab Is tpColumnist AndAlso Not tab Is tpBCSNews Then
                bChangedTab = True
                ResetTabNews()
                SetToolOption(tab)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records oTopicNews's current date text for the selected tab, creating dictPageInfo and the
    ''' tab's entry on first use. An existing entry only has DateTime replaced and keeps its paging
    ''' and query settings; the object built below is then unused.
    ''' </summary>
    Public Sub SaveDateTimePage()
        Try
            If dictPageInfo Is Nothing Then dictPageInfo = New Dictionary(Of TabPage, clsTabPageData)
            Dim obj As clsTabPageData = New clsTabPageData()
            Dim textDT As String = oTopicNews.GetTextDateTme()
            obj.DateTime = textDT
            If Not dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                dictPageInfo.Add(TabControl1.SelectedTab, obj)
            Else
                dictPageInfo.Item(TabControl1.SelectedTab).DateTime = textDT
            End If
            DateTimeNow = textDT
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the selected tab has a dictPageInfo entry, saving the current date text if it is
    ''' missing, then shows the entry's DateTime in Label_date. bHaveDateTime is never set, so the
    ''' result is False.
    ''' </summary>
    Private Function CheckDateTime() As Boolean
        Dim bHaveDateTime As Boolean = False
        Try
            If dictPageInfo Is Nothing OrElse Not dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                SaveDateTimePage()
            End If
            Dim textDT As String = dictPageInfo.Item(TabControl1.SelectedTab).DateTime
            Label_date.Text = textDT
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return bHaveDateTime
    End Function

End Class
