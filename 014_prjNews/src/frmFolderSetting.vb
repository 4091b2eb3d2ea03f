''' <summary>
''' Manages the RSS groups: a group typed or picked in ComboBox1 is added, the checked groups of
''' ListView1 are removed. Listeners keep their own group list in step with the events.
''' </summary>
Public Class frmFolderSetting
    Inherits Form

    ''' <summary>
    ''' Raised with the trimmed group name, only after the group has been added to both ListView1
    ''' and ComboBox1.
    ''' </summary>
    Public Event AddGroup(ByVal group As String)
    ''' <summary>
    ''' Raised once per removed group, after the user confirms and the group has left both controls.
    ''' </summary>
    Public Event RemoveGroup(ByVal group As String)

    Friend WithEvents ComboBox1 As New ComboBox With {.Location = New Point(60, 12), .Width = 220}
    ''' <summary>
    ''' Each item's Name is its group text; the duplicate check and the removal events key on that
    ''' Name.
    ''' </summary>
    Friend WithEvents ListView1 As New ListView With {.Location = New Point(12, 44), .Size = New Size(360, 200), .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Friend WithEvents BtAdd As New Button With {.Location = New Point(290, 10), .Width = 82, .Text = "Add Group"}
    Friend WithEvents BtRemove As New Button With {.Location = New Point(290, 252), .Width = 82, .Text = "Remove"}

    Public Sub New()
        Text = "News - Manage RSS Groups"
        ClientSize = New Size(384, 286)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        ListView1.Columns.Add("Group", 330)
        Controls.AddRange(New Control() {New Label With {.Text = "Group :", .Location = New Point(12, 15), .AutoSize = True}, ComboBox1, BtAdd, ListView1, BtRemove})
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        ' Trimming makes " News " the same group as "News", and a blank entry becomes "" and gets
        ' the warning.
        Dim strGroup As String = ComboBox1.Text.Trim
        If strGroup = "" Then
            MsgBox("Group can not emty !", MsgBoxStyle.Exclamation, "Warning !")
        ElseIf ListView1.Items.ContainsKey(strGroup) Then
            MsgBox("Group has been exits !", MsgBoxStyle.Exclamation, "Warning !")
        Else
            ' Add(text) leaves Name unset, so it is set here for ContainsKey to find the row.
            ListView1.Items.Add(strGroup).Name = strGroup
            ComboBox1.Items.Add(strGroup)
            ComboBox1.Text = ""
            RaiseEvent AddGroup(strGroup)
        End If
    End Sub

    Private Sub BtRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRemove.Click
        If ListView1.CheckedItems.Count <= 0 Then
            MsgBox("Please select group !", MsgBoxStyle.Exclamation, "Warning !")
        ElseIf MsgBox("Do you want to remove selected group and its RSS Feeds ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm !") = MsgBoxResult.Yes Then
            ' The checked items are copied first because removing rows changes CheckedItems while
            ' the loop walks it.
            For Each lstItem As ListViewItem In New List(Of ListViewItem)(ListView1.CheckedItems.Cast(Of ListViewItem))
                ListView1.Items.Remove(lstItem)
                ComboBox1.Items.Remove(lstItem.Name)
                RaiseEvent RemoveGroup(lstItem.Name)
            Next
        End If
    End Sub
End Class
