' Lets the user edit news filter and highlight options on a host news object held in RefNews, then
' applies them when the dialog is confirmed. Highlight colour choices are first staged in
' RefNews.TempHashStock and RefNews.TempHashSector. OK copies them into HashStock and HashSector
' and writes them out as text, while Cancel and closing discard them. Each handler is gated by
' b_load, which only Load sets, so control events raised before the form loads do nothing. OK also
' reads the checked source, sector and category nodes, then either rebuilds the list view or runs
' a new news query through RefNews.
Imports System.Windows.Forms

Public Class DialogOptions
    ''' <summary>
    ''' Host object whose state the dialog reads and writes; it must be assigned before the dialog
    ''' is shown, since nearly every handler dereferences it without a null check.
    ''' </summary>
    Public RefNews As wcNews = Nothing
    ''' <summary>
    ''' Stays False until DialogOptions_Load runs, so handlers fired while controls are being
    ''' initialised exit at once instead of touching RefNews.
    ''' </summary>
    Private b_load As Boolean

    ''' <summary>
    ''' Clearing both staging tables drops every colour picked in this session, so HashStock and
    ''' HashSector keep the values from the last OK.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If b_load = False Then Exit Sub
        Try
            RefNews.TempHashStock.Clear()
            RefNews.TempHashSector.Clear()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Showing the all-sources tree hides the customisable one;
    ''' RadioButton_source_customize_CheckedChanged_1 does the reverse when the other button becomes
    ''' checked.
    ''' </summary>
    Private Sub RadioButton_all_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_all.CheckedChanged
        If b_load = False Then Exit Sub
        Try
            TreeView_ALL_source.Visible = True
            TreeView_source_Customize.Visible = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turning off CheckBoxes on both language trees hides the sector ticks, so the whole sector
    ''' list applies.
    ''' </summary>
    Private Sub RadioButton_sector_all_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_sector_all.CheckedChanged
        If b_load = False Then Exit Sub

        Try
            TreeView_sector_th.CheckBoxes = False
            TreeView_sector_eng.CheckBoxes = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ticks the stored RefNews.Sector values on one tree before turning check boxes on. The
    ''' English tree is used for Eng, or for ThaiEng when Sector is non-empty; for example ThaiEng
    ''' with Sector "" falls to the Thai tree.
    ''' </summary>
    Private Sub RadioButton_sector_customize_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_sector_customize.CheckedChanged
        If b_load = False Then Exit Sub
        Try
            If RefNews.Language = Language.Eng OrElse (RefNews.Language = Language.ThaiEng AndAlso RefNews.Sector <> "") Then
                RefNews.oSector.CheckStartValueProperty(TreeView_sector_eng, RefNews.Sector)
            Else
                RefNews.oSector.CheckStartValueProperty(TreeView_sector_th, RefNews.Sector)
            End If
            TreeView_sector_th.CheckBoxes = True
            TreeView_sector_eng.CheckBoxes = True
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides category check boxes and collapses both trees, matching the sector "all" case but also
    ''' folding any expanded branches.
    ''' </summary>
    Private Sub RadioButton_category_all_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_category_all.CheckedChanged
        If b_load = False Then Exit Sub
        Try
            With TreeView_category_th
                .CheckBoxes = False
                .CollapseAll()
            End With
            With TreeView_category_eng
                .CheckBoxes = False
                .CollapseAll()
            End With
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same tree choice as the sector handler, here keyed on RefNews.Category: the English tree for
    ''' Eng, or for ThaiEng with a non-empty Category, and the Thai tree otherwise.
    ''' </summary>
    Private Sub RadioButton_category_customize_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_category_customize.CheckedChanged
        If b_load = False Then Exit Sub
        Try
            If RefNews.Language = Language.Eng OrElse (RefNews.Language = Language.ThaiEng AndAlso RefNews.Category <> "") Then
                RefNews.oCategory.CheckStartValueProperty(TreeView_category_eng, RefNews.Category)
            Else
                RefNews.oCategory.CheckStartValueProperty(TreeView_category_th, RefNews.Category)
            End If
            With TreeView_category_th
                .CheckBoxes = True
                .CollapseAll()
            End With
            With TreeView_category_eng
                .CheckBoxes = True
                .CollapseAll()
            End With
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the trimmed text box contents to the host, which owns adding the symbol to the list
    ''' and staging table; TextBoxstock_KeyDown does the same on Enter.
    ''' </summary>
    Private Sub Button_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_add.Click
        If b_load = False Then Exit Sub
        Try
            RefNews.AddHighlightSymbol(TextBoxstock.Text.Trim)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected row is removed, from both the staging table and the list view, and
    ''' the text box is emptied so it no longer shows the deleted symbol.
    ''' </summary>
    Private Sub Button_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_del.Click
        If b_load = False Then Exit Sub
        Try
            Dim lstIt As Windows.Forms.ListView.SelectedListViewItemCollection = ListView_stock.SelectedItems
            Dim strStock As String = "", strSector As String = ""
            If lstIt.Count = 0 Then Exit Sub

            RefNews.TempHashStock.Remove(lstIt(0).Text)
            ListView_stock.Items.Remove(lstIt(0))
            TextBoxstock.Text = ""
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Acts only while the dialog is visible and a ticked node is selected in either highlight
    ''' tree. After a colour is picked, the matching node in the other tree is found by its index,
    ''' which assumes both trees list sectors in the same order. The colour is staged under the key
    ''' returned by GetStrSector. Eng and ThaiEng read the selection from the English tree, and Thai
    ''' reads it from the Thai tree.
    ''' </summary>
    Private Sub SetColorSector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetColorSector.Click
        If b_load = False Then Exit Sub
        Try
            If Me.Visible = False Then Exit Sub
            If (TreeView_highlight_eng.SelectedNode IsNot Nothing AndAlso TreeView_highlight_eng.SelectedNode.Checked) OrElse (TreeView_highlight_th.SelectedNode IsNot Nothing AndAlso TreeView_highlight_th.SelectedNode.Checked) Then
                If RefNews.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If RefNews.Language = Language.Eng OrElse RefNews.Language = Language.ThaiEng Then
                        TreeView_highlight_eng.SelectedNode.ForeColor = RefNews.ColorDialog1.Color
                        TreeView_highlight_th.Nodes(TreeView_highlight_eng.Nodes.IndexOf(TreeView_highlight_eng.SelectedNode)).ForeColor = RefNews.ColorDialog1.Color
                        RefNews.TempHashSector(RefNews.oSectorHighlight.GetStrSector(TreeView_highlight_eng.SelectedNode.Text, RefNews.Language)) = RefNews.ColorDialog1.Color
                    Else
                        TreeView_highlight_th.SelectedNode.ForeColor = RefNews.ColorDialog1.Color
                        TreeView_highlight_eng.Nodes(TreeView_highlight_th.Nodes.IndexOf(TreeView_highlight_th.SelectedNode)).ForeColor = RefNews.ColorDialog1.Color
                        RefNews.TempHashSector(RefNews.oSectorHighlight.GetStrSector(TreeView_highlight_th.SelectedNode.Text, RefNews.Language)) = RefNews.ColorDialog1.Color
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on an English highlight node reuses the button handler, which then checks
    ''' that the node is selected and ticked.
    ''' </summary>
    Private Sub TreeView_highlight_eng_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView_highlight_eng.NodeMouseDoubleClick
        If b_load = False Then Exit Sub
        SetColorSector_Click(TreeView_highlight_eng, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Recolours the first selected stock row and overwrites its entry in TempHashStock; cancelling
    ''' the colour dialog changes nothing.
    ''' </summary>
    Private Sub SetColorStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetColorStock.Click
        If b_load = False Then Exit Sub
        Try
            Dim strStock As String = "", strSector As String = ""
            Dim lstIt As Windows.Forms.ListView.SelectedListViewItemCollection = ListView_stock.SelectedItems
            If lstIt.Count = 0 Then Exit Sub
            If RefNews.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                lstIt(0).ForeColor = RefNews.ColorDialog1.Color
                RefNews.TempHashStock(lstIt(0).Text) = RefNews.ColorDialog1.Color
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' ItemSelectionChanged fires for rows being deselected as well as selected, so the box shows
    ''' whichever row changed last. Errors here are silently ignored.
    ''' </summary>
    Private Sub ListView_stock_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView_stock.ItemSelectionChanged
        If b_load = False Then Exit Sub
        Try
            TextBoxstock.Text = e.Item.Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens the same colour picker as the SetColorStock button.
    ''' </summary>
    Private Sub ListView_stock_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_stock.MouseDoubleClick
        If b_load = False Then Exit Sub
        Try
            SetColorStock_Click(ListView_stock, New System.EventArgs)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' In Eng or ThaiEng mode, the English tree drives the Thai one. The Thai node is found by the
    ''' key from GetStrSector and gets the same tick; its own AfterCheck handler exits because the
    ''' language is not Thai. When FlagHighLight is set, ticking asks for a colour and stages it.
    ''' Cancelling the dialog unticks the node, which raises AfterCheck again on the unchecked path.
    ''' That path resets the colour to RefNews.FontColor and removes the staged entry.
    ''' </summary>
    Private Sub TreeView_highlight_eng_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_highlight_eng.AfterCheck
        If b_load = False Then Exit Sub
        Try
            If Me.Visible = False Then Exit Sub

            If RefNews.Language = Language.Eng OrElse RefNews.Language = Language.ThaiEng Then
                TreeView_highlight_th.Nodes(TreeView_highlight_th.Nodes.IndexOfKey(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language))).Checked = e.Node.Checked

                If RefNews.FlagHighLight = True Then
                    If e.Node.Checked = True Then
                        If RefNews.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            e.Node.ForeColor = RefNews.ColorDialog1.Color
                            TreeView_highlight_th.Nodes(TreeView_highlight_th.Nodes.IndexOfKey(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language))).ForeColor = RefNews.ColorDialog1.Color
                            RefNews.TempHashSector(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language)) = RefNews.ColorDialog1.Color
                        Else
                            e.Node.Checked = False
                        End If
                    Else
                        e.Node.ForeColor = RefNews.FontColor
                        RefNews.TempHashSector.Remove(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language))
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only in Thai mode and mirrors the English handler, except that it does not copy the
    ''' tick to the English tree. It recolours the English node at the Thai tree's index for the
    ''' sector key, so both trees must share node order.
    ''' </summary>
    Private Sub TreeView_highlight_th_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_highlight_th.AfterCheck
        If b_load = False Then Exit Sub
        Try
            If Me.Visible = False Then Exit Sub
            If RefNews.Language <> Language.Thai Then Exit Sub
            If RefNews.FlagHighLight = True Then
                If e.Node.Checked = True Then
                    If RefNews.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        e.Node.ForeColor = RefNews.ColorDialog1.Color
                        TreeView_highlight_eng.Nodes(TreeView_highlight_th.Nodes.IndexOfKey(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language))).ForeColor = RefNews.ColorDialog1.Color
                        RefNews.TempHashSector(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language)) = RefNews.ColorDialog1.Color
                    Else
                        ' Unticking from inside AfterCheck raises the event again with Checked
                        ' False, which runs the branch below and clears the sector's colour.
                        e.Node.Checked = False
                    End If
                Else
                    e.Node.ForeColor = RefNews.FontColor
                    RefNews.TempHashSector.Remove(RefNews.oSectorHighlight.GetStrSector(e.Node.Text, RefNews.Language))
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-click on a Thai highlight node goes through the same path as the SetColorSector
    ''' button.
    ''' </summary>
    Private Sub TreeView_highlight_th_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView_highlight_th.NodeMouseDoubleClick
        If b_load = False Then Exit Sub
        Try
            SetColorSector_Click(TreeView_highlight_th, New System.EventArgs)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only Enter adds the symbol; other keys just keep focus in the box.
    ''' </summary>
    Private Sub TextBoxstock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxstock.KeyDown
        If b_load = False Then Exit Sub
        Try
            TextBoxstock.Focus()
            If e.KeyCode = Keys.Return Then RefNews.AddHighlightSymbol(TextBoxstock.Text.Trim)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the count at a minimum of 1: a change to 0 sets it to 1, and the resulting second
    ''' ValueChanged finds 1 and stops.
    ''' </summary>
    Private Sub NumericUpDown_number_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown_number.ValueChanged
        If b_load = False Then Exit Sub
        Try
            If NumericUpDown_number.Value = 0 Then NumericUpDown_number.Value = 1
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commits the staged options and starts a refresh. The order matters: the highlight tables are
    ''' committed first, then filter strings, date and multimedia state, and the search text are
    ''' settled before GetStrtemp builds the query command.
    ''' </summary>
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If b_load = False Then Exit Sub
        Try
            Dim strcommand As String = "", strfilter As String = "", strStock As String, strSector As String


            ' The live table is rebuilt from the staging copy, so stocks removed in the dialog
            ' drop out too; the staging table is then emptied for the next session.
            RefNews.HashStock.Clear()
            For Each strStock In RefNews.TempHashStock.Keys
                RefNews.HashStock.Add(strStock, RefNews.TempHashStock(strStock))
            Next
            RefNews.TempHashStock.Clear()

            RefNews.HashSector.Clear()
            For Each strSector In RefNews.TempHashSector.Keys
                RefNews.HashSector.Add(strSector, RefNews.TempHashSector(strSector))
            Next
            RefNews.TempHashSector.Clear()

            ' Serialises as "symbol,colour;" pairs using ColorTranslator.ToHtml. For example AAA
            ' in Red and BBB in RGB 255,128,0 give "AAA,Red;BBB,#FF8000;", and trimming the last
            ' character leaves "AAA,Red;BBB,#FF8000". An empty table gives "".
            RefNews.strTemp = ""
            For Each strStock In RefNews.HashStock.Keys
                RefNews.strTemp = RefNews.strTemp & strStock & "," & System.Drawing.ColorTranslator.ToHtml(RefNews.HashStock(strStock)) & ";"
            Next
            If RefNews.strTemp <> "" Then RefNews.strTemp = Mid(RefNews.strTemp, 1, RefNews.strTemp.Length - 1)

            RefNews.HighLightStock = RefNews.strTemp
            RefNews.strTemp = ""
            ' Sector colours use the same "key,colour;" format with the trailing separator
            ' removed.
            For Each strSector In RefNews.HashSector.Keys
                RefNews.strTemp = RefNews.strTemp & strSector & "," & System.Drawing.ColorTranslator.ToHtml(RefNews.HashSector(strSector)) & ";"
            Next
            If RefNews.strTemp <> "" Then RefNews.strTemp = Mid(RefNews.strTemp, 1, RefNews.strTemp.Length - 1)
            RefNews.HighLightSector = RefNews.strTemp

            ' An empty Source string stands for all sources;
            ' RadioButton_source_customize_CheckedChanged_1 uses the same empty value to untick
            ' every node.
            If RadioButton_source_customize.Checked = True Then
                RefNews.Source = RefNews.oSource.NodeCheckOK(TreeView_source_Customize)
            Else
                RefNews.Source = ""
            End If

            RefNews.CheckBoxHighlight = CheckBox_highlight.Checked

            ' Sector and category are read from the English trees for Eng and ThaiEng and from the
            ' Thai trees for Thai; for any other language value both are left as they were.
            If RefNews.Language = Language.Eng OrElse RefNews.Language = Language.ThaiEng Then
                RefNews.Sector = RefNews.oSector.NodeCheckOK(TreeView_sector_eng)
                RefNews.Category = RefNews.oCategory.NodeCheckOK(TreeView_category_eng)
            ElseIf RefNews.Language = Language.Thai Then
                RefNews.Sector = RefNews.oSector.NodeCheckOK(TreeView_sector_th)
                RefNews.Category = RefNews.oCategory.NodeCheckOK(TreeView_category_th)
            End If

            ' A changed filter restarts paging at the first page.
            RefNews.CurrentPage = 1

            RefNews.CheckRadioMultiMeDia()
            RefNews.CheckWhereDate()

            ' Removes every occurrence of the literal word "Keyword" from the search box before
            ' the search is built from it.
            RefNews.TextBox_search.Text = RefNews.TextBox_search.Text.Replace("Keyword", "")

            RefNews.oTopicNews.SetSearch()
            RefNews.oTopicNews.SetValueStrTemp()
            strcommand = RefNews.oTopicNews.GetStrtemp()

            ' The selected tab's stored page info receives the host's current dates and multimedia
            ' type. Its own Try means a failure here is logged but the refresh and close still go
            ' ahead.
            RefNews.SaveDateTimePage()
            Try
                If RefNews.dictPageInfo.ContainsKey(RefNews.TabControl1.SelectedTab) = True Then
                    With RefNews.dictPageInfo(RefNews.TabControl1.SelectedTab)
                        .StartDate = RefNews.StartDate
                        .EndDate = RefNews.EndDate
                        .MultimediaType = RefNews.MultimediaType
                    End With
                End If
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
            End Try

            ' A newly opened tab gets a fresh list view, while an existing tab reruns the query
            ' with the built command.
            If RefNews.bNewTabActive = True Then
                RefNews.CreateListView(Nothing)
            Else
                RefNews.GetNewsSQL(strcommand)
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    'RadioButton_source_customize
    Private Sub RadioButton_source_customize_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_source_customize.CheckedChanged
        ' This handler has no b_load check, so it also runs on changes raised before Load. It
        ' shows the customisable tree with collapsed check boxes and ticks the nodes saved in
        ' RefNews.Source. When Source is empty, it unticks every top-level node instead.
        Try
            TreeView_ALL_source.Visible = False
            TreeView_source_Customize.Visible = True
            With TreeView_source_Customize
                .CheckBoxes = True
                .CollapseAll()
            End With
            If RefNews.Source <> "" Then
                RefNews.oSource.CheckStartValueProperty(TreeView_source_Customize, RefNews.Source)
            Else
                Dim node As TreeNode
                For Each node In TreeView_source_Customize.Nodes
                    node.Checked = False
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    'TreeView_category_th
    Private Sub TreeView_category_th_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView_category_th.NodeMouseClick
        ' Passes the clicked node's name, its current tick state and the node itself to
        ' ArrCategory.
        If b_load = False Then Exit Sub
        Try
            RefNews.oCategory.ArrCategory(e.Node.Name, e.Node.Checked, e.Node)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    'TreeView_category_eng
    Private Sub TreeView_category_eng_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView_category_eng.NodeMouseClick
        If b_load = False Then Exit Sub
        Try
            RefNews.oCategory.ArrCategory(e.Node.Name, e.Node.Checked, e.Node)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves three date radio buttons. CheckedChanged fires both on the button being
    ''' unchecked and on the one being checked, so CheckingTypeDate runs twice per switch.
    ''' </summary>
    Private Sub RadioButton_date_between_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_date_between.CheckedChanged, RadioButton_date_Today.CheckedChanged, RadioButton_date_previous.CheckedChanged
        If b_load = False Then Exit Sub
        Try
            RefNews.CheckingTypeDate()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including after OK, when the tables are already empty and clearing them
    ''' has no effect.
    ''' </summary>
    Private Sub DialogOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            RefNews.TempHashStock.Clear()
            RefNews.TempHashSector.Clear()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub DialogOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before anything else so the handlers become active from this point on.
        b_load = True
        Try
            'Disable Control when connect to Tfex Server
            If RefNews.SupportTfexOnly = True Then
                ' Turns off source, sector, stock and sector highlight editing, which leaves the
                ' remaining options usable.
                TreeView_sector_th.Enabled = False
                TreeView_sector_eng.Enabled = False
                RadioButton_sector_customize.Enabled = False
                RadioButton_sector_all.Enabled = False
                TreeView_source_Customize.Enabled = False
                TreeView_ALL_source.Enabled = False
                RadioButton_all.Enabled = False
                RadioButton_source_customize.Enabled = False
                SetColorStock.Enabled = False
                TextBoxstock.Enabled = False
                Button_add.Enabled = False
                Button_del.Enabled = False
                CheckBox_highlight.Enabled = False
                ListView_stock.Enabled = False
                SetColorSector.Enabled = False
                TreeView_highlight_eng.Enabled = False
                TreeView_highlight_th.Enabled = False
                Try
                    ' With a new tab active, the source, sector and category panels are disabled
                    ' as well, and the tab at index 3, the fourth page, is selected. Any error
                    ' here is dropped without logging.
                    If RefNews.bNewTabActive = True Then
                        EnableTabPageOption(False)
                        TabControl_option.SelectTab(3)
                    Else
                        EnableTabPageOption(True)
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the source, sector and category panels together; Load calls it with
    ''' False when a new tab is active.
    ''' </summary>
    Public Sub EnableTabPageOption(bEnable As Boolean)
        Panel_source.Enabled = bEnable
        Panel_sector.Enabled = bEnable
        Panel_category.Enabled = bEnable
    End Sub
End Class
