''' <summary>
''' Picks default RSS feeds: the feeds of DEFAULT_RSS ("group,title;url|...") in a tree of check
''' boxes, checked where the feed is already in TreeViewMain. OK gives the checked feeds in
''' ResultGetSelectRSS in the same form.
''' </summary>
Public Class frmDefaultRSS
    Inherits Form

    Public TreeViewMain As TreeView
    Public ResultGetSelectRSS As String = ""
    Friend WithEvents TreeViewRSS As New TreeView With {.Location = New Point(12, 12), .Size = New Size(360, 300), .CheckBoxes = True}
    Friend WithEvents BtOK As New Button With {.Location = New Point(216, 320), .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents BtCancel As New Button With {.Location = New Point(297, 320), .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal defaultRss As String)
        Text = "News - Default RSS Feeds"
        ClientSize = New Size(384, 352)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        AcceptButton = BtOK
        CancelButton = BtCancel
        Controls.AddRange(New Control() {TreeViewRSS, BtOK, BtCancel})
        For Each strRow As String In defaultRss.Split("|"c)
            Dim strGroup As String = strRow.Split(","c)(0)
            Dim strFeed() As String = strRow.Substring(strGroup.Length + 1).Split(";"c)
            If Not TreeViewRSS.Nodes.ContainsKey(strGroup) Then TreeViewRSS.Nodes.Add(strGroup, strGroup)
            TreeViewRSS.Nodes(strGroup).Nodes.Add(strFeed(0), strFeed(0)).Tag = strFeed(1)
        Next
        TreeViewRSS.ExpandAll()
    End Sub

    ''' <summary>
    ''' Checks each group and feed that TreeViewMain holds.
    ''' </summary>
    Private Sub ShowMainFeeds()
        For Each oGroup As TreeNode In TreeViewRSS.Nodes
            oGroup.Checked = TreeViewMain IsNot Nothing AndAlso TreeViewMain.Nodes.ContainsKey(oGroup.Name)
            For Each oFeed As TreeNode In oGroup.Nodes
                oFeed.Checked = oGroup.Checked AndAlso TreeViewMain.Nodes(oGroup.Name).Nodes.ContainsKey(oFeed.Name)
            Next
        Next
    End Sub

    Private Sub frmDefaultRSS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowMainFeeds()
    End Sub

    Private Sub TreeViewRSS_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeViewRSS.AfterCheck
        ' A group checked or unchecked by the user takes its feeds with it; a checked feed checks its group.
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        If e.Node.Parent Is Nothing Then
            For Each oFeed As TreeNode In e.Node.Nodes
                oFeed.Checked = e.Node.Checked
            Next
        ElseIf e.Node.Checked Then
            e.Node.Parent.Checked = True
        End If
    End Sub

    Private Sub frmDefaultRSS_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim lstSelect As New List(Of String)
        If DialogResult = DialogResult.OK Then
            For Each oGroup As TreeNode In TreeViewRSS.Nodes
                For Each oFeed As TreeNode In oGroup.Nodes
                    If oFeed.Checked Then lstSelect.Add(oGroup.Name & "," & oFeed.Name & ";" & oFeed.Tag)
                Next
            Next
        Else
            ShowMainFeeds()
        End If
        ResultGetSelectRSS = String.Join("|", lstSelect)
    End Sub
End Class
