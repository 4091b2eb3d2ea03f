Imports System.Xml
Imports EncryptCharacter
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        Try
            If e.TabPage Is RSSFeeds Then
                If CanUseRSS Then
                    TimerAgreeMent = New Timer
                    TimerAgreeMent.Interval = 500
                    TimerAgreeMent.Start()
                Else
                    Exit Sub
                End If

            ElseIf e.TabPage Is tpColumnist Then
                If CanUseeFinColumnist = True AndAlso oNewsColumnist Is Nothing Then
                Else
                    If oNewsColumnist.Count > 0 Then
                        GoTo LoadedColumnist
                    End If
                End If
                GetWebServiceColumnist()
            LoadedColumnist:
                If CanUseeFinColumnist = True AndAlso oNewsColumnist IsNot Nothing AndAlso oNewsColumnist.Count > 0 Then
                    Exit Sub
                End If
            ElseIf e.TabPage Is tpPRPremiumNews AndAlso bSupportPRPremiumNews Then
                If oListOfNewsPRPremiumTabs IsNot Nothing AndAlso oListOfNewsPRPremiumTabs.Count > 0 Then
                    For Each oTabIterator As clsNewsTab In oListOfNewsPRPremiumTabs
                        If TabControl1.SelectedTab Is oTabIterator.TabPage Then
                            oTabIterator.NewsNumber = 0
                            SetControlText(oTabIterator.TabPage, oTabIterator.TabText)
                        End If
                    Next
                    Exit Sub
                End If


            ElseIf e.TabPage Is tpBCSNews Then
                InitialBCS()
            Else
                If e.TabPageIndex = 0 Then
                    NotYetReadEFT = 0
                    TabPageNews.Text = "ALL News"
                Else
                    If TabControl1.TabPages Is RSSFeeds Then
                        Exit Sub
                    End If
                    If oListOfNewsTabs IsNot Nothing AndAlso oListOfNewsTabs.Count > 0 Then
                        For Each oTabIterator As clsNewsTab In oListOfNewsTabs
                            If TabControl1.SelectedTab Is oTabIterator.TabPage Then
                                oTabIterator.NewsNumber = 0
                                SetControlText(oTabIterator.TabPage, oTabIterator.TabText)
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        Finally
            TreeViewRSS.ExpandAll()
            LoadedRSS = True
        End Try
    End Sub


    Private WithEvents frmSetting As frmRSSSetting
    Private WithEvents frmSettingGroup As frmFolderSetting



    Private Sub tsSettingRSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSettingRSS.Click
        Dim strGroupTemp As String
        Try
            If frmSetting Is Nothing Then
                frmSetting = New frmRSSSetting
            End If

            frmSetting.ListView1.Items.Clear()

            For Each oNode As TreeNode In TreeViewRSS.Nodes
                For Each oChirldNode As TreeNode In oNode.Nodes
                    Dim oItem As ListViewItem = frmSetting.ListView1.Items.Add(oNode.Name)
                    oItem.Name = oNode.Name
                    oItem.SubItems.Add(oChirldNode.Name).Name = oChirldNode.Name
                    oItem.SubItems.Add(oChirldNode.Tag).Name = oChirldNode.Tag
                Next
            Next

            strGroupTemp = ""
            If frmSetting.ComboBox2.Items.Count > 0 Then
                strGroupTemp = frmSetting.ComboBox2.Text
            End If
            frmSetting.ComboBox2.Items.Clear()
            For Each oNode As TreeNode In TreeViewRSS.Nodes
                frmSetting.ComboBox2.Items.Add(oNode.Name)
            Next
            If strGroupTemp <> "" Then
                If frmSetting.ComboBox2.Items.Contains(strGroupTemp) Then
                    frmSetting.ComboBox2.Text = strGroupTemp
                End If
            End If

            frmSetting.ShowDialog()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Function GetRSS() As String
        Dim strRSS As String = ""
        Try
            For Each oNode As TreeNode In TreeViewRSS.Nodes
                For Each oChirldNode As TreeNode In oNode.Nodes
                    strRSS = strRSS & (oChirldNode.Parent.Name & "," & oChirldNode.Name & ";" & oChirldNode.Tag & "|")
                Next
            Next
            If strRSS <> "" Then
                strRSS = strRSS.Substring(0, strRSS.Length - 1)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strRSS
    End Function

    Public Function GetGroupRSS() As String
        Dim strRSS As String = ""
        Try
            For Each oNode As TreeNode In TreeViewRSS.Nodes
                strRSS = strRSS & (oNode.Name & ";")
            Next
            If strRSS <> "" Then
                strRSS = strRSS.Substring(0, strRSS.Length - 1)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strRSS
    End Function

    Private Sub ToolStripManageGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripManageGroup.Click
        Dim oSubItem As ListViewItem


        Try
            If frmSettingGroup Is Nothing Then
                frmSettingGroup = New frmFolderSetting
                For Each oNode As TreeNode In TreeViewRSS.Nodes
                    frmSettingGroup.ComboBox1.Items.Add(oNode.Name)

                    oSubItem = frmSettingGroup.ListView1.Items.Add(oNode.Name)
                    oSubItem.Name = oNode.Name

                Next
            End If

            frmSettingGroup.ShowDialog()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try


    End Sub

    Private Sub ListViewRSS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewRSS.DoubleClick
        Try
            If ListOfReadedRSS.Contains(ListViewRSS.SelectedItems(0).SubItems(1).Text) = False Then
                ListOfReadedRSS.Add(ListViewRSS.SelectedItems(0).SubItems(1).Text)
                ListViewRSS.SelectedItems(0).ImageIndex = 10
                SetTextNumbetNotReaded()
            End If
            RaiseEvent OpenRSS(ListViewRSS.SelectedItems(0).Tag)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub ListViewRSS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListViewRSS.KeyPress
        If Asc(e.KeyChar) = 13 AndAlso ListViewRSS.SelectedItems.Count > 0 Then
            If ListOfReadedRSS.Contains(ListViewRSS.SelectedItems(0).SubItems(1).Text) = False Then
                ListOfReadedRSS.Add(ListViewRSS.SelectedItems(0).SubItems(1).Text)
                ListViewRSS.SelectedItems(0).ImageIndex = 10
                SetTextNumbetNotReaded()
            End If
            RaiseEvent OpenRSS(ListViewRSS.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub frmSettingGroup_AddGroup(ByVal group As String) Handles frmSettingGroup.AddGroup
        Try
            AddGroup(group)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub frmSettingGroup_RemoveGroup(ByVal group As String) Handles frmSettingGroup.RemoveGroup
        Try
            If TreeViewRSS.Nodes.ContainsKey(group) Then
                Dim otreenode As TreeNode
                otreenode = TreeViewRSS.Nodes.Item(group)
                For Each oChirldNode As TreeNode In otreenode.Nodes
                    If oChirldNode.Tag IsNot Nothing AndAlso oRSS.DetailRSS.ContainsKey(oChirldNode.Tag) Then
                        oRSS.DetailRSS.Remove(oChirldNode.Tag)
                    End If
                Next
                'Remove from treeview
                TreeViewRSS.Nodes.RemoveByKey(group)

                SetTextNumbetNotReaded()

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Dim strInterValued() As String
        Try
            If LoadedRSS Then
                strInterValRSS = ToolStripComboBox1.Text
                RaiseEvent SaveIntervalRSS(strInterValRSS)
                If oRSS IsNot Nothing Then
                    oRSS.oTimerRSS.Stop()
                    strInterValued = strInterValRSS.Split("-"c)
                    If strInterValued(1).ToUpper = "MINUTE" Then
                        oRSS.oTimerRSS.Interval = 60000 * CInt(strInterValued(0))
                    ElseIf strInterValued(1).ToUpper = "SECOND" Then
                        oRSS.oTimerRSS.Interval = 1000 * CInt(strInterValued(0))
                    End If
                    oRSS.oTimerRSS.Start()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Function GetRevieveReaded() As String
        Dim strRevieved As String = ""
        Try
            If ListOfReadedRSS.Count > 0 Then
                strRevieved = String.Join(";", ListOfReadedRSS.ToArray)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strRevieved
    End Function

    Private WithEvents TimerSetRSSNumber As Timer
    Private Sub TimerSetRSSNumber_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSetRSSNumber.Tick
        Dim iRSSItem As Integer
        Dim iTotalGroup As Integer
        Dim strTitle As String
        Dim strPubDate As String
        Dim oRssItems As XmlNodeList
        Dim iNoRead As Integer
        Dim iItem As Integer
        Try
            If doTimerSetRSSNumber = False Then
                doTimerSetRSSNumber = True
                TimerSetRSSNumber.Stop()
                If Me.ParentForm Is Nothing Then
                    Exit Sub
                End If
                iTotalGroup = 0
                For Each oNode As TreeNode In TreeViewRSS.Nodes

                    For Each oChirldNode As TreeNode In oNode.Nodes
                        Try
                            iRSSItem = 0
                            strTitle = ""
                            strPubDate = ""
                            If oRSS.DetailRSS.ContainsKey(oChirldNode.Tag) Then
                                oRssItems = oRSS.DetailRSS(oChirldNode.Tag)
                                If oRssItems IsNot Nothing Then
                                    For iItem = 0 To (oRssItems.Count - 1)
                                        Try
                                            Dim oAttribute As XmlNode
                                            oAttribute = oRssItems(iItem).SelectSingleNode("title")
                                            If oAttribute IsNot Nothing Then
                                                strTitle = oAttribute.InnerText
                                            Else
                                                strTitle = ""
                                            End If

                                            oAttribute = oRssItems(iItem).SelectSingleNode("pubDate")
                                            If oAttribute IsNot Nothing Then
                                                strPubDate = oAttribute.InnerText
                                            Else
                                                strPubDate = ""
                                            End If
                                            If strTitle = "" AndAlso strPubDate = "" AndAlso oRssItems(iItem).HasChildNodes = True Then
                                                For iNoRead = 0 To oRssItems(iItem).ChildNodes.Count - 1
                                                    If oRssItems(iItem).ChildNodes.Item(iNoRead).LocalName = "title" Then
                                                        strTitle = oRssItems(iItem).ChildNodes.Item(iNoRead).InnerText
                                                    ElseIf oRssItems(iItem).ChildNodes.Item(iNoRead).LocalName = "updated" Then
                                                        strPubDate = oRssItems(iItem).ChildNodes.Item(iNoRead).InnerText
                                                    End If

                                                Next

                                            End If

                                            strPubDate = oRSS.ChangeDateFormat(strPubDate)
                                            If ListOfReadedRSS.Contains(strPubDate & " - " & strTitle) = False Then
                                                iRSSItem += 1
                                                iTotalGroup += 1
                                            End If
                                        Catch
                                        End Try

                                    Next

                                End If
                            End If
                            oChirldNode.Text = (oChirldNode.Name & " (" & iRSSItem & ")")

                        Catch ex As Exception
                            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
                            Exit Sub
                        End Try
                    Next
                    RSSFeeds.Text = (RSSFeeds.Name & " (" & iTotalGroup & ")")
                Next
                doTimerSetRSSNumber = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Public Sub SetTextNumbetNotReaded()
        Try
            If Me.Visible Then
                If TimerSetRSSNumber Is Nothing Then
                    TimerSetRSSNumber = New Timer
                    TimerSetRSSNumber.Interval = 1000
                    TimerSetRSSNumber.Enabled = True
                End If
                TimerSetRSSNumber.Start()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub AddItemRssFeedToListViewProcess(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
        Dim strDate As String
        Dim oItem As ListViewItem
        Dim strDate1 As String
        Dim oItem1 As ListViewItem
        Try
            If ListOfReadedRSS.Contains(pubDate & " - " & Title) = True Then
                strDate = ""
                If IsDate(pubDate) Then
                    strDate = CDate(pubDate).ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    strDate = pubDate
                End If
                oItem = ListViewRSS.Items.Add(strDate, 10)
                oItem.Tag = link
                oItem.Name = Title
                oItem.SubItems.Add(pubDate & " - " & Title)
            Else
                strDate1 = ""
                If IsDate(pubDate) Then
                    strDate1 = CDate(pubDate).ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    strDate1 = pubDate
                End If
                oItem1 = ListViewRSS.Items.Add(strDate1, 9)
                oItem1.Tag = link
                oItem1.Name = Title
                oItem1.SubItems.Add(pubDate & " - " & Title)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub AddItemRssFeedToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New AddItemRssFeedToListViewHandler(AddressOf Me.AddItemRssFeedToListViewProcess), pubDate, Title, link)
            Else
                Call AddItemRssFeedToListViewProcess(pubDate, Title, link)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


    Private Sub oRSS_AddItemRSSToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String) Handles oRSS.AddItemRSSToListView
        Try
            AddItemRssFeedToListView(pubDate, Title, link)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub oRSS_SendLoging(ByVal strLoging As String) Handles oRSS.SendLoging
        DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, Nothing, "RSS Feed - " & strLoging)
    End Sub


    Private Sub oRSS_SetNumberNotReaded() Handles oRSS.SetNumberNotReaded
        SetTextNumbetNotReaded()
    End Sub


End Class
