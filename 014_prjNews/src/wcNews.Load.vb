' Sets up the news control the first time it is shown. The Load handler decides which tabs stay
' and may lift the news panel out of the tab control. LoadControl then lays out either the
' trade-line order log view or the normal news view, copies the saved filter, highlight and date
' settings into the options dialog, and fetches the first page of news. Helpers parse the
' columnist setting, build the PR premium tab at runtime, map a foreign-news zone to a category
' list, undo escape codes in text, and paint sector highlight colours into the dialog's trees. The
' bloaded and Loaded flags keep each setup from running twice, and frmOptionsNews must exist
' before CheckingTypeDate or SetHighlightSector read it.
Imports System.Text
Imports TorneRel.Libraries.EncryptCharacter
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.Compression
Imports TorneRel.Libraries.BroadcastMsg

Partial Public Class wcNews
    Inherits UserControl


    ''' <summary>
    ''' Runs its setup only while Loaded is False and takes one of two paths. The order-log path
    ''' drops the RSS, columnist and news tabs and fills the area below the option box with
    ''' lvTradeLineOrderLog. The news path restores dialog settings and queries the first page.
    ''' Exceptions go to DetectErrorMsg.
    ''' </summary>
    Public Sub LoadControl()
        Try
            ' Loaded is set only near the end of each path, so an exception earlier in a path
            ' leaves it False and a later call runs the whole setup again.
            If Loaded = False Then

                Dim tmpStr As String
                Dim tmpDateEnd As String
                tmpStr = ""
                tmpDateEnd = ""
                If IsSupportTradLineOrderLog Then
                    pnlStockInsight.Width = 0
                    pnlStockInsight.Visible = False
                    pnlButtonHide.Visible = False
                    TabControl1.TabPages.Remove(RSSFeeds)
                    TabControl1.TabPages.Remove(tpBCSNews)
                    TabControl1.TabPages.Remove(tpColumnist)
                    TabControl1.TabPages.Remove(TabPageNews)
                    ToolTipFirst.SetToolTip(Button_first, "First Page")
                    ToolTipPrev.SetToolTip(Button_previous, "Previous Page")
                    ToolTipNext.SetToolTip(Button_next, "Next Page")
                    ToolTipLast.SetToolTip(Button_last, "Last Page")
                    ToolTipReset.SetToolTip(Button_reset, "Reset all settings")
                    ToolTipOptions.SetToolTip(Button_option, "Setting all news options such as filter by news category or source or sector," & vbCrLf & "highlight news color and setting news date historical")
                    ToolTipLanguage.SetToolTip(Button_language, "Filter news by language such as Thai or English")
                    btnRefreshStockInsight.Visible = False
                    Me.pnlProgressBar.Visible = False
                    Me.pnlRealStockInsight.Visible = False

                    ' The order-log list spans the full width below GroupBox_option. Its Detail
                    ' column is ListView_news.Width - 50 wide, so a news list 1018 wide gives a
                    ' 968-wide column.
                    lvTradeLineOrderLog.Left = 0
                    lvTradeLineOrderLog.Width = Me.Width
                    oListView.ListViewMakeColumnHeaders(lvTradeLineOrderLog, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)
                    lvTradeLineOrderLog.Top = GroupBox_option.Height
                    lvTradeLineOrderLog.Height = Me.Height - GroupBox_option.Height

                    SetGroupBoxPosition()
                    ' Overrides the Left that SetGroupBoxPosition just set (GroupBox_option.Width
                    ' + 1), so the second box sits flush against the first and takes the rest of
                    ' the width.
                    GroupBox_option2.Left = Me.GroupBox_option.Width
                    GroupBox_option2.Width = Me.Width - GroupBox_option.Width

                    SetButtonPosition()
                    lvTradeLineOrderLog.ForeColor = m_FontColor
                    SetBgColor()
                    SetFontSize()
                    SetFontColor()
                    lvTradeLineOrderLog.Focus()
                    ColorDialog1.Color = Me.FontColor
                    Loaded = True
                Else
                    ' Normal news path. The order-log tab is always removed here, and the RSS tab
                    ' is removed only when RSS is not allowed.
                    If CanUseRSS = False Then
                        TabControl1.TabPages.Remove(RSSFeeds)
                    End If
                    TabControl1.TabPages.Remove(tpTradeLineOrderLog)
                    ToolTipFirst.SetToolTip(Button_first, "First Page")
                    ToolTipPrev.SetToolTip(Button_previous, "Previous Page")
                    ToolTipNext.SetToolTip(Button_next, "Next Page")
                    ToolTipLast.SetToolTip(Button_last, "Last Page")
                    ToolTipReset.SetToolTip(Button_reset, "Reset all settings")
                    ToolTipOptions.SetToolTip(Button_option, "Setting all news options such as filter by news category or source or sector," & vbCrLf & "highlight news color and setting news date historical")

                    ToolTipLanguage.SetToolTip(Button_language, "Filter news by language such as Thai or English")
                    SetNewsTabs()
                    btnRefreshStockInsight.Visible = False
                    ' The stock-insight side panel is shown only when the feature is enabled, a
                    ' non-zero width is configured and a path is set. Otherwise the panel and its
                    ' hide button are collapsed to nothing.
                    If CanUseInsightNews AndAlso StockInsightWidth <> 0 AndAlso strStockInsightPath <> "" Then
                        ' Centres the progress bar in pnlLoading and moves it 10 to the left. For
                        ' example, a loading panel 400 wide and a bar 200 wide give x = 200 - 100
                        ' - 10 = 90.
                        pnlProgressBar.Location = New Point((pnlLoading.Width / 2) - (pnlProgressBar.Width / 2) - 10, pnlProgressBar.Top)
                        pnlProgressBar.Visible = True
                        pnlButtonHide.Visible = True
                        ' When the panel is collapsed, it keeps only the width of the hide/show
                        ' button, so it can be expanded again.
                        If DisplayStockInsight Then
                            pnlRealStockInsight.Visible = True
                            btnHideStockInsight.BackgroundImage = My.Resources.hide
                            pnlStockInsight.Width = StockInsightWidth

                        Else
                            pnlRealStockInsight.Visible = False
                            btnHideStockInsight.BackgroundImage = My.Resources.show
                            pnlStockInsight.Width = pnlButtonHide.Width
                        End If
                        If Not WebBrowserNew1 Is Nothing Then
                            WebBrowserNew1.Width = 0
                            WebBrowserNew1.Height = 0
                        End If
                    Else
                        pnlStockInsight.Width = 0
                        pnlStockInsight.Visible = False
                        pnlButtonHide.Visible = False
                    End If
                    SetListViewSizeAndPosition()
                    SetGroupBoxPosition()
                    GroupBox_option2.Left = Me.GroupBox_option.Width
                    GroupBox_option2.Width = Me.Width - GroupBox_option.Width
                    SetButtonPosition()

                    ' The options dialog is created lazily and must exist before the tree, date
                    ' and highlight setup below, which all write into its controls.
                    If frmOptionsNews Is Nothing Then frmOptionsNews = New DialogOptions
                    ' The same saved m_Sector and m_Category strings are applied to both the Thai
                    ' and English trees, so both languages show the same checked items.
                    oSource.CheckStartValueProperty(frmOptionsNews.TreeView_source_Customize, m_Source)
                    oSector.CheckStartValueProperty(frmOptionsNews.TreeView_sector_th, m_Sector)
                    oSector.CheckStartValueProperty(frmOptionsNews.TreeView_sector_eng, m_Sector)
                    oCategory.CheckStartValueProperty(frmOptionsNews.TreeView_category_th, m_Category)
                    oCategory.CheckStartValueProperty(frmOptionsNews.TreeView_category_eng, m_Category)

                    If m_HighLightStock <> "" Then
                        SetHighlightStock()
                    End If
                    If m_HighLightSector <> "" Then
                        SetHighlightSector()
                    End If
                    If m_CheckBoxHighlight = True Then
                        frmOptionsNews.CheckBox_highlight.Checked = True
                    End If
                    ' Enables or disables the dialog's date controls to match the date radio
                    ' button that was restored.
                    CheckingTypeDate()

                    ' If StartDate or EndDate cannot be converted with CDate, the error is
                    ' swallowed and the pickers keep whatever value they held.
                    Try
                        frmOptionsNews.DateTimePicker_start.Value = CDate(StartDate)
                        frmOptionsNews.DateTimePicker_end.Value = CDate(EndDate)
                    Catch ex As Exception
                    End Try
                    frmOptionsNews.NumericUpDown_number.Value = PrevNum
                    ' Maps the saved period unit H, D or M to combo index 0, 1 or 2. Any other
                    ' value leaves the selection unchanged here.
                    If PrevTypeDate = "H" Then
                        frmOptionsNews.ComboBox_time.SelectedIndex = 0
                    ElseIf PrevTypeDate = "D" Then
                        frmOptionsNews.ComboBox_time.SelectedIndex = 1
                    ElseIf PrevTypeDate = "M" Then
                        frmOptionsNews.ComboBox_time.SelectedIndex = 2
                    End If
                    SetButtonLanguage(True)

                    ' The topic filter string is built first and SaveDateTimePage runs before
                    ' GetNewsSQL, so the query uses both the current topic and the saved page
                    ' dates.
                    oTopicNews.SetValueStrTemp()

                    tmpStr = oTopicNews.GetStrtemp

                    SaveDateTimePage()
                    GetNewsSQL(tmpStr)

                    ListView_news.ForeColor = m_FontColor
                    ListViewRSS.ForeColor = m_FontColor

                    CheckPageBotton()
                    CheckWhereDate()
                    ' After the date checks, any unit other than H or D is forced to index 2,
                    ' which also covers values the earlier mapping skipped.
                    If PrevTypeDate <> "H" AndAlso PrevTypeDate <> "D" Then frmOptionsNews.ComboBox_time.SelectedIndex = 2

                    SetBgColor()
                    SetFontSize()
                    SetFontColor()

                    ListView_news.Focus()

                    FlagHighLight = True

                    ' With no symbol filter, the search boxes show the placeholder words "Symbol"
                    ' and "Keyword". Otherwise they show the upper-cased symbol and the saved
                    ' topic.
                    If FilterSymbol = "" Then
                        Box_searchsymbol.Text = "Symbol"
                        TextBox_search.Text = "Keyword"
                    Else
                        Box_searchsymbol.Text = FilterSymbol.ToUpper
                        TextBox_search.Text = Topic
                    End If
                    initialAutoComplete()

                    ' Loaded is set before the remaining tree and colour setup, so a failure in
                    ' those steps does not cause the setup to be repeated.
                    Loaded = True

                    oSource.CheckShowTreeviewSource(frmOptionsNews.TreeView_source_Customize, NewsSource)
                    ColorDialog1.Color = FontColor
                    SetBgToolStripColor()
                    SetFontToolStripColor()
                    SetBgTextBoxColor()
                    SetFontTextBoxColor()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Today disables all four date inputs and returns early. Between enables only the two date
    ''' pickers. Previous enables only the count and the unit combo. If no radio button is checked,
    ''' nothing changes. The Previous check runs on its own after the Between branch.
    ''' </summary>
    Public Sub CheckingTypeDate()
        Try
            If frmOptionsNews.RadioButton_date_Today.Checked = True Then
                frmOptionsNews.DateTimePicker_start.Enabled = False
                frmOptionsNews.DateTimePicker_end.Enabled = False
                frmOptionsNews.NumericUpDown_number.Enabled = False
                frmOptionsNews.ComboBox_time.Enabled = False
                frmOptionsNews.DateTimePicker_start.Enabled = False
                frmOptionsNews.DateTimePicker_end.Enabled = False
                frmOptionsNews.NumericUpDown_number.Enabled = False
                frmOptionsNews.ComboBox_time.Enabled = False
                Exit Sub
            ElseIf frmOptionsNews.RadioButton_date_between.Checked = True Then
                frmOptionsNews.DateTimePicker_start.Enabled = True
                frmOptionsNews.DateTimePicker_end.Enabled = True
                frmOptionsNews.NumericUpDown_number.Enabled = False
                frmOptionsNews.ComboBox_time.Enabled = False
            End If
            If frmOptionsNews.RadioButton_date_previous.Checked = True Then
                frmOptionsNews.DateTimePicker_start.Enabled = False
                frmOptionsNews.DateTimePicker_end.Enabled = False
                frmOptionsNews.NumericUpDown_number.Enabled = True
                frmOptionsNews.ComboBox_time.Enabled = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Value is passed ByRef, so the caller's variable is also replaced with the decoded text. The
    ''' function has no As clause, so its result is typed Object. The escape tokens are replaced in
    ''' order; for example, "A&amp;44B&amp;lt;C" becomes "A,B&lt;C". An empty or whitespace-only
    ''' value is returned unchanged. A Nothing value fails at Trim, the error is reported, and
    ''' Nothing is returned.
    ''' </summary>
    Private Function Decode(ByRef Value As String)
        Dim strRet As String = ""
        Try
            If Value.Trim <> "" Then
                strRet = Replace(Value, "&166", "|")
                strRet = Replace(strRet, "&59", ";")
                strRet = Replace(strRet, "&44", ",")
                strRet = Replace(strRet, "&34", ChrW(34))
                strRet = Replace(strRet, "&39", "'")
                strRet = Replace(strRet, "&58", ":")
                strRet = Replace(strRet, "&35", "#")
                strRet = Replace(strRet, "&nbsp;", " ")
                strRet = Replace(strRet, "&gt;", ">")
                strRet = Replace(strRet, "&lt;", "<")
                Value = strRet
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return Value
    End Function

    Private Function SubStringErrorMsg(strRet As String) As String
        Dim MainMsg As String = ""
        Try

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return MainMsg
    End Function

    ''' <summary>
    ''' TabeFinColumnist has the form "flag;tab title". For example, "Y;Columnist" enables the tab
    ''' and titles it "Columnist". An empty value or a lone "N" leaves the tab disabled. With
    ''' "N;Title" the tab stays disabled but its text is still set to "Title", because any second
    ''' part is applied whatever the flag is. The flag check ignores case and surrounding spaces.
    ''' </summary>
    Private Sub InitialeFinColumnistAuth()
        Try
            CanUseeFinColumnist = False
            If TabeFinColumnist <> "" AndAlso TabeFinColumnist.Trim.ToUpper <> "N" Then
                Dim arrColumnist As String()
                arrColumnist = Split(TabeFinColumnist, ";")
                If arrColumnist(0).Trim.ToUpper = "Y" Then
                    CanUseeFinColumnist = True
                End If
                If arrColumnist.Length >= 2 Then
                    tpColumnist.Text = arrColumnist(1).Trim
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' bloaded is set in Finally, so this handler does its work only once, even if it fails
    ''' partway. The columnist and PR tabs are settled first, because the nested checks below need
    ''' to know whether any tab besides news remains.
    ''' </summary>
    Private Sub wcNews_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If Not bloaded Then
                InitialeFinColumnistAuth()
                If CanUseeFinColumnist = False Then
                    TabControl1.TabPages.Remove(tpColumnist)
                End If
                InitialPRSpecialNewsTab()
                If CanUseRSS = False Then
                    If strNewTab = "" OrElse strNewTab.ToUpper = "N" Then
                        If TabSectorHighlight = "" OrElse TabSectorHighlight.Trim.ToUpper() = "N" Then
                            If CanUseeFinColumnist = False Then
                                ' Runs only when the RSS, new, sector-highlight and columnist tabs
                                ' are all off. The news panel is undocked before it is moved, then
                                ' re-docked to Fill in the control itself, and the now-unneeded
                                ' tab control is hidden.
                                PanelNews.Dock = DockStyle.None
                                TabPageNews.Controls.Remove(PanelNews)
                                TabControl1.Visible = False
                                Me.Controls.Add(PanelNews)
                                PanelNews.Dock = DockStyle.Fill
                                Me.HorizontalScroll.Enabled = False
                                Try
                                    ' Removing and re-adding the stock-insight panel moves it to
                                    ' the end of Controls, which changes where docking places it
                                    ' relative to the filled news panel. Any error in this step is
                                    ' ignored.
                                    If CanUseInsightNews Then
                                        pnlTopStockInsight.Visible = False
                                        pnlStockInsight.Dock = DockStyle.None
                                        Me.Controls.Remove(pnlStockInsight)
                                        Me.Controls.Add(pnlStockInsight)
                                        pnlStockInsight.Dock = DockStyle.Right
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        Finally
            bloaded = True
        End Try
    End Sub

    ''' <summary>
    ''' When PR premium news is off, its tab is removed. When it is on, a list view styled like the
    ''' main news list is built at runtime and placed on that tab. It is registered in
    ''' oListOfNewsPRPremiumTabs with its category IDs, tab text and position.
    ''' </summary>
    Private Sub InitialPRSpecialNewsTab()
        Try
            If bSupportPRPremiumNews = False Then TabControl1.TabPages.Remove(tpPRPremiumNews)
            If bSupportPRPremiumNews Then
                Dim oNewsTab As New clsNewsTab
                Dim lvNews As New ListView
                Dim colNO As ColumnHeader = New ColumnHeader()
                Dim colAVG As ColumnHeader = New ColumnHeader()

                lvNews.AutoArrange = False
                lvNews.BorderStyle = System.Windows.Forms.BorderStyle.None
                lvNews.BackColor = System.Drawing.Color.Black
                lvNews.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {colNO, colAVG})
                lvNews.Cursor = System.Windows.Forms.Cursors.Hand
                lvNews.Dock = System.Windows.Forms.DockStyle.Fill
                lvNews.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
                lvNews.ForeColor = System.Drawing.Color.Yellow
                lvNews.FullRowSelect = True
                lvNews.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
                lvNews.LabelWrap = False
                lvNews.Location = New System.Drawing.Point(0, 36)
                lvNews.Margin = New System.Windows.Forms.Padding(0)
                lvNews.MultiSelect = False
                lvNews.Name = "ListView_news_pr_premium"
                lvNews.ShowGroups = False
                lvNews.Size = New System.Drawing.Size(1018, 566)
                lvNews.SmallImageList = ImageList1
                lvNews.TabIndex = 3
                lvNews.UseCompatibleStateImageBehavior = False
                lvNews.View = System.Windows.Forms.View.Details

                oListView.ListViewMakeColumnHeaders(lvNews, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)

                lvNews.Top = GroupBox_option.Height
                lvNews.Height = Me.Height - GroupBox_option.Height

                ' The runtime list reuses the main news list's event handlers, so clicks, keys and
                ' resizing behave the same as on ListView_news.
                AddHandler lvNews.Click, AddressOf Me.GroupBox_option_Click
                AddHandler lvNews.DoubleClick, AddressOf Me.ListView_news_DoubleClick
                AddHandler lvNews.KeyDown, AddressOf Me.ListView_news_KeyDown
                AddHandler lvNews.KeyPress, AddressOf Me.ListView_news_KeyPress
                AddHandler lvNews.MouseDown, AddressOf Me.ListView_news_MouseDown
                AddHandler lvNews.MouseUp, AddressOf Me.ListView_news_MouseUp
                AddHandler lvNews.Resize, AddressOf Me.ListView_news_Resize

                SetControlText(tpPRPremiumNews, PRPremiumNewsTabName)
                tpPRPremiumNews.Controls.Add(lvNews)

                ' "6904" is the ID used unless the category dictionary has keys. If it does, the
                ' ID becomes the keys joined by commas; for example, keys "10" and "20" give
                ' "10,20".
                oNewsTab.ID = "6904"

                Dim sbCatId As New StringBuilder

                If dictPRPremiumNewsCatId Is Nothing = False AndAlso dictPRPremiumNewsCatId.Count > 0 Then
                    For Each strKey As String In dictPRPremiumNewsCatId.Keys
                        ' A non-zero Length counts as True, so a comma is added only before the
                        ' second and later keys.
                        If sbCatId.Length Then
                            sbCatId.Append(",")
                        End If
                        sbCatId.Append(strKey)
                    Next

                    If sbCatId.Length Then
                        oNewsTab.ID = sbCatId.ToString.Trim
                    End If
                End If

                oNewsTab.Create = False
                ' The tab's Index is one more than the current page count at the time it is
                ' created.
                oNewsTab.Index = TabControl1.TabPages.Count + 1
                oNewsTab.TabPage = tpPRPremiumNews
                oNewsTab.ListView = lvNews
                oNewsTab.TabText = PRPremiumNewsTabName
                oListOfNewsPRPremiumTabs.Add(oNewsTab)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing if Category is already set. Otherwise it maps the NewsForeign zone to a list of
    ''' quoted codes separated by commas. A zone that matches no case leaves Category empty.
    ''' </summary>
    Public Sub SetIndexZone()
        If Category <> "" Then Exit Sub
        Select Case NewsForeign
            Case IndexZone.AsiaZone
                Category = "'4704','4706','4707','4709','4710','4711','4713','4714','4715','4716','4717'"
            Case IndexZone.AustraliaZone
                Category = "'4701','4718'"
            Case IndexZone.AmericaZone
                Category = "'4708'"
            Case IndexZone.EuropeZone
                Category = "'4702','4703','4705'"
            Case IndexZone.TradingHour
                Category = "'4798','4799'"
        End Select
    End Sub

    ''' <summary>
    ''' Pins both option boxes to the top edge with a 1-pixel inset and places Label_date 10 pixels
    ''' to the right of Button_last. It calls SetButtonPosition itself, so callers that call
    ''' SetButtonPosition again run it twice.
    ''' </summary>
    Private Sub SetGroupBoxPosition()
        Try
            GroupBox_option.Left = 1
            GroupBox_option.Top = 1
            GroupBox_option2.Left = GroupBox_option.Width + 1
            GroupBox_option2.Top = 1
            Label_date.Left = Button_last.Left + Button_last.Width + 10

            SetButtonPosition()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' m_HighLightSector has the form "key,htmlColour;key,htmlColour". First every node is reset to
    ''' FontColor, or to Silver on a white background in TFEX-only mode. Then each listed sector's
    ''' colour is painted into both language trees and the listed keys are re-checked.
    ''' </summary>
    Private Sub SetHighlightSector()
        Dim strCheckStart As String
        Dim arrTemp As String()
        Dim arrSector As String()
        Dim arrSectorKey As String
        Dim intTreeSector As Integer
        Dim k As Integer
        Try
            arrTemp = Nothing
            arrSector = Nothing
            strCheckStart = ""
            arrTemp = Split(m_HighLightSector, ";")
            If SupportTfexOnly = False Then
                For intTreeSector = 0 To frmOptionsNews.TreeView_highlight_eng.Nodes.Count - 1
                    frmOptionsNews.TreeView_highlight_eng.Nodes(intTreeSector).ForeColor = FontColor
                Next

                For intTreeSector = 0 To frmOptionsNews.TreeView_highlight_th.Nodes.Count - 1
                    frmOptionsNews.TreeView_highlight_th.Nodes(intTreeSector).ForeColor = FontColor
                Next
            Else
                For intTreeSector = 0 To frmOptionsNews.TreeView_highlight_eng.Nodes.Count - 1
                    frmOptionsNews.TreeView_highlight_eng.Nodes(intTreeSector).ForeColor = Color.Silver
                Next

                For intTreeSector = 0 To frmOptionsNews.TreeView_highlight_th.Nodes.Count - 1
                    frmOptionsNews.TreeView_highlight_th.Nodes(intTreeSector).ForeColor = Color.Silver
                Next
                frmOptionsNews.TreeView_highlight_th.BackColor=Color.White
                frmOptionsNews.TreeView_highlight_eng.BackColor=Color.White
            End If
            ' HashSector is rebuilt from scratch on every call. In TFEX-only mode it stays empty,
            ' so no sector ends up checked.
            HashSector.Clear()
            frmOptionsNews.TreeView_highlight_eng.CheckBoxes = False
            frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True

            frmOptionsNews.TreeView_highlight_th.CheckBoxes = False
            frmOptionsNews.TreeView_highlight_th.CheckBoxes = True
            'Set color sector into treeview
            If SupportTfexOnly = False Then
                ' An entry without a comma makes arrSector(1) out of range, and the outer handler
                ' then skips all remaining entries and the check setup. Entries with an empty key
                ' are ignored.
                For k = 0 To arrTemp.Length - 1
                    arrSector = Split(arrTemp(k), ",")
                    If arrSector(0) <> "" Then
                        If Not HashStock.Contains(arrSector(0).ToString) Then
                            HashSector.Add(arrSector(0), ColorTranslator.FromHtml(arrSector(1)))
                        End If
                        ' Nodes are looked up by their Name key. A key with no matching node
                        ' returns Nothing and raises an error that ends the method.
                        frmOptionsNews.TreeView_highlight_eng.Nodes(arrSector(0).ToString).ForeColor = ColorTranslator.FromHtml(arrSector(1))
                        frmOptionsNews.TreeView_highlight_th.Nodes(arrSector(0).ToString).ForeColor = ColorTranslator.FromHtml(arrSector(1))
                    End If
                Next
            End If

            ' Builds the checked-item string in the same form the tree helper takes elsewhere. For
            ' example, keys A and B give "'A';'B'", in HashSector's enumeration order.
            arrSectorKey = ""
            For Each arrSectorKey In HashSector.Keys
                If strCheckStart = "" Then
                    strCheckStart = "'" & arrSectorKey & "'"
                Else
                    strCheckStart = strCheckStart & ";" & "'" & arrSectorKey & "'"
                End If
            Next
            frmOptionsNews.TreeView_highlight_th.CheckBoxes = True
            frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True

            oSectorHighlight.CheckStartValueProperty(frmOptionsNews.TreeView_highlight_th, strCheckStart)
            oSectorHighlight.CheckStartValueProperty(frmOptionsNews.TreeView_highlight_eng, strCheckStart)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

End Class
