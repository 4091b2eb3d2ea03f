' Turns a paged news response into rows of the news list and runs the search and reset actions of
' the news control. AsignNews_to_ListView splits the response into a page count and '#'-separated
' rows. For each row it picks an image index, headline text and fore color from the highlight
' tables HashSector, HashStock and dictNewsTypeColor. Button_search_Click and Button_reset_Click
' copy settings into oTopicNews.obj and reload through CreateListView or GetNewsSQL; reset also
' empties those tables and restores the options form. AddHighlightSymbol fills TempHashStock with
' symbol colors the user picks, and dictPageInfo keeps each tab's paging and search settings.
Imports efinTools.Utillities.WebBrowser
Imports System.Text
Imports TorneRel.Libraries.EncryptCharacter

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

#Region "Variable New"

#Region "Tab"

#End Region

#End Region

    ''' <summary>
    ''' Expects rows joined by ',,' with columns joined by '#', followed by '|' and the total page
    ''' count. Any failure is reported through DetectErrorMsg, and the Finally block always
    ''' re-enables reset and raises the load events, so callers see completion even after an error.
    ''' </summary>
    Public Sub AsignNews_to_ListView(ByVal strTmp As String)
        Try
            ' Tag codes searched for as substrings of column 5; a match replaces the image chosen
            ' from column 10.
            Dim strTag_PremiumNews As String = "6700"
            Dim strTag_Dilemma As String = "6800"
            Dim strTag_Review As String = "6900"
            Dim strTag_EFT As String = "7300"
            ' Image index for the row, where -1 means no image; it is set back to -1 for each row.
            Dim strSubImageName As Integer = -1
            Dim strHeadLine As String = ""
            Dim strSource As String = ""
            Dim strStockCode As String = ""
            Dim sbrTmep As New StringBuilder

            '>>View News Header in Resource Tab    
            ListView_news.Items.Clear()
            NotYetReadEFT = 0
            TabPageNews.Text = "ALL News"
            '<<View News Header in Resource Tab
            If Trim(strTmp) <> "" Then
                Dim arrTemp() As String
                ' Only the last '|' piece is the page count, so the row text itself may contain
                ' '|'.
                arrTemp = Split(strTmp, "|", -1, CompareMethod.Text)
                Dim ArrTempDate() As String

                ' With exactly two pieces, piece 0 holds the rows and piece 1 the page count; with
                ' one piece TotalPage keeps its earlier value.
                If arrTemp.Length = 2 Then
                    TotalPage = arrTemp(1)
                ElseIf arrTemp.Length > 2 Then
                    sbrTmep.Length = 0
                    For intIdx As Integer = 0 To UBound(arrTemp)
                        ' Every piece except the last is rejoined with '|', so 'a|b|7' leaves
                        ' 'a|b' as the rows in arrTemp(0) and '7' as TotalPage.
                        If intIdx <> arrTemp.Length - 1 Then
                            If sbrTmep.Length <> 0 Then
                                sbrTmep.Append("|")
                            End If
                            sbrTmep.Append(arrTemp(intIdx))
                        End If

                    Next
                    arrTemp(0) = sbrTmep.ToString.Trim
                    TotalPage = arrTemp(arrTemp.Length - 1)
                End If
                ' The caption shows the position as 'Page : current/total'.
                GroupBox_option.Text = "Page : " & CurrentPage & "/" & TotalPage
                ' Copies the page position and the search settings held in oTopicNews.obj into the
                ' selected tab's entry; a tab without an entry is skipped.
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) = True Then
                    Dim oCurPageInfo = dictPageInfo(TabControl1.SelectedTab)
                    oCurPageInfo.TextDateTime = "Page : " & CurrentPage & "/" & TotalPage
                    oCurPageInfo.TotalPage = TotalPage
                    oCurPageInfo.CurPageIdx = CurrentPage
                    oCurPageInfo.PrevDateType = oTopicNews.obj.strPrevtype
                    oCurPageInfo.Prevnum = oTopicNews.obj.strPrevnum
                    oCurPageInfo.WhereDate = oTopicNews.obj.intWheredate
                    oCurPageInfo.MultimediaType = oTopicNews.obj.intMultimedia
                    oCurPageInfo.StartDate = oTopicNews.obj.strStartdate
                    oCurPageInfo.EndDate = oTopicNews.obj.strEnddate
                    oCurPageInfo.TextKeyword = oTopicNews.obj.strTopic
                    oCurPageInfo.TextSearch = oTopicNews.obj.strFiltersymbol
                    oCurPageInfo.DateTime = oTopicNews.GetTextDateTme
                End If
                If Trim(arrTemp(0)) <> "" Then

                    Dim ArrRow() As String
                    ' Rows are split on ',,' and their columns on '#'; blank rows are ignored.
                    ArrRow = Split(arrTemp(0), ",,", -1, CompareMethod.Text) 'split news row

                    Dim strNewsStockCode As String = "" 'use to get list of symbol
                    Dim strNewsSector As String = ""  'use to get list of highlight sector
                    Dim strNewsRelateCode As String = ""
                    Dim strDateTime As String
                    Dim strHeadLineResult As clsNewsForeColorItem = Nothing

                    For int_i = 0 To ArrRow.Length - 1
                        If Trim(ArrRow(int_i)) <> "" Then

                            Dim ArrCol() As String
                            ' Cleared for each row so a color result never carries over; it later
                            ' decides the headline format, the review image and the last-resort
                            ' color.
                            strHeadLineResult = Nothing
                            ArrCol = Split(ArrRow(int_i), "#", -1, CompareMethod.Text)

                            ' Rows need at least six columns: this read sits outside the per-row
                            ' Try, so a shorter row ends the whole listing through the outer
                            ' handler.
                            If ArrCol(5).Trim <> "" Then
                                strHeadLineResult = ModuleNews.GetNewsForeColor(ArrCol(5).Trim)
                            End If

                            ' Any other error in a row, such as a date field with no space, drops
                            ' only that row and the loop goes on.
                            Try
                                If Trim(ArrCol(2)) <> "" Then
                                    ArrTempDate = Split(ArrCol(2), " ")

                                    Try
                                        Dim oDateTmep = CDate(ArrTempDate(0)) 'Format 2013-03-19
                                        Dim oFirstDateTmep = CDate(oDateTmep.ToString("yyyy-MM-dd"))
                                        Dim oSecondDateTmep = CDate(CurrentDate)
                                        ' Both dates are cut to their day before comparing, so the
                                        ' hour does not count. A row dated before CurrentDate
                                        ' shows day, month and two-digit year plus the time; a row
                                        ' of the current day or later shows only the time.
                                        If DateDiff(DateInterval.Day, oFirstDateTmep, CDate(oSecondDateTmep.ToString("yyyy-MM-dd"))) > 0 Then
                                            strDateTime = CDate(ArrTempDate(0)).ToString("dd/MM/yy") & " " & ArrTempDate(1)
                                        Else
                                            strDateTime = ArrTempDate(1)
                                        End If
                                    Catch ex As Exception
                                        ' If the date part cannot be converted, only the time part
                                        ' is shown.
                                        strDateTime = ArrTempDate(1)
                                    End Try

                                    strSubImageName = -1
                                    ' Column 10 maps 1, 2 and 3 to images 0, 1 and 2, and 4 to
                                    ' image 7; any other value leaves -1. Rows with 4 are dropped
                                    ' when the control is set to without_multimedia.
                                    If UBound(ArrCol) > 9 Then 'there are image(sentiment) columns in array.
                                        If Val(ArrCol(10)) = 1 Then
                                            strSubImageName = 0
                                        ElseIf Val(ArrCol(10)) = 2 Then
                                            strSubImageName = 1
                                        ElseIf Val(ArrCol(10)) = 3 Then
                                            strSubImageName = 2
                                        ElseIf Val(ArrCol(10)) = 4 Then
                                            If m_Multimedia <> Multimedia.without_multimedia Then
                                                strSubImageName = 7
                                            Else
                                                ' The row is skipped and listing continues with
                                                ' the next row.
                                                Continue For
                                            End If
                                        End If
                                    End If

                                    ' Checked in order, so only the first tag found applies.
                                    ' Example: column 10 gives image 1 and column 5 contains the
                                    ' second tag, so the image becomes 4. The review tag sets
                                    ' image 6 only when GetNewsForeColor gave no result for the
                                    ' row.
                                    If InStr(ArrCol(5), strTag_PremiumNews, CompareMethod.Text) > 0 Then
                                        strSubImageName = 3
                                    ElseIf InStr(ArrCol(5), strTag_Dilemma, CompareMethod.Text) > 0 Then
                                        strSubImageName = 4
                                    ElseIf InStr(ArrCol(5), strTag_Review, CompareMethod.Text) > 0 Then
                                        If strHeadLineResult Is Nothing = True Then 'no news from other model.
                                            strSubImageName = 6
                                        End If
                                    ElseIf InStr(ArrCol(5), strTag_EFT, CompareMethod.Text) > 0 Then
                                        strSubImageName = 8
                                    End If
                                    Dim strStockCodeTmp As String = ""
                                    If ArrCol(4) <> "" Then

                                        strSource = oSource.CheckSource(ArrCol(4))
                                    End If
                                    If ArrCol(0) <> "" Then
                                        ' The decoded code goes into the row data without brackets
                                        ' and into the headline inside brackets; an empty column
                                        ' shows '[ - ]'.
                                        strStockCodeTmp = oEncryptDecrypt.Decode(ArrCol(0))
                                        strStockCode = "[ " & oEncryptDecrypt.Decode(ArrCol(0)) & " ]"
                                    Else
                                        strStockCode = "[ - ]"
                                    End If
                                    ' When GetNewsForeColor returned a positive result and
                                    ' PRPremiumNewsHeadlineFormat is set, the column 1 text is
                                    ' placed into that format string; the leading time, source and
                                    ' code are added either way.
                                    If Not (strHeadLineResult Is Nothing) AndAlso strHeadLineResult.result AndAlso PRPremiumNewsHeadlineFormat <> "" Then
                                        strHeadLine = strDateTime & "  " & strSource & "  " & strStockCode & "  " & String.Format(PRPremiumNewsHeadlineFormat, ArrCol(1))
                                    Else
                                        strHeadLine = strDateTime & "  " & strSource & "  " & strStockCode & "  " & ArrCol(1)
                                    End If
                                    strNewsSector = ""
                                    strNewsStockCode = ""
                                    strNewsRelateCode = ""
                                    ' Columns 12 to 14 are optional; shorter rows pass empty
                                    ' strings in their place.
                                    If ArrCol.Length >= 13 Then
                                        strNewsSector = ArrCol(12).Trim
                                    End If
                                    If ArrCol.Length >= 14 Then
                                        strNewsStockCode = ArrCol(13).Trim
                                    End If
                                    If ArrCol.Length >= 15 Then
                                        strNewsRelateCode = ArrCol(14).Trim
                                    End If
                                    ' The extra row data is built as ';'-joined strings: column 3,
                                    ' the date part and column 7, then the decoded code, source,
                                    ' sectors, stocks and related code. The new row is last in the
                                    ' list, which is why the color calls below use Items.Count -
                                    ' 1.
                                    oListView.ListViewMakeRow(ArrCol(5), ListView_news, strSubImageName, ArrCol(3) & ";" & ArrTempDate(0) & ";" & ArrCol(7), strStockCodeTmp & ";" & strSource & ";" & strNewsSector & ";" & strNewsStockCode & ";" & strNewsRelateCode,
                                                              strHeadLine)
                                    Dim bCheckOther As Boolean = False
                                    ' Rows with image 3 take m_HotNewsColor and skip every other
                                    ' color rule.
                                    If strSubImageName = 3 Then  'premiun news change color to red.
                                        oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, m_HotNewsColor)
                                    Else
                                        ' With highlighting checked, a sector color keyed by
                                        ' column 6 is applied first and a stock color second, so a
                                        ' row matching both ends with the stock color.
                                        If ArrCol(6) <> "" Then
                                            If ModuleNews.frmOptionsNews.CheckBox_highlight.Checked = True Then
                                                If HashSector.Contains(ArrCol(6)) = True Then
                                                    oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, HashSector(ArrCol(6)))
                                                    bCheckOther = True
                                                End If

                                            End If

                                        End If
                                        '1.ArrCol(0) != NULL
                                        '2.group stock highlight TRUE
                                        '3.Have contained symbol in List Highlight
                                        If oEncryptDecrypt.Decode(ArrCol(0)) <> "" Then
                                            If ModuleNews.frmOptionsNews.CheckBox_highlight.Checked = True Then
                                                If HashStock.Contains(oEncryptDecrypt.Decode(ArrCol(0))) = True Then
                                                    oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, HashStock(oEncryptDecrypt.Decode(ArrCol(0))))
                                                    bCheckOther = True
                                                End If
                                            End If
                                        End If

                                        ' Used only when neither highlight applied: the first
                                        ' dictNewsTypeColor key found inside column 5 gives the
                                        ' color, read as an HTML color string. An error from a bad
                                        ' color string is swallowed and leaves the row without
                                        ' this color.
                                        If bCheckOther = False AndAlso dictNewsTypeColor IsNot Nothing AndAlso dictNewsTypeColor.Count > 0 Then
                                            Dim strRemarkKeyFont As String = ArrCol(5)
                                            If strRemarkKeyFont <> "" Then
                                                Try
                                                    For Each key As String In dictNewsTypeColor.Keys
                                                        If InStr(strRemarkKeyFont, key, CompareMethod.Text) > 0 Then
                                                            ' A row with a GetNewsForeColor result leaves the
                                                            ' loop without setting bCheckOther, so the step
                                                            ' below can use that result's color instead.
                                                            If strHeadLineResult Is Nothing = False Then
                                                                Exit For
                                                            End If
                                                            Dim NewColor = ColorTranslator.FromHtml(dictNewsTypeColor.Item(key))
                                                            oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, NewColor)
                                                            bCheckOther = True
                                                            Exit For
                                                        End If
                                                    Next
                                                Catch ex As Exception

                                                End Try
                                            End If

                                        End If


                                        ' Last rule: the GetNewsForeColor color, applied only when
                                        ' no earlier rule colored the row.
                                        If bCheckOther = False AndAlso strHeadLineResult Is Nothing = False AndAlso strHeadLineResult.result Then
                                            oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, strHeadLineResult.color)
                                        End If
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
            End If
            ' An empty result shows one placeholder row with the text from GetTextResultSearch and
            ' sets TotalPage to 1.
            If ListView_news.Items.Count = 0 Then
                oListView.ListViewMakeRow("", ListView_news, -1, "", "", CStr(GetTextResultSearch()))
                TotalPage = 1
            End If
            SendSourceNameToMain()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & _
                                        System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' Runs even after an error, so the loading state is cleared and Button_reset, which
            ' Button_reset_Click checks first, becomes usable again.
            FlagGetWs = True
            Button_reset.Enabled = True
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
        End Try
    End Sub


    ''' <summary>
    ''' A Nothing sender marks a call from code rather than a click; the date range is then narrowed
    ''' to the start date alone.
    ''' </summary>
    Public Sub Button_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_search.Click
        Try
            bResetFixbugSearch = True
            Dim sqlstrTmep As String = ""
            ' Strips the 'Keyword' placeholder so it is not searched for; a new search always
            ' starts on page 1.
            TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")
            CurrentPage = 1
            If sender Is Nothing Then
                oTopicNews.SetValueStrTemp()
                oTopicNews.obj.strEnddate = oTopicNews.obj.strStartdate
            End If
            oTopicNews.SetSearch()
            ' dictPageInfo.Item throws when the selected tab has no entry; the error is reported
            ' and the reload below does not run.
            dictPageInfo.Item(TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo.Item(TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic
            ' With an active page and bNewTabActive set, the list is rebuilt through
            ' CreateListView; otherwise the query string from oTopicNews.GetStrtemp is sent to
            ' GetNewsSQL.
            If Me.PageActive IsNot Nothing AndAlso bNewTabActive = True Then
                CreateListView(Me.PageActive)

            Else
                If Me.PageActive IsNot Nothing AndAlso bNewTabActive = True Then
                    sqlstrTmep = oTopicNews.GetParam()
                Else
                    sqlstrTmep = oTopicNews.GetStrtemp()
                End If
                GetNewsSQL(sqlstrTmep)
            End If

            ' ItemChanged is raised only when the search finished without an error.
            RaiseEvent ItemChanged()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & _
                                         System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub
    Public Sub Button_reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_reset.Click
        Try
            Dim sql As String
            Dim CurrentDateType As String
            Dim NumDate As String
            ' Button_reset is enabled again in the Finally block of AsignNews_to_ListView, so a
            ' reset while it is disabled does nothing. bIsReset stays True while the reset runs.
            If Button_reset.Enabled = False Then Exit Sub
            bIsReset = True
            ModuleNews.frmOptionsNews.RefNews = Me
            sql = ""

            NumDate = ""


            'Clear all 
            Source = oSource.ClearArr()
            ' The source, sector and category filters and the sector highlights are replaced by
            ' what ClearArr returns, and highlighting is switched back on.
            Sector = oSector.ClearArr()
            Category = oCategory.ClearArr()
            HighLightSector = oSectorHighlight.ClearArr()
            ModuleNews.frmOptionsNews.CheckBox_highlight.Checked = True
            CheckBoxHighlight = True
            Topic = ""
            FilterSymbol = ""

            ' On the active page's tab, unless it is the first tab, the range becomes
            ' previous-period type 'M' with count 3 and WhereDate 1; elsewhere it is the single
            ' day CurrentDate with WhereDate TypeDate.Current.
            If PageActive IsNot Nothing AndAlso TabControl1.SelectedTab Is PageActive.TabPage AndAlso TabControl1.SelectedIndex <> 0 Then
                NumDate = 3
                CurrentDateType = "M"
                Me.WhereDate = CInt(1)
                Me.PrevTypeDate = CurrentDateType
                Me.PrevNum = NumDate
                oTopicNews.obj.intWheredate = Me.WhereDate
                oTopicNews.obj.strPrevnum = Me.PrevNum
                oTopicNews.obj.strPrevtype = Me.PrevTypeDate
            Else
                StartDate = CurrentDate
                EndDate = CurrentDate
                WhereDate = TypeDate.Current
                PrevNum = 1
                oTopicNews.obj.intWheredate = Me.WhereDate
            End If
            ' When _booBudistDate is False, CurrentDate goes through CDate; otherwise it is parsed
            ' exactly with the invariant culture.
            If _booBudistDate = False Then
                ModuleNews.frmOptionsNews.DateTimePicker_start.Value = CDate(CurrentDate)
                ModuleNews.frmOptionsNews.DateTimePicker_end.Value = CDate(CurrentDate)
            Else
                Dim formatParse As String = "yyyy-MM-dd HH:mm:ss"
                Dim date1 As DateTime
                Dim date2 As String = CurrentDate
                Dim Formatpare As String = ""
                ' The format comes from the text: '-' and ':' give date and time, '-' alone gives
                ' date only, anything else time only. If the exact parse fails the pickers keep
                ' their values.
                If InStr(date2, "-", CompareMethod.Text) > 0 AndAlso _
                    InStr(date2, ":", CompareMethod.Text) > 0 Then
                    Formatpare = "yyyy-MM-dd HH:mm:ss"
                ElseIf InStr(date2, "-", CompareMethod.Text) > 0 AndAlso _
                   InStr(date2, ":", CompareMethod.Text) = 0 Then
                    Formatpare = "yyyy-MM-dd"
                Else
                    Formatpare = "HH:mm:ss"
                End If
                If DateTime.TryParseExact(date2, Formatpare, _
                   System.Globalization.CultureInfo.InvariantCulture, _
                   System.Globalization.DateTimeStyles.None, _
                   date1) Then

                    ModuleNews.frmOptionsNews.DateTimePicker_start.Value = date1
                    ModuleNews.frmOptionsNews.DateTimePicker_end.Value = date1
                End If
            End If

            strSearch = ""
            strKeyword = ""
            Me.SymbolList = ""

            Me.CurrentPage = 1
            Me.Language = Language.Thai

            TotalPage = 1
            ' The selected tab's entry returns to page 1 of 1 with empty search and keyword texts.
            If dictPageInfo IsNot Nothing AndAlso dictPageInfo.ContainsKey(TabControl1.SelectedTab) = True Then
                dictPageInfo(TabControl1.SelectedTab).CurPageIdx = 1
                dictPageInfo(TabControl1.SelectedTab).TotalPage = 1
                dictPageInfo(TabControl1.SelectedTab).TextSearch = ""
                dictPageInfo(TabControl1.SelectedTab).TextKeyword = ""
            End If

            ' Options form controls go back to defaults: count 1 and disabled, a between-dates
            ' range, with multimedia, and time combo index 2 disabled.
            ModuleNews.frmOptionsNews.NumericUpDown_number.Value = 1
            ModuleNews.frmOptionsNews.NumericUpDown_number.Enabled = False
            SetButtonLanguage(False)


            ModuleNews.frmOptionsNews.RadioButton_date_between.Checked = True
            ModuleNews.frmOptionsNews.RadioButton_with_multimedia.Checked = True
            Me.MultimediaType = Multimedia.with_multimedia
            ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 2
            ModuleNews.frmOptionsNews.ComboBox_time.Enabled = False

            PrevTypeDate = "M"

            ' TempHashStock is cleared along with the stock list.
            HashStock.Clear()
            ' With both stock tables and the sector table empty, AsignNews_to_ListView applies no
            ' highlight colors, and AddHighlightSymbol accepts earlier symbols again.
            TempHashStock.Clear()
            HashSector.Clear()

            Me.HighLightStock = ""
            Me.HighLightSector = ""
            ModuleNews.frmOptionsNews.TextBoxstock.Text = ""
            Me.Box_searchsymbol.Text = "Symbol"

            ' Called after every field above is cleared and before the reload.
            Call oTopicNews.SetValueStrTemp()

            ' Unlike the search path, this branch checks only that the active page's tab is
            ' selected, not bNewTabActive.
            If PageActive IsNot Nothing AndAlso TabControl1.SelectedTab Is PageActive.TabPage Then
                CreateListView(Me.PageActive)
            Else
                sql = oTopicNews.GetStrtemp()
                GetNewsSQL(sql)
            End If

            ModuleNews.frmOptionsNews.TabControl_option.SelectedIndex = 0
            ModuleNews.frmOptionsNews.ListView_stock.Items.Clear()

            TextBox_search.Text = "Keyword"
            '<<Clear Treeview
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes

                ' Highlight trees are handled as one level: each top node is unchecked and its
                ' color set back to m_FontColor.
                _TreeNode.Checked = False
                _TreeNode.ForeColor = m_FontColor
            Next
            '<<Clear Treeview
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes
                _TreeNode.Checked = False
                _TreeNode.ForeColor = m_FontColor
            Next
            '<<
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_sector_eng.Nodes
                ' Sector and category trees are handled as two levels, so child nodes are
                ' unchecked too; deeper levels are not visited.
                If _TreeNode.Nodes.Count > 0 Then
                    For Each mynode As TreeNode In _TreeNode.Nodes
                        mynode.Checked = False
                    Next
                End If
                _TreeNode.Checked = False
            Next
            '<<
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_sector_th.Nodes
                If _TreeNode.Nodes.Count > 0 Then
                    For Each mynode As TreeNode In _TreeNode.Nodes
                        mynode.Checked = False
                    Next
                End If
                _TreeNode.Checked = False
            Next
            '<<Clear Treeview Category 
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_category_eng.Nodes
                If _TreeNode.Nodes.Count > 0 Then
                    For Each mynode As TreeNode In _TreeNode.Nodes
                        mynode.Checked = False
                    Next
                End If
                _TreeNode.Checked = False
            Next
            For Each _TreeNode As TreeNode In ModuleNews.frmOptionsNews.TreeView_category_th.Nodes
                If _TreeNode.Nodes.Count > 0 Then
                    For Each mynode As TreeNode In _TreeNode.Nodes
                        mynode.Checked = False
                    Next
                End If
                _TreeNode.Checked = False
            Next
            ' ItemChanged is raised and bIsReset cleared only when the reset finished without an
            ' error.
            RaiseEvent ItemChanged()
            bIsReset = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & _
                                         System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Symbols are stored upper-cased, so 'abc' and 'ABC' are one entry; an empty or already listed
    ''' symbol returns at once.
    ''' </summary>
    Public Sub AddHighlightSymbol(ByVal strSymbol As String)
        Try
            Dim strTmp As String = ""
            Dim oColor As New Color()
            If Not strSymbol = String.Empty AndAlso Not TempHashStock.Contains(strSymbol.ToUpper) Then
                strTmp = strSymbol.ToUpper
            Else
                Return
            End If
            ' Only OK in the color dialog adds the symbol: a row in the options stock list,
            ' colored with the pick, and a TempHashStock entry keyed by the symbol. Any error is
            ' swallowed.
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                oColor = ColorDialog1.Color
                oListView.ListViewMakeRow("", ModuleNews.frmOptionsNews.ListView_stock, 0, strTmp, strTmp)
                oListView.ListViewMakeForeColor(ModuleNews.frmOptionsNews.ListView_stock, ModuleNews.frmOptionsNews.ListView_stock.Items.Count - 1, oColor)

                TempHashStock.Add(strTmp, oColor)
                ModuleNews.frmOptionsNews.TextBoxstock.Text = ""
            End If


        Catch ex As Exception
        End Try


    End Sub


End Class
