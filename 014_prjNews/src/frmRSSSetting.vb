''' <summary>
''' Dialog for editing a list of RSS feeds, each stored as a ListView row of group, title and URL.
''' Adding checks that the group already exists in the combo box and that the title is not repeated
''' within that group, then raises AddNewRSS. Removing checked rows raises RemoveRSS once per row,
''' and clearing raises a single RemoveAll. The form keeps only the ListView, so whatever handles
''' these events is responsible for storing the feeds.
''' </summary>
Public Class frmRSSSetting
    Public Event AddNewRSS(ByVal group As String, ByVal title As String, ByVal url As String)
    Public Event RemoveRSS(ByVal group As String, ByVal title As String)
    Public Event RemoveAll()

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strTopic As String = tbTopic.Text.Trim
        Dim strUrl As String = tbUrl.Text.Trim

        ' All three inputs are trimmed. Typing a group name is not enough; it must already be one
        ' of the combo box items.
        If ComboBox2.Text.Trim <> "" AndAlso strTopic <> "" AndAlso strUrl <> "" Then
            If Not ComboBox2.Items.Contains(ComboBox2.Text.Trim) Then
                MsgBox("Please, add group " & ComboBox2.Text.Trim & " before add RSS !", MsgBoxStyle.Exclamation, "Warning !")
                Exit Sub
            End If
            Dim isDupl As Boolean = False
            ' Row names are set to the group, so this first tests whether the group has any rows
            ' at all. Sub-item names are their own texts, so ContainsKey(strTopic) matches a
            ' sub-item in that group named with the same title, whether it is the title or the URL
            ' column.
            If ListView1.Items.ContainsKey(ComboBox2.Text.Trim) Then
                For Each lstItem As ListViewItem In ListView1.Items
                    If lstItem.Name.Trim = ComboBox2.Text.Trim AndAlso lstItem.SubItems.ContainsKey(strTopic) Then
                        isDupl = True
                        Exit For
                    End If
                Next
            End If
            If isDupl Then
                MsgBox("Title has been exits !", MsgBoxStyle.Exclamation, "Warning !")
            Else
                Dim lstV As ListViewItem
                lstV = Nothing
                ' Row layout: the text and name are the group, sub-item 1 is the title and
                ' sub-item 2 is the URL. Clear_Click reads SubItems(1) as the title.
                lstV = ListView1.Items.Add(ComboBox2.Text.Trim)
                lstV.Name = ComboBox2.Text.Trim
                lstV.SubItems.Add(strTopic).Name = strTopic
                lstV.SubItems.Add(strUrl).Name = strUrl

                RaiseEvent AddNewRSS(ComboBox2.Text.Trim, strTopic, strUrl)
                ' The inputs are cleared only after a successful add, so rejected input stays in
                ' place for correction.
                tbTopic.Text = ""
                tbUrl.Text = ""
            End If
        Else
            MsgBox("Group and Title and URL can not emty !", MsgBoxStyle.Exclamation, "Warning !")
        End If
    End Sub

    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRemove.Click
        If ListView1.CheckedItems Is Nothing OrElse ListView1.CheckedItems.Count <= 0 Then
            MsgBox("Please select RSS Feed !", MsgBoxStyle.Exclamation, "Warning !")
            Exit Sub
        End If
        If Not ListView1.CheckedItems Is Nothing AndAlso ListView1.CheckedItems.Count > 0 Then
            If MsgBox("Do you want to remove selected RSS Feed ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm !") = MsgBoxResult.Yes Then
                ' Checked rows are collected first because removing from Items while enumerating
                ' that same collection would break the enumeration.
                Dim lstForRemove As New List(Of ListViewItem)
                For Each item As ListViewItem In ListView1.Items
                    If item.Checked Then
                        lstForRemove.Add(item)
                    End If
                Next

                For Each lstItem As ListViewItem In lstForRemove
                    ListView1.Items.Remove(lstItem)
                    ' Listeners identify the feed by group (row text) and title only.
                    RaiseEvent RemoveRSS(lstItem.Text, lstItem.SubItems(1).Text)
                Next
                lstForRemove.Clear()
            End If
        End If
    End Sub

    Private Sub BtClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClearAll.Click
        If ListView1.Items.Count > 0 Then
            If MsgBox("Do you want to remove All RSS Feed ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm !") = MsgBoxResult.Yes Then
                ListView1.Items.Clear()
                ' One RemoveAll is raised instead of a RemoveRSS per row.
                RaiseEvent RemoveAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the first group is selected by default only on the first Load, so a later Load
    ''' does not reset the user's choice.
    ''' </summary>
    Dim b_load As Boolean = False
    Private Sub frmRSSSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not b_load AndAlso ComboBox2.Items.Count > 0 Then
                ComboBox2.SelectedIndex = 0
            End If
            b_load = True
        Catch ex As Exception

        End Try
    End Sub
End Class
