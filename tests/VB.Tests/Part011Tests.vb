Imports System.Drawing
Imports System.Reflection
Imports prjShortFinancial
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.WebService.wsRef
Imports WidgetHost

''' <summary>011 prjShortFinancial, built and loaded by the WidgetHost's Host011 (ALPHA, MaxColumn 5, trend on).</summary>
Public Class Part011Tests

    ''' <summary>
    ''' Mode and symbol are set before setup.Load so that the first request already uses them. The
    ''' wait ends once bGetWS is set and a page is active.
    ''' </summary>
    Private Shared Function Loaded(ByRef setup As Host011, Optional ByVal mode As Integer = 5, Optional ByVal symbol As String = "ALPHA") As Form
        Dim form As Form = Show(setup, False)
        Dim w As wcShortFinancial = setup.Widget
        w.ModeSpecialData = mode
        w.SymbolList = symbol
        setup.Load()
        Assert.True(WaitFor(Function() CBool(Peek(w, "bGetWS")) AndAlso w.oPages.ActivePage IsNot Nothing))
        Return form
    End Function

    Private Shared Function Row(ByVal w As wcShortFinancial, ByVal name As String) As Integer
        ' Maps a row's name to its grid row; rows that are not shown are absent, so this throws
        ' KeyNotFoundException for them.
        Return w.dictIdxRowByName(name)
    End Function

    Private Shared Sub DoubleClick(ByVal w As wcShortFinancial, ByVal r As Integer, ByVal c As Integer)
        ' Calls the private double-click handler directly, with the point 5 px inside the top-left
        ' corner of cell (r, c).
        Invoke(w, "PictureBox1_MouseDoubleClick", w.PictureBox, New MouseEventArgs(MouseButtons.Left, 2, w.oGridlist.GetCellLeft(r, c) + 5, w.oGridlist.GetCellTop(r, c) + 5, 0))
    End Sub

    ''' <summary>Pixels of the trend cell of a row in the bar colours.</summary>
    Private Shared Function BarPixels(ByVal w As wcShortFinancial, ByVal r As Integer) As Integer
        ' Counts the pixels of column 2 in row r, the trend cell, that exactly match the up, down
        ' or no-change colour.
        Dim grid As StockGridList = w.oGridlist, pic As PictureBox = w.PictureBox, n As Integer = 0
        Dim bars As Integer() = {w.UpColor.ToArgb(), w.DownColor.ToArgb(), w.NoChgColor.ToArgb()}
        Using bmp As New Bitmap(pic.Width, pic.Height)
            ' DrawToBitmap renders the control itself, so unlike a screen copy it does not depend
            ' on the window being uncovered.
            pic.DrawToBitmap(bmp, New Rectangle(0, 0, pic.Width, pic.Height))
            ' The x range runs from the cell's left edge through its width minus one; the column
            ' width is rounded with CInt.
            For x As Integer = grid.GetCellLeft(r, 2) To grid.GetCellLeft(r, 2) + CInt(grid.ColumnWidth(2)) - 1
                For y As Integer = grid.GetCellTop(r, 2) To grid.GetCellTop(r, 2) + grid.RowHeight - 1
                    If bars.Contains(bmp.GetPixel(x, y).ToArgb()) Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    Private Shared Function Reply(ByVal text As String) As ReturnValueCompletedEventArgs
        ' Builds the completed-event arguments through their non-public constructor: the results
        ' array holding only the text, no error, not cancelled and no user state. This lets a test
        ' push any reply straight into the widget's handler.
        Return CType(Activator.CreateInstance(GetType(ReturnValueCompletedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
                                              New Object() {New Object() {text}, Nothing, False, Nothing}, Nothing), ReturnValueCompletedEventArgs)
    End Function

    Private Shared Function Service(ByVal param As String) As String
        ' Calls the real service with code "1007" and the host key, giving the test the same reply
        ' text the widget receives.
        Return New Service With {.Url = Server.ServiceUrl}.ReturnValue(HostContext.KeyAuth, "1007", param)
    End Function

    ''' <summary>
    ''' Each mode selects one package of rows: shown must be present, notShown absent, and
    ''' underlined lists which of Cash and Liabilities have underlined labels.
    ''' </summary>
    <Theory>
    <InlineData(1, "PriceCashRatio", "DebtEquityRatio", "")>
    <InlineData(3, "EnterpriseValueYoY", "Ebitda", "")>
    <InlineData(4, "CashPerNetProfit", "Ebitda", "Cash")>
    <InlineData(5, "Ebitda", "AllowanceForDoubtfulAccountsRatio", "Cash Liabilities")>
    Public Sub StatementShowsThePackagesRowsWithTrendBars(ByVal mode As Integer, ByVal shown As String, ByVal notShown As String, ByVal underlined As String)
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup, mode)
            Dim w As wcShortFinancial = setup.Widget, grid As StockGridList = w.oGridlist
            Assert.True(w.dictIdxRowByName.ContainsKey(shown))
            Assert.False(w.dictIdxRowByName.ContainsKey(notShown))
            For Each name As String In {"Cash", "Liabilities"}
                ' Splitting "" gives {""}, so for the first two modes neither label may be
                ' underlined.
                Assert.Equal(underlined.Split(" "c).Contains(name), grid.TextUnderlineMatrix(Row(w, name), 1))
            Next
            ' The expected figures always come from the "ALPHA|5|True" request, whatever the mode.
            ' The last "|" record is "period#fields".
            Dim last As String() = Service("ALPHA|5|True").Split("|"c).Last().Split("#"c)
            ' The last grid column holds the newest period, and its header is that record's period
            ' text.
            Assert.Equal(last(0), grid.TextMatrix(0, grid.Cols))
            ' Assets is the first field, formatted "#,##0.00"; for example 1234.5 shows as
            ' "1,234.50".
            Assert.Equal(Format(CDbl(last(1).Split(";"c)(0)), "#,##0.00"), grid.TextMatrix(Row(w, "Assets"), grid.Cols))
            ' More than 20 pixels in the bar colours shows that a trend bar was drawn for the row.
            Assert.True(BarPixels(w, Row(w, "Assets")) > 20)
        End Using
    End Sub

    <Fact>
    Public Sub YearFilterShowsOnlyTheYearsInTheRange()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget
            Dim changed As String = ""
            ' Records the symbol and the year range that ItemChanged reports after Go.
            AddHandler w.ItemChanged, Sub(symbol, first, last) changed = symbol & " " & first & "-" & last
            Dim fromYear As Integer = w.YearCurrent - 2
            CType(Peek(w, "cmbFromYear"), ComboBox).SelectedItem = fromYear
            ' The Go handler is invoked directly, so the event fires before the next line runs.
            Invoke(w, "btnGo_Click", Nothing, EventArgs.Empty)
            ' The reported range runs from the chosen year up to YearCurrent + 1.
            Assert.Equal("ALPHA " & fromYear & "-" & (w.YearCurrent + 1), changed)
            Assert.Equal(5, w.dictHeadCol.Count)
            For Each year As String In w.dictHeadCol.Keys
                ' Columns is zero-based while dictHeadCol holds one-based grid columns, hence the
                ' - 1. Years before fromYear stay as columns but are hidden.
                Assert.Equal(CInt(year) >= fromYear, w.oGridlist.Columns(w.dictHeadCol(year) - 1).Visible)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AColourChangeRepaintsWithTheSameColumnWidths()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget
            Dim last As Integer = w.oGridlist.Cols
            ' dictKeepSizeCol keeps the width of each column; the UpColor setter repaints, and the
            ' last column's width must survive that.
            Dim width As Double = w.dictKeepSizeCol(last)
            w.UpColor = Color.Teal
            Assert.Equal(width, w.dictKeepSizeCol(last))
        End Using
    End Sub

    <Fact>
    Public Sub RowPickerAddsAndRemovesRows()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget
            Assert.False(w.dictIdxRowByName.ContainsKey("GrossMargin"))
            ' ShowFormSetting shows a modal dialog and does not return until it closes. The check
            ' changes are therefore queued with BeginInvoke and run inside the dialog's message
            ' loop. Single also asserts that exactly one frmSetting is open.
            w.BeginInvoke(New Action(Sub()
                                         Dim dialog As Form = Application.OpenForms.OfType(Of frmSetting)().Single()
                                         Dim boxes = dialog.Controls.Find("GroupBox1", True)(0).Controls.OfType(Of CheckBox)()
                                         boxes.Single(Function(b) CStr(b.Tag) = "GrossMargin").Checked = True
                                         boxes.Single(Function(b) CStr(b.Tag) = "PaidUp").Checked = False
                                         dialog.Close()
                                     End Sub))
            w.ShowFormSetting()
            ' After the dialog closes the rows are rebuilt: GrossMargin is added and PaidUp
            ' removed.
            Assert.True(w.dictIdxRowByName.ContainsKey("GrossMargin"))
            Assert.False(w.dictIdxRowByName.ContainsKey("PaidUp"))
            Assert.True(IsNumeric(w.oGridlist.TextMatrix(Row(w, "GrossMargin"), w.oGridlist.Cols)))
            ' ListRowDisplay stores the shown rows as ";"-separated idxPlatinum numbers, so the
            ' new row's number must be among them.
            Assert.Contains(CStr(CInt(idxPlatinum.GrossMargin)), w.ListRowDisplay.Split(";"c))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnUnderlinedLabelOpensItsAccountDetail()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget, grid As StockGridList = w.oGridlist
            Dim r As Integer = Row(w, "Liabilities")
            DoubleClick(w, r, 1)
            ' Detail forms are cached by symbol and then by the row index as a string.
            Dim forms = CType(Peek(w, "dictAccFormId"), Dictionary(Of String, Dictionary(Of String, frmAcc_formid)))
            Assert.True(WaitFor(Function() forms.ContainsKey("ALPHA") AndAlso forms("ALPHA")(CStr(r)).Visible))
            Dim detail As frmAcc_formid = forms("ALPHA")(CStr(r))
            Try
                Dim acc As StockGridList = detail.oGridAcc
                ' Cell (0, 1) holds the account title exactly as the detail grid shows it,
                ' trailing space included.
                Assert.Equal("LIABILITIES(M฿) ", acc.get_TextMatrix(0, 1))
                Assert.True(acc.Cols >= 5)
                ' The last line is the total: the statement's figure of each period ("yyyy" or "Qn/yyyy").
                For j As Integer = 2 To acc.Cols
                    ' The last row is acc.Rows because the grid is one-based. Each period header
                    ' ends in its four-digit year, which picks the matching statement column.
                    Assert.Equal(grid.TextMatrix(r, w.dictHeadCol(Right(acc.get_TextMatrix(0, j), 4))), acc.get_TextMatrix(acc.Rows, j))
                Next
                ' The total in column 2 must equal the sum of the detail lines to within 1, which
                ' allows for rounded figures.
                Assert.Equal(CDbl(acc.get_TextMatrix(acc.Rows, 2)), Enumerable.Range(1, acc.Rows - 1).Sum(Function(i) CDbl(acc.get_TextMatrix(i, 2))), 1)
            Finally
                ' Disposing in Finally keeps a failed assertion from leaving the detail form open
                ' for the following tests.
                detail.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOnAYearHeaderOpensThatYearsFigures()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget, grid As StockGridList = w.oGridlist
            ' Takes the second-to-last period column, so the check is not limited to the newest
            ' year.
            Dim c As Integer = grid.Cols - 1
            DoubleClick(w, 0, c)
            Dim detail As frmFinancialDetail = CType(Peek(w, "oFrmFinanceDetail"), frmFinancialDetail)
            Try
                Assert.True(detail.Visible)
                Assert.Equal(grid.TextMatrix(0, c), detail.Period)
                ' The detail grid has one row per statement row, each copying the label and that
                ' period's figure; the loop starts at 1 because both grids are one-based.
                Assert.Equal(w.dictIdxRowByName.Count, detail.oGridDetail.Rows)
                For i As Integer = 1 To detail.oGridDetail.Rows
                    Assert.Equal(grid.TextMatrix(i, 1), detail.oGridDetail.TextMatrix(i, 1))
                    Assert.Equal(grid.TextMatrix(i, c), detail.oGridDetail.TextMatrix(i, 2))
                Next
            Finally
                detail.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SymbolWithoutStatementsOrUnknownShowsNoData()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget, grid As StockGridList = w.oGridlist
            ' "FIDX" has no statements: no page becomes active and the figures, the header and the
            ' trend bars are all cleared.
            w.SymbolList = "FIDX"
            Assert.True(WaitFor(Function() CBool(Peek(w, "bGetWS"))))
            Assert.Null(w.oPages.ActivePage)
            Assert.Equal("", grid.TextMatrix(Row(w, "Assets"), grid.Cols))
            Assert.Equal("", grid.TextMatrix(0, grid.Cols))
            Assert.Equal(0, BarPixels(w, Row(w, "Assets")))

            w.SymbolList = "ALPHA"
            Assert.True(WaitFor(Function() CBool(Peek(w, "bGetWS")) AndAlso w.oPages.ActivePage IsNot Nothing))
            ' An unknown symbol typed into the combo and confirmed with Enter clears SymbolList.
            ' The combo then shows "Enter" and the figures stay empty.
            w.ComboBox.Text = "NOSUCH"
            Invoke(w, "Combobox_Autocomplete_KeyDown", w.ComboBox, New KeyEventArgs(Keys.Enter))
            Assert.Equal("", w.SymbolList)
            Assert.Equal("Enter", w.ComboBox.Text)
            Assert.Equal("", grid.TextMatrix(Row(w, "Assets"), grid.Cols))
        End Using
    End Sub

    <Fact>
    Public Sub PlatinumRatioRowsFollowTheAccountForm()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget
            Dim records As String() = Service("ALPHA|5|True").Split("|"c)
            Dim rows As String() = {"AllowanceForDoubtfulAccountsRatio", "PremiumDueAndUncollectedTurnover", "InsuranceClaimsTurnover", "PolicyReserveToAsset"}
            ' Field 44 of each record is rewritten with the account form. Each string marks, in
            ' the order of rows, which of the four ratio rows the widget keeps for that form; for
            ' example form 5 keeps only the middle two ("0110").
            For Each c In {New With {.Form = 1, .Rows = "1000"}, New With {.Form = 5, .Rows = "0110"}, New With {.Form = 6, .Rows = "0101"}, New With {.Form = 7, .Rows = "0000"}}
                Dim form44 As Integer = c.Form
                Dim text As String = String.Join("|", records.Select(Function(rec)
                                                                         Dim f As String() = rec.Split(";"c)
                                                                         f(44) = CStr(form44)
                                                                         Return String.Join(";", f)
                                                                     End Function))
                ' The altered reply goes straight into the completion handler, so no server round
                ' trip is needed.
                Invoke(w, "WebServices_ReturnValueCompleted", w.WebServices, Reply(text))
                Assert.Equal(c.Rows, String.Concat(rows.Select(Function(name) If(w.dictKeepRowByName.ContainsKey(name), "1", "0"))))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FiguresThatAreNoNumberShowAsNAOrZero()
        Dim setup As Host011 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcShortFinancial = setup.Widget, grid As StockGridList = w.oGridlist
            ' The fields are "1" to "62" (index i holds i + 1), so Assets, field 0, shows as
            ' "1.00".
            Dim f As String() = Enumerable.Range(1, 62).Select(Function(i) CStr(i)).ToArray()
            ' Single fields are replaced with text, N/A or infinity to drive each no-number case.
            ' Field 43 makes the record the current year, and field 44 picks account form 7.
            f(3) = "$" : f(7) = "N/A" : f(43) = CStr(w.YearCurrent) : f(44) = "7" : f(45) = "4" : f(48) = "∞" : f(50) = "N/A"
            ' The reply is one record, "year#fields".
            Invoke(w, "WebServices_ReturnValueCompleted", w.WebServices, Reply(w.YearCurrent & "#" & String.Join(";", f)))
            Dim c As Integer = grid.Cols
            Assert.Equal("1.00", grid.TextMatrix(Row(w, "Assets"), c))
            Assert.Equal("N/A", grid.TextMatrix(Row(w, "PaidUp"), c))
            ' Fields up to 37 are read through ChkVal: a text there counts as 0.
            Assert.Equal("0.00", grid.TextMatrix(Row(w, "PE"), c))
            ' The zero is treated as no change and coloured with NoChgColor.
            Assert.Equal(w.NoChgColor, grid.ForeColorMatrix(Row(w, "PE"), c))
            Assert.Equal("N/A", grid.TextMatrix(Row(w, "PegRatio"), c))
            ' An infinite market cap per asset is not taken.
            Assert.Equal("N/A", grid.TextMatrix(Row(w, "MarketCapPerAsset"), c))
        End Using
    End Sub

End Class
