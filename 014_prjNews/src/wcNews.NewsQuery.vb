' Builds the news query from the shared options dialog and handles paging and language for the
' news control. Button_Option_Click loads this control's current settings into the one dialog
' instance kept in ModuleNews. CheckWhereDate and CheckRadioMultiMeDia read the user's choices
' back into fields. The first-page and next-page handlers change the current page and pass a
' parameter string, taken from oTopicNews, to GetNewsSQL. GetNewsSQL sends the request to one of
' two web-service objects and locks the navigation controls. CheckPageBotton sets the state of the
' paging buttons from the page info stored for the selected tab.
Imports System.Drawing
Imports System.Reflection
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.EncryptCharacter
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.Compression
Imports System.Web

Partial Public Class wcNews
    Inherits UserControl

    ''' <summary>
    ''' Rebuilds the dialog's stock list and HashStock from m_HighLightStock, which holds entries of
    ''' the form "SYMBOL,color" joined by ";". For example, "PTT,#FF0000;SCB,Red;" gives two rows,
    ''' and the empty piece after the last ";" is skipped. A non-empty entry with no comma fails on
    ''' sp2(1). The Catch then reports it, and the entries after it are not processed.
    ''' </summary>
    Private Sub SetHighlightStock()
        Try
            Dim i As Integer = 0

            ' Button_Option_Click splits the same string the same way to colour the rows this
            ' method creates. The two loops must therefore keep the same order.
            Dim sp() = Split(m_HighLightStock, ";")

            'ลบข้อมูลหุ้นใน ListView ก่อน
            ModuleNews.frmOptionsNews.ListView_stock.Items.Clear()

            For i = 0 To sp.Length - 1
                Dim sp2() = Split(sp(i), ",")

                If sp2(0) <> "" Then

                    ' The Contains check stops a symbol that is already stored from being added
                    ' twice. A repeated symbol still gets its own ListView row below.
                    If Not HashStock.Contains(sp2(0)) Then
                        HashStock.Add(sp2(0), ColorTranslator.FromHtml(sp2(1)))
                    End If

                    oListView.ListViewMakeRow("", ModuleNews.frmOptionsNews.ListView_stock, 0, sp2(0), sp2(0))
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without page info for the selected tab, both counts stay at 1 and all four paging buttons
    ''' are disabled. Disabled buttons turn Silver and enabled ones turn #E0E0E0.
    ''' </summary>
    Private Sub CheckPageBotton()
        Try
            Dim TotalPage As Integer
            Dim CurrentPage As Integer
            TotalPage = 1
            CurrentPage = 1
            If dictPageInfo IsNot Nothing Then
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    CurrentPage = dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx
                    TotalPage = dictPageInfo.Item(TabControl1.SelectedTab).TotalPage
                End If
            End If
            ' The branch order matters. A single page is tested first, so page 1 of 1 disables
            ' everything and never reaches the CurrentPage = 1 branch. For page 3 of 5, all four
            ' buttons are enabled. For page 5 of 5, only first and previous are enabled. If
            ' CurrentPage is outside 1..TotalPage, no branch matches and the buttons keep their
            ' earlier state.
            If TotalPage = 1 Then
                Button_first.Enabled = False
                Button_first.BackColor = Color.Silver
                Button_previous.Enabled = False
                Button_previous.BackColor = Color.Silver
                Button_next.Enabled = False
                Button_next.BackColor = Color.Silver
                Button_last.Enabled = False
                Button_last.BackColor = Color.Silver
            ElseIf CurrentPage = TotalPage Then
                Button_first.Enabled = True
                Button_first.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_previous.Enabled = True
                Button_previous.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_next.Enabled = False
                Button_next.BackColor = Color.Silver
                Button_last.Enabled = False
                Button_last.BackColor = Color.Silver
            ElseIf CurrentPage = 1 Then
                Button_first.Enabled = False
                Button_first.BackColor = Color.Silver
                Button_previous.Enabled = False
                Button_previous.BackColor = Color.Silver
                Button_next.Enabled = True
                Button_next.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_last.Enabled = True
                Button_last.BackColor = ColorTranslator.FromHtml("#E0E0E0")
            ElseIf CurrentPage < TotalPage AndAlso CurrentPage > 1 Then
                Button_first.Enabled = True
                Button_first.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_previous.Enabled = True
                Button_previous.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_next.Enabled = True
                Button_next.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_last.Enabled = True
                Button_last.BackColor = ColorTranslator.FromHtml("#E0E0E0")
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + MethodBase.GetCurrentMethod().ToString(), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds "|TRUE" to the given parameter string and sends it with the "#003COMMA" command. It
    ''' uses ws_tab when a tab page is active and bNewTabActive is set, and ws_of_wcNews otherwise.
    ''' </summary>
    Public Sub GetNewsSQL(strTmp As String)
        Try
            ' While FlagGetWs is False, no request is sent. Repeated clicks therefore do nothing
            ' until the flag is set True again outside this method. ItemChanged is still raised
            ' either way.
            If FlagGetWs Then 'ใช้ตัวแปรนี้เช็คเพื่อป้องกัน การกดถี่ๆ
                Dim flg As String = "TRUE"
                strTmp &= "|" & flg


                If PageActive IsNot Nothing AndAlso bNewTabActive Then
                    ws_tab.ReturnValueAsync(UserId, "#003COMMA", strTmp)
                Else
                    ws_of_wcNews.ReturnValueAsync(UserId, "#003COMMA", strTmp)
                End If

                RaiseEvent LogGetWebService("Get Web Service : " & ws_of_wcNews.Url & ", Cmd : #003COMMA, Param : " & strTmp)

                RaiseEvent EnableLoading()

                ' The flag is cleared and the search and paging controls are disabled right after
                ' the asynchronous call is started. This keeps a second query from starting while
                ' the first is still pending.
                FlagGetWs = False

                'Disable
                Button_option.Enabled = False
                Button_language.Enabled = False
                Button_search.Enabled = False
                Box_searchsymbol.Enabled = False
                TextBox_search.Enabled = False
                Button_reset.Enabled = False
                Button_first.Enabled = False
                Button_previous.Enabled = False
                Button_next.Enabled = False
                Button_last.Enabled = False


            End If
            RaiseEvent ItemChanged()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' With Flag False, the language cycles Eng to Thai to ThaiEng and back to Eng, and the button
    ''' icon is updated to the new language. With Flag True, the current language is applied again
    ''' without changing it. The tree visibility always follows the language that results. Thai
    ''' shows the Thai trees. Eng and ThaiEng show the English trees.
    ''' </summary>
    Public Sub SetButtonLanguage(Optional ByVal Flag As Boolean = False)
        Try
            If m_Language = Language.Eng Then
                If Flag = False Then
                    Language = Language.Thai
                    Button_language.Image = My.Resources.thai
                Else
                    Language = Language.Eng
                    Button_language.Image = My.Resources.ENG
                End If
                ' In this branch, Flag True keeps Eng, so the English trees are shown. Flag False
                ' moves to Thai, so the Thai trees are shown instead.
                ModuleNews.frmOptionsNews.TreeView_sector_eng.Visible = Flag
                ModuleNews.frmOptionsNews.TreeView_sector_th.Visible = Not Flag
                ModuleNews.frmOptionsNews.TreeView_category_eng.Visible = Flag
                ModuleNews.frmOptionsNews.TreeView_category_th.Visible = Not Flag
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.Visible = Flag
                ModuleNews.frmOptionsNews.TreeView_highlight_th.Visible = Not Flag
            ElseIf m_Language = Language.Thai Then
                If Flag = False Then
                    Language = Language.ThaiEng
                    Button_language.Image = My.Resources.thai_eng
                Else
                    Language = Language.Thai
                    Button_language.Image = My.Resources.thai
                End If
                ' Flag True keeps Thai and shows the Thai trees. Flag False moves to ThaiEng,
                ' which uses the English trees.
                ModuleNews.frmOptionsNews.TreeView_sector_eng.Visible = Not Flag
                ModuleNews.frmOptionsNews.TreeView_sector_th.Visible = Flag
                ModuleNews.frmOptionsNews.TreeView_category_eng.Visible = Not Flag
                ModuleNews.frmOptionsNews.TreeView_category_th.Visible = Flag
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.Visible = Not Flag
                ModuleNews.frmOptionsNews.TreeView_highlight_th.Visible = Flag
            ElseIf m_Language = Language.ThaiEng Then
                If Flag = False Then
                    Language = Language.Eng
                    Button_language.Image = My.Resources.ENG
                Else
                    Language = Language.ThaiEng
                    Button_language.Image = My.Resources.thai_eng
                End If
                ' Both outcomes of this branch, Eng and ThaiEng, use the English trees, so Flag
                ' does not change their visibility here.
                ModuleNews.frmOptionsNews.TreeView_sector_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_sector_th.Visible = False
                ModuleNews.frmOptionsNews.TreeView_category_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_category_th.Visible = False
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_highlight_th.Visible = False
            End If
            ' Runs after the language has changed, so oTopicNews works from the new setting.
            oTopicNews.SetLanguage()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + MethodBase.GetCurrentMethod().ToString(), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the options dialog from this control's state and shows it as a modal dialog.
    ''' ModuleNews holds one dialog instance, so RefNews is set first to point the dialog at this
    ''' control. Every checkbox is then cleared before this control's own selections are checked
    ''' again.
    ''' </summary>
    Private Sub Button_Option_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_option.Click
        Try
            RaiseEvent Activeted()
            ModuleNews.frmOptionsNews.RefNews = Me
            'Uncheck every nodes
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes
                m_Nodes.Checked = False
                m_Nodes.ForeColor = m_FontColor
            Next
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes
                m_Nodes.Checked = False
                m_Nodes.ForeColor = m_FontColor
            Next
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_sector_eng.Nodes
                If m_Nodes.Nodes.Count > 0 Then
                    For Each m_Child As TreeNode In m_Nodes.Nodes
                        m_Child.Checked = False
                    Next
                End If
                m_Nodes.Checked = False
            Next
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_sector_th.Nodes
                If m_Nodes.Nodes.Count > 0 Then
                    For Each m_Child As TreeNode In m_Nodes.Nodes
                        m_Child.Checked = False
                    Next
                End If
                m_Nodes.Checked = False
            Next

            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_category_eng.Nodes
                If m_Nodes.Nodes.Count > 0 Then
                    For Each m_Child As TreeNode In m_Nodes.Nodes
                        m_Child.Checked = False
                    Next
                End If
                m_Nodes.Checked = False
            Next
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_category_th.Nodes
                If m_Nodes.Nodes.Count > 0 Then
                    For Each m_Child As TreeNode In m_Nodes.Nodes
                        m_Child.Checked = False
                    Next
                End If
                m_Nodes.Checked = False
            Next

            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes
                m_Nodes.Checked = False
            Next
            For Each m_Nodes As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes
                m_Nodes.Checked = False
            Next

            ' The temporary tables are cleared before copying. This leaves no entries from an
            ' earlier opening of the dialog, and the Add calls meet no keys that are already
            ' there.
            TempHashStock.Clear()
            TempHashSector.Clear()

            For Each Row As String In HashStock.Keys
                TempHashStock.Add(Row, HashStock(Row))
            Next
            For Each Row As String In HashSector.Keys
                TempHashSector.Add(Row, HashSector(Row))
            Next

            ' Runs after the temporary copies are made. The snapshot therefore holds HashStock as
            ' it was before SetHighlightStock adds any symbols to it.
            SetHighlightStock()
            SetHighlightSector()

            If m_Language = Language.Eng OrElse m_Language = Language.ThaiEng Then
                ModuleNews.frmOptionsNews.TreeView_sector_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_sector_th.Visible = False
                ModuleNews.frmOptionsNews.TreeView_category_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_category_th.Visible = False
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.Visible = True
                ModuleNews.frmOptionsNews.TreeView_highlight_th.Visible = False
            ElseIf m_Language = Language.Thai Then
                ModuleNews.frmOptionsNews.TreeView_sector_eng.Visible = False
                ModuleNews.frmOptionsNews.TreeView_sector_th.Visible = True
                ModuleNews.frmOptionsNews.TreeView_category_eng.Visible = False
                ModuleNews.frmOptionsNews.TreeView_category_th.Visible = True
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.Visible = False
                ModuleNews.frmOptionsNews.TreeView_highlight_th.Visible = True
            End If

            ModuleNews.frmOptionsNews.TextBoxstock.Text = ""
            If WhereDate = TypeDate.Between Then
                ModuleNews.frmOptionsNews.RadioButton_date_between.Checked = True
            ElseIf WhereDate = TypeDate.Previous Then
                ModuleNews.frmOptionsNews.RadioButton_date_previous.Checked = True
            ElseIf WhereDate = TypeDate.Current Then
                ModuleNews.frmOptionsNews.RadioButton_date_Today.Checked = True
            End If
            ' FlagHighLight stays False while the radio buttons, trees and highlight checkbox are
            ' set in code. It is set True again only after CheckBox_highlight has been assigned.
            FlagHighLight = False
            If Source = "" Then
                ModuleNews.frmOptionsNews.RadioButton_all.Checked = True
            Else
                ModuleNews.frmOptionsNews.RadioButton_source_customize.Checked = True
            End If
            If oSector.CheckAllRadioButton() Then
                ModuleNews.frmOptionsNews.RadioButton_sector_all.Checked = True
            Else
                ModuleNews.frmOptionsNews.RadioButton_sector_customize.Checked = True
            End If
            If oCategory.CheckAllRadioButton Then
                ModuleNews.frmOptionsNews.RadioButton_category_all.Checked = True
            Else
                ModuleNews.frmOptionsNews.RadioButton_category_customize.Checked = True
            End If
            CheckingTypeDate()
            ' If StartDate or EndDate cannot be converted to a Date, the empty Catch leaves the
            ' pickers at their earlier values.
            Try
                ModuleNews.frmOptionsNews.DateTimePicker_start.Value = CType(StartDate, Date)
                ModuleNews.frmOptionsNews.DateTimePicker_end.Value = CType(EndDate, Date)
            Catch ex As Exception
            End Try
            ModuleNews.frmOptionsNews.NumericUpDown_number.Value = PrevNum
            ' Maps the stored unit to the combo box: "H" is index 0, "D" is 1 and "M" is 2.
            ' CheckWhereDate uses the reverse of this mapping.
            If PrevTypeDate = "H" Then
                ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 0
            ElseIf PrevTypeDate = "D" Then
                ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 1
            ElseIf PrevTypeDate = "M" Then
                ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 2
            End If
            If MultimediaType = Multimedia.multimedia_only Then
                ModuleNews.frmOptionsNews.RadioButton_multimedia_only.Checked = True
            ElseIf MultimediaType = Multimedia.with_multimedia Then
                ModuleNews.frmOptionsNews.RadioButton_with_multimedia.Checked = True
            ElseIf MultimediaType = Multimedia.without_multimedia Then
                ModuleNews.frmOptionsNews.RadioButton_without_multimedia.Checked = True
            End If

            oSource.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_source_Customize, m_Source)
            oSector.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_sector_th, m_Sector)
            oSector.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_sector_eng, m_Sector)
            oCategory.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_category_th, m_Category)
            oCategory.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_category_eng, m_Category)

            ModuleNews.frmOptionsNews.TreeView_highlight_th.CheckBoxes = True
            ModuleNews.frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True
            ModuleNews.frmOptionsNews.CheckBox_highlight.Checked = CheckBoxHighlight
            FlagHighLight = True

            Dim sp() = Split(m_HighLightStock, ";")


            ' Row i was created from entry i of this same split in SetHighlightStock, so each
            ' stock row gets the colour stored with it.
            For i As Integer = 0 To sp.Length - 1
                Dim sp2() = Split(sp(i), ",")

                If sp2(0) <> "" Then
                    oListView.ListViewMakeForeColor(ModuleNews.frmOptionsNews.ListView_stock, i, ColorTranslator.FromHtml(sp2(1)))
                End If
            Next

            ' When a tab page is active, the dialog opens on its fourth tab (index 3) and
            ' EnableTabPageOption(False) is applied. Otherwise all option pages are enabled.
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                ModuleNews.frmOptionsNews.TabControl_option.SelectTab(3)
                ModuleNews.frmOptionsNews.EnableTabPageOption(False)
            Else
                ModuleNews.frmOptionsNews.EnableTabPageOption(True)
            End If


            ' ShowDialog blocks until the dialog closes. Focus then returns to the main news list
            ' when tab 0 is selected, or else to the active page's list if it has one.
            ModuleNews.frmOptionsNews.ShowDialog()
            If TabControl1.SelectedIndex = 0 Then
                ListView_news.Focus()
            Else
                If PageActive IsNot Nothing AndAlso PageActive.ListView IsNot Nothing Then
                    PageActive.ListView.Focus()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the multimedia radio buttons back into MultimediaType. If none of the three is
    ''' checked, the earlier value is kept.
    ''' </summary>
    Public Sub CheckRadioMultiMeDia()
        Try
            If ModuleNews.frmOptionsNews.RadioButton_multimedia_only.Checked = True Then
                MultimediaType = Multimedia.multimedia_only
            Else
                If ModuleNews.frmOptionsNews.RadioButton_with_multimedia.Checked = True Then
                    MultimediaType = Multimedia.with_multimedia
                Else
                    If ModuleNews.frmOptionsNews.RadioButton_without_multimedia.Checked = True Then
                        MultimediaType = Multimedia.without_multimedia
                    End If
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the dialog's date settings into WhereDate, StartDate, EndDate, PrevNum and
    ''' PrevTypeDate. If no date radio button is checked, WhereDate is left unchanged.
    ''' </summary>
    Public Sub CheckWhereDate()
        Try
            If ModuleNews.frmOptionsNews.RadioButton_date_between.Checked Then
                WhereDate = TypeDate.Between
            ElseIf ModuleNews.frmOptionsNews.RadioButton_date_previous.Checked Then
                WhereDate = TypeDate.Previous
            ElseIf ModuleNews.frmOptionsNews.RadioButton_date_Today.Checked Then
                WhereDate = TypeDate.Current
            End If
            Try
                ' If the end date is before the start date, for example one day earlier so
                ' DateDiff gives -1, the end is moved to the start date in both EndDate and the
                ' picker. This keeps the range from being reversed.
                If DateDiff(DateInterval.Day, ModuleNews.frmOptionsNews.DateTimePicker_start.Value, ModuleNews.frmOptionsNews.DateTimePicker_end.Value) < 0 Then
                    EndDate = ModuleNews.frmOptionsNews.DateTimePicker_start.Value.ToString("yyyy-MM-dd")
                    ModuleNews.frmOptionsNews.DateTimePicker_end.Value = ModuleNews.frmOptionsNews.DateTimePicker_start.Value
                Else
                    EndDate = ModuleNews.frmOptionsNews.DateTimePicker_end.Value.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                ' Fallback only: EndDate is assigned the picker's Date directly rather than the
                ' "yyyy-MM-dd" text.
                EndDate = ModuleNews.frmOptionsNews.DateTimePicker_end.Value
            End Try

            StartDate = ModuleNews.frmOptionsNews.DateTimePicker_start.Value.ToString("yyyy-MM-dd")
            ' The NumericUpDown returns a Decimal, and Convert.ToInt32 turns it into an Integer.
            PrevNum = Convert.ToInt32(ModuleNews.frmOptionsNews.NumericUpDown_number.Value)

            ' Any combo index other than 0, 1 or 2, such as -1 when nothing is selected, leaves
            ' PrevTypeDate unchanged.
            If ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 0 Then
                PrevTypeDate = "H"
            ElseIf ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 1 Then
                PrevTypeDate = "D"
            ElseIf ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 2 Then
                PrevTypeDate = "M"
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always requests page 1 without checking the current page. It relies on CheckPageBotton to
    ''' disable this button on the first page, and on GetNewsSQL to drop the call while a request is
    ''' pending.
    ''' </summary>
    Private Sub Button_first_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_first.Click
        Try
            Dim strTmp As String = ""
            m_CurrentPage = 1
            oTopicNews.Setpage(m_CurrentPage)
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                ' For an active tab page, the page index is saved in that tab's dictPageInfo entry
                ' and the parameters come from GetParam. Otherwise GetStrtemp supplies them. If
                ' the selected tab has no entry in dictPageInfo, Item throws and the Catch reports
                ' the error.
                dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = CurrentPage
                strTmp = oTopicNews.GetParam()
            Else
                strTmp = oTopicNews.GetStrtemp()
            End If
            GetNewsSQL(strTmp)

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + MethodBase.GetCurrentMethod().ToString(), ex)
        End Try
    End Sub

    Private Sub Button_next_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_next.Click
        Try
            NextPage()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves forward only while m_CurrentPage is below TotalPage. For example, on page 4 of 5 it
    ''' moves to page 5 and sends the request. On page 5 of 5 nothing happens, and no request goes
    ''' out.
    ''' </summary>
    Private Sub NextPage()
        Try
            If m_CurrentPage < TotalPage Then
                m_CurrentPage = m_CurrentPage + 1
                oTopicNews.Setpage(m_CurrentPage)
                Dim strTmp As String
                If PageActive IsNot Nothing AndAlso bNewTabActive Then
                    ' Does the same tab-specific bookkeeping as Button_first_Click, so the saved
                    ' page index and the request parameters both reflect the new page.
                    dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = CurrentPage
                    strTmp = oTopicNews.GetParam()
                Else
                    strTmp = oTopicNews.GetStrtemp()
                End If

                GetNewsSQL(strTmp)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

End Class
