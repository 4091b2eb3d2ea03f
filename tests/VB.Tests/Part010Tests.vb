Imports prjNetProfitAnalysis
Imports TorneRel.Libraries.StockGridView
Imports WidgetHost

''' <summary>010 prjNetProfitAnalysis: the net-profit chart and table, through the widget as the WidgetHost builds it.</summary>
Public Class Part010Tests

    ''' <summary>
    ''' Every chart assertion reads the widget's private "oAxis" field through this helper, so a
    ''' renamed or retyped field fails all of them at once.
    ''' </summary>
    Private Shared Function Axis(ByVal setup As Host010) As clsAxis
        Return CType(Peek(setup.Widget, "oAxis"), clsAxis)
    End Function

    ''' <summary>
    ''' Reads any private field of the widget by name and casts it to T; CType throws
    ''' InvalidCastException when the field holds a different control type.
    ''' </summary>
    Private Shared Function Control(Of T)(ByVal setup As Host010, ByVal name As String) As T
        Return CType(Peek(setup.Widget, name), T)
    End Function

    ''' <summary>The stand-in's records "YEAR;cons,comp,fye;..." for a symbol over the widget's default years.</summary>
    Private Shared Function Records(ByVal symbol As String, Optional ByVal fromYear As Integer = 0) As String()
        ' A fromYear of 0 means the widget's default range: with a current year N the request
        ' covers N - 7 through N + 1.
        If fromYear = 0 Then fromYear = Now.Year - 7
        ' The request parameter is "symbol|from|to" and the upper bound is always next year, so
        ' the expected records span the same years the widget asks for.
        Dim reply As String = Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = "0076", .Param = symbol & "|" & fromYear & "|" & (Now.Year + 1)})
        ' The records come after the first "#" and are "|"-separated, one per year, oldest first,
        ' as the grid assertions below assume.
        Return reply.Split("#"c)(1).Split("|"c)
    End Function

    ''' <summary>
    ''' The first ";" part picks the quarter (index 0 is the year), and the DisplayValue enum's
    ''' numeric value picks the comma part, so the test depends on that enum's order matching
    ''' cons,comp,fye.
    ''' </summary>
    Private Shared Function Value(ByVal record As String, ByVal quarter As Integer, ByVal kind As DisplayValue) As Double
        ' Figures are divided by 1000 to match the widget's display unit; for example "1500"
        ' becomes 1.5.
        Return CDbl(record.Split(";"c)(quarter).Split(","c)(kind)) / 1000
    End Function

    ''' <summary>What the screen shows of a control's area: the table draws its own changes straight to its PictureBox.</summary>
    Private Shared Function OnScreen(ByVal c As Control, ByVal area As Rectangle) As Bitmap
        ' Pending paints must run first, or the screen copy below could still show the table
        ' before the change.
        Application.DoEvents()
        Dim bmp As New Bitmap(area.Width, area.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' This copies real screen pixels, so the form must be shown and uncovered;
            ' PointToScreen turns the control-relative area into screen coordinates.
            g.CopyFromScreen(c.PointToScreen(area.Location), Point.Empty, area.Size)
        End Using
        Return bmp
    End Function

    ''' <summary>Shows the widget and waits for the answer of its first request.</summary>
    Private Shared Function Loaded(ByRef setup As Host010) As Form
        ' Show fills setup, which is why the parameter is ByRef.
        Dim form As Form = Show(setup)
        ' A VB lambda may not use a ByRef parameter, so the wait condition captures this local
        ' copy instead.
        Dim s As Host010 = setup
        ' Loading counts as finished only when the chart has at least one group and FlagGetWS has
        ' been set.
        Assert.True(WaitFor(Function() Axis(s).ListGroup.Count > 0 AndAlso CBool(Peek(s.Widget, "FlagGetWS"))))
        Return form
    End Function

    Private Shared Sub Choose(ByVal setup As Host010, ByVal symbol As String)
        ' Assigning SymbolList starts a new request; the wait ends once FlagGetWS is set and row
        ' 2, the first data row, has a year.
        setup.Widget.SymbolList = symbol
        Assert.True(WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")) AndAlso setup.Widget.oGridList.TextMatrix(2, 1) <> ""))
    End Sub

    <Fact>
    Public Sub LoadDrawsEachQuarterByYearAndListsTheYearsNewestFirst()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            Dim recs As String() = Records("ALPHA")
            ' By default the chart groups bars by quarter, one group per quarter in order Q1 to
            ' Q4.
            Assert.Equal({"Q1", "Q2", "Q3", "Q4"}, Axis(setup).ListGroup.Select(Function(g) g.Name))
            Dim q1 As clsGroup = Axis(setup).ListGroup(0)
            ' Within a quarter there is one series per year, in the same oldest-first order as the
            ' records.
            Assert.Equal(recs.Select(Function(r) r.Split(";"c)(0)), q1.ListSeries.Select(Function(s) s.Name))
            Assert.Equal(recs.Select(Function(r) Value(r, 1, DisplayValue.Cons)), q1.ListSeries.Select(Function(s) s.ValueCons))
            Assert.True(q1.ListSeries.All(Function(s) s.Height > 0 AndAlso s.Width > 0))
            Dim grid As StockGridList = setup.Widget.oGridList
            ' The table runs newest first: the last record fills row 2 and the oldest fills the
            ' last row, recs.Length + 1.
            Dim newest As String = recs(recs.Length - 1)
            Assert.Equal(newest.Split(";"c)(0), grid.TextMatrix(2, 1))
            Assert.Equal(Value(newest, 1, DisplayValue.Cons), CDbl(grid.TextMatrix(2, 2)))
            Dim oldest As String = recs(0)
            Assert.Equal(oldest.Split(";"c)(0), grid.TextMatrix(recs.Length + 1, 1))
            ' Column 6 is the year total, the sum of the four quarter values; for example quarters
            ' of 1, 2, 3 and 4 give 10. It is compared to 6 decimals.
            Assert.Equal(Enumerable.Range(1, 4).Sum(Function(q) Value(oldest, q, DisplayValue.Cons)), CDbl(grid.TextMatrix(recs.Length + 1, 6)), 6)
        End Using
    End Sub

    <Fact>
    Public Sub GoAppliesCompanyValuesYearlyBarsIn3DAndTheYearRange()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            ' The four choices are made in the combos first; the Go click then applies them
            ' together and starts a new request.
            Control(Of ComboBox)(setup, "cboValueType").SelectedItem = "Company"
            Control(Of ComboBox)(setup, "cboCompareBy").SelectedItem = "Year"
            Control(Of ComboBox)(setup, "cboMode3D").SelectedItem = "3D"
            Control(Of ComboBox)(setup, "cboFromYear").SelectedItem = Now.Year - 2
            Control(Of Button)(setup, "btnGo").PerformClick()
            ' The expected records now start at the chosen year, so there are fewer of them than
            ' the default range gives.
            Dim recs As String() = Records("ALPHA", Now.Year - 2)
            ' Comparing by year makes one chart group per year record, so the group count equals
            ' the record count once the reply has arrived.
            Assert.True(WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")) AndAlso Axis(setup).ListGroup.Count = recs.Length))
            Assert.Equal(DisplayValue.Comp, setup.Widget.TypeValue)
            Assert.Equal(CompareBy.Year, setup.Widget.TypeCompare)
            Assert.True(setup.Widget.DisplayMode3D)
            Assert.Equal(recs.Select(Function(r) r.Split(";"c)(0)), Axis(setup).ListGroup.Select(Function(g) g.Name))
            ' Each yearly group's company value is the sum of every quarter field in its record
            ' (Length - 1 skips the year). Both sides are rounded to 3 decimals so that
            ' differences from summing order do not count.
            Assert.Equal(recs.Select(Function(r) Math.Round(Enumerable.Range(1, r.Split(";"c).Length - 1).Sum(Function(q) Value(r, q, DisplayValue.Comp)), 3)),
                         Axis(setup).ListGroup.Select(Function(g) Math.Round(g.ValueComp, 3)))
            ' The table still shows Q1 of the newest year in row 2, column 2, now as the company
            ' value.
            Assert.Equal(Value(recs(recs.Length - 1), 1, DisplayValue.Comp), CDbl(setup.Widget.oGridList.TextMatrix(2, 2)))
        End Using
    End Sub

    <Fact>
    Public Sub ShowFiscalYearEndTellsTheHostAndLabelsTheBars()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            Dim told As New List(Of Boolean)
            ' The handler collects every value the ShowFiscal event passes, so the check below
            ' also proves it was raised exactly once.
            AddHandler setup.Widget.ShowFiscal, Sub(b) told.Add(b)
            Dim box As CheckBox = Control(Of CheckBox)(setup, "chbShowFiscalYearEnd")
            Assert.True(box.Visible)
            ' The event is raised synchronously while the box is checked, which is why the list
            ' can be asserted on the very next line.
            box.Checked = True
            Assert.Equal({True}, told)
            Assert.True(setup.Widget.ShowFiscalYearEnd)
            ' Once the setting is on, each bar carries its fiscal year end, here "31/12" for the
            ' first bar of Q1.
            Assert.Equal("31/12", Axis(setup).ListGroup(0).ListSeries(0).FiscalYearEnd)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingABarHighlightsItsCellInTheTable()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            ' Takes the third group, which is Q3, and its second series, which is the
            ' second-oldest year.
            Dim q3 As clsGroup = Axis(setup).ListGroup(2)
            Dim bar As clsSeries = q3.ListSeries(1)
            Dim chart As PictureBox = Control(Of PictureBox)(setup, "PictureBox1")
            ' OnMouseDown is protected on Control, so it is called through reflection. The click
            ' lands on the centre of the bar's rectangle.
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(chart,
                {New MouseEventArgs(MouseButtons.Left, 1, CInt(bar.Left + bar.Width / 2), CInt(bar.Top + bar.Height / 2), 0)})
            ' Series run oldest first while table rows run newest first from row 2, so series
            ' index i maps to row Count + 1 - i; with 8 years, index 1 maps to row 8.
            Dim row As Integer = q3.ListSeries.Count + 1 - 1
            Assert.Equal(bar.Name, setup.Widget.oGridList.TextMatrix(row, 1))
            Dim grid As StockGridList = setup.Widget.oGridList
            ' Column 4 holds Q3. The sample pixel lies 3 px inside the cell, away from the grid
            ' lines, and is read from the screen because the table paints its highlight straight
            ' onto PictureBox2.
            Dim cell As Color = OnScreen(Control(Of PictureBox)(setup, "PictureBox2"), New Rectangle(grid.GetCellLeft(row, 4) + 3, grid.GetCellTop(row, 4) + 3, 1, 1)).GetPixel(0, 0)
            Assert.Equal(setup.Widget.HighLightColor.ToArgb(), cell.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TheWheelScrollsTheTable()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            ' Shrinking the form leaves more rows than the table can show, so there is something
            ' to scroll.
            form.Height = 430
            Application.DoEvents()
            ' A delta of -120 is one wheel notch toward the user, which scrolls down.
            GetType(Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Control(Of PictureBox)(setup, "PictureBox2"),
                {New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120)})
            Assert.True(setup.Widget.oGridList.StartRow > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ASymbolWithoutNetProfitShowsNoData()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            ' "ALPHA-W1" has no net-profit data, so the table shows only the "No Data" line and
            ' the chart has no groups.
            Choose(setup, "ALPHA-W1")
            Dim grid As StockGridList = setup.Widget.oGridList
            Assert.Equal("No Data", grid.TextMatrix(2, 1))
            Assert.Empty(Axis(setup).ListGroup)
            Dim table As PictureBox = Control(Of PictureBox)(setup, "PictureBox2")
            Dim row As Bitmap = OnScreen(table, New Rectangle(0, grid.GetCellTop(2, 1), table.Width \ 2, grid.RowHeight))
            ' The pixel scan runs across the middle of the row's left half and requires at least
            ' one pixel that is not black, proving the "No Data" line was actually painted.
            Assert.Contains(Enumerable.Range(0, row.Width).Select(Function(x) row.GetPixel(x, grid.RowHeight \ 2).ToArgb()), Function(c) c <> Color.Black.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub WithoutConsolidatedStatementsTheCompanyValuesAreShown()
        Dim setup As Host010 = Nothing
        Using form As Form = Loaded(setup)
            ' "LAMDA" has no consolidated figures, so the widget switches to company values by
            ' itself and moves the combo to index 1 to match.
            Choose(setup, "LAMDA")
            Assert.Equal(DisplayValue.Comp, setup.Widget.TypeValue)
            Assert.Equal(1, Control(Of ComboBox)(setup, "cboValueType").SelectedIndex)
            Dim recs As String() = Records("LAMDA")
            Assert.Equal(Value(recs(recs.Length - 1), 1, DisplayValue.Comp), CDbl(setup.Widget.oGridList.TextMatrix(2, 2)))
        End Using
    End Sub

End Class
