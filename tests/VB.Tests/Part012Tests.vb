Imports AccumulateNvdrRanking
Imports WidgetHost

''' <summary>012 AccumulateNvdrRanking: the NVDR accumulation ranking, through the widget as the WidgetHost builds it.</summary>
Public Class Part012Tests

    ''' <summary>The rows "Symbol;CostAvg;ClosePriceBefore;AccVal;Last;Prev;Ceiling;Floor" and dates the stand-in server gives for a 0109 request.</summary>
    Private Shared Function Expected(ByVal param As String) As String()
        ' The reply's "#" parts hold the start date, the end date and the "|"-separated rows, in
        ' that order.
        Return Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = "0109", .Param = param}).Split("#"c)
    End Function

    Private Shared Function Symbols(ByVal setup As Host012) As List(Of String)
        Dim grid = setup.Widget.oGridlist
        ' Data rows start at row 2, so Rows - 1 items cover rows 2 through Rows. Max(0, …) keeps
        ' Range from getting a negative count on an empty grid.
        Return Enumerable.Range(2, Math.Max(0, grid.Rows - 1)).Select(Function(r) grid.TextMatrix(r, 2).Trim()).ToList()
    End Function

    Private Shared Function Row(ByVal setup As Host012, ByVal symbol As String) As clsSymbol
        ' dictSymbols maps each symbol to the object holding its grid row and its change figures.
        Return CType(Peek(setup.Widget, "dictSymbols"), Dictionary(Of String, clsSymbol))(symbol)
    End Function

    Private Shared Function Combo(ByVal setup As Host012, ByVal name As String) As ToolStripComboBox
        Return CType(Peek(setup.Widget, name), ToolStripComboBox)
    End Function

    Private Shared Sub Go(ByVal setup As Host012)
        Dim loaded As Boolean = False
        ' The handler is kept in a variable so that this same delegate can be removed afterwards.
        Dim done As New ucAccumulateNvdrRanking.LoadCompleteEventHandler(Sub(a, b) loaded = True)
        ' It is attached before the click so that a LoadComplete raised during the click is not
        ' missed.
        AddHandler setup.Widget.LoadComplete, done
        CType(Peek(setup.Widget, "btnGo"), ToolStripButton).PerformClick()
        Assert.True(WaitFor(Function() loaded))
        ' Removing it stops later Go calls from setting this test's flag.
        RemoveHandler setup.Widget.LoadComplete, done
    End Sub

    Private Shared Function Loaded(ByVal setup As Host012) As Boolean
        ' Unlike the other widgets' flags, loading is finished here when bGetWs is false and the
        ' grid has more than its header row.
        Return Not CBool(Peek(setup.Widget, "bGetWs")) AndAlso setup.Widget.oGridlist.Rows > 1
    End Function

    <Fact>
    Public Sub LoadShowsTheNetBuyRankingWithTheChangeSinceTheCloseBefore()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            ' The widget's first request is "1|1|Previous|||"; its third "#" part gives the rows
            ' in rank order.
            Dim rows As String() = Expected("1|1|Previous|||")(2).Split("|"c)
            Assert.Equal(rows.Select(Function(r) r.Split(";"c)(0)).ToList(), Symbols(setup))
            For i As Integer = 0 To rows.Length - 1
                Dim f As String() = rows(i).Split(";"c)
                Dim s As clsSymbol = Row(setup, f(0))
                Assert.Equal(i + 2, s.Row)
                ' Chg is Prev (field 5) minus ClosePriceBefore (field 2), and PChg is that change
                ' as a percentage of field 2; from 10 to 11 gives 1 and 10.
                Assert.Equal(CDbl(f(5)) - CDbl(f(2)), s.Chg, 6)
                Assert.Equal((CDbl(f(5)) - CDbl(f(2))) * 100 / CDbl(f(2)), s.PChg, 6)
                ' Column 1 holds the rank, i + 1, column 6 holds AccVal (field 3) and column 7
                ' holds CostAvg (field 1).
                Assert.Equal(CStr(i + 1), setup.Widget.oGridlist.TextMatrix(s.Row, 1))
                Assert.Equal(CDbl(f(3)), CDbl(setup.Widget.oGridlist.TextMatrix(s.Row, 6)))
                Assert.Equal(CDbl(f(1)), CDbl(setup.Widget.oGridlist.TextMatrix(s.Row, 7)))
                ' In the net-buy ranking every AccVal is zero or more.
                Assert.True(CDbl(f(3)) >= 0)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NetSellOverAPreviousPeriodShowsThatRanking()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            Combo(setup, "cmbRankingMode").SelectedIndex = 1
            Combo(setup, "cmbRankingPeriod").SelectedIndex = 2
            Go(setup)
            ' Mode index 1 and period index 2 send "2|20|Previous|||"; the same values are kept in
            ' SaveRankingMode and SaveRankingPeriod.
            Dim rows As String() = Expected("2|20|Previous|||")(2).Split("|"c)
            Assert.Equal(rows.Select(Function(r) r.Split(";"c)(0)).ToList(), Symbols(setup))
            ' In the net-sell ranking every AccVal is zero or less.
            Assert.True(rows.All(Function(r) CDbl(r.Split(";"c)(3)) <= 0))
            Assert.Equal("2", setup.Widget.SaveRankingMode)
            Assert.Equal("20", setup.Widget.SaveRankingPeriod)
        End Using
    End Sub

    <Fact>
    Public Sub BetweenDatesShowsThatRankingAndTheRemarkGivesTheServersDates()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            Dim remark As String = Nothing
            AddHandler setup.Widget.SetDescription, Sub(text) remark = text
            ' Switching the mode type to between-dates shows the date boxes at a usable width and
            ' hides the period combo.
            Combo(setup, "cmbModeType").SelectedIndex = 1
            Assert.True(setup.Widget.MyTextBoxs.All(Function(box) box.Visible AndAlso box.Width >= 79))
            Assert.False(Combo(setup, "cmbRankingPeriod").Visible)
            setup.Widget.StartDate = DateTime.Today.AddDays(-40).ToString("yyyy/MM/dd")
            setup.Widget.EndDate = DateTime.Today.AddDays(-10).ToString("yyyy/MM/dd")
            Go(setup)
            ' Dates are set as "yyyy/MM/dd", but the request carries them as "yyyy-MM-dd" followed
            ' by a trailing "240".
            Dim reply As String() = Expected("1|1|Between|" & DateTime.Today.AddDays(-40).ToString("yyyy-MM-dd") & "|" & DateTime.Today.AddDays(-10).ToString("yyyy-MM-dd") & "|240")
            Assert.Equal(reply(2).Split("|"c).Select(Function(r) r.Split(";"c)(0)).ToList(), Symbols(setup))
            Assert.True(WaitFor(Function() remark IsNot Nothing))
            ' The remark takes its dates from the reply's first two parts, formatted "dd/MM/yyyy",
            ' not from the dates that were typed.
            Assert.Equal("*Remark : Data between " & CDate(reply(0)).ToString("dd/MM/yyyy") & " - " & CDate(reply(1)).ToString("dd/MM/yyyy"), remark)
        End Using
    End Sub

    <Fact>
    Public Sub LiveTradesUpdateLastAndItsColourAndFlash()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            Dim s As clsSymbol = Row(setup, Symbols(setup)(0))
            Dim grid = setup.Widget.oGridlist
            Dim prev As Double = s.Prev
            ' The trade price prev + 1 is also the value sent in field 17 of the line, so the
            ' widget colours both Last and the symbol with CeilingColor.
            setup.DataIn("LE," & s.Symbol & ";" & (prev + 1) & ";5;B;1.00;1.00;0;0;0;" & prev & ";5000;50000;10:00:00;0;X;100;1;" & (prev + 1) & ";" & (prev - 1) & ";S")
            Assert.Equal(CStr(prev + 1), grid.TextMatrix(s.Row, 3))
            Assert.Equal(setup.Widget.CeilingColor, grid.ForeColorMatrix(s.Row, 3))
            Assert.Equal(setup.Widget.CeilingColor, grid.ForeColorMatrix(s.Row, 2))
            Using shot As New Drawing.Bitmap(grid.PictureBox.Width, grid.PictureBox.Height), g As Drawing.Graphics = Drawing.Graphics.FromImage(shot)
                ' Drawing the cell into a bitmap right after the trade shows the flash background
                ' 2 px inside the cell.
                grid.DrawCell(s.Row, 3, g)
                Assert.Equal(setup.Widget.FlashColor.ToArgb(), shot.GetPixel(grid.GetCellLeft(s.Row, 3) + 2, grid.GetCellTop(s.Row, 3) + 2).ToArgb())
            End Using
            ' A second trade below Prev turns Last to DownColor.
            setup.DataIn("LE," & s.Symbol & ";" & (prev - 0.5) & ";5;S;1.00;1.00;0;0;0;" & prev & ";5000;50000;10:00:01;0;X;100;1;" & (prev + 1) & ";" & (prev - 1) & ";S")
            Assert.Equal(CStr(prev - 0.5), grid.TextMatrix(s.Row, 3))
            Assert.Equal(setup.Widget.DownColor, grid.ForeColorMatrix(s.Row, 3))
        End Using
    End Sub

    <Fact>
    Public Sub ClicksRaiseDragOpenWithAndDoubleClickColumn()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            Dim grid = setup.Widget.oGridlist
            Dim symbol As String = Symbols(setup)(0)
            Dim events As New List(Of String)
            AddHandler setup.Widget.Drag, Sub(sym, color) events.Add("Drag " & sym & " " & color.ToArgb())
            AddHandler setup.Widget.OpenWith, Sub(sym) events.Add("OpenWith " & sym)
            AddHandler setup.Widget.DoubleClickColumn, Sub(sym, r, c, name) events.Add("DoubleClickColumn " & sym & " " & r & " " & c & " " & name)
            Dim picture As PictureBox = grid.PictureBox
            ' Builds a one-click event 3 px inside row 2 of the given column.
            Dim at = Function(button As MouseButtons, col As Integer) New MouseEventArgs(button, 1, grid.GetCellLeft(2, col) + 3, grid.GetCellTop(2, col) + 3, 0)
            Invoke(setup.Widget, "PictureBox1_MouseDown", picture, at(MouseButtons.Left, 2))
            Invoke(setup.Widget, "PictureBox1_MouseDown", picture, at(MouseButtons.Right, 5))
            Invoke(setup.Widget, "PictureBox1_MouseDoubleClick", picture, at(MouseButtons.Left, 3))
            ' A left press on the symbol raises Drag with the symbol's colour, a right press
            ' raises OpenWith, and a double click on column 3 raises DoubleClickColumn with row 2,
            ' column 3 and the name "Last". The events must come in this order.
            Assert.Equal({"Drag " & symbol & " " & grid.ForeColorMatrix(2, 2).ToArgb(), "OpenWith " & symbol, "DoubleClickColumn " & symbol & " 2 3 Last"}, events)
        End Using
    End Sub

    <Fact>
    Public Sub AStartAfterTheEndIsRefusedWithAWarning()
        Dim setup As Host012 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Loaded(setup)))
            Dim start As String = setup.Widget.StartDate
            Dim warning As String = Nothing
            ' The warning is a modal box that blocks the handler call. This timer ticks on the UI
            ' thread inside the modal loop, records the box's caption and closes it.
            Dim closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms
                                            If f IsNot form AndAlso f.Modal Then
                                                warning = f.Text
                                                f.Close()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            Dim calendar As MonthCalendar = CType(Peek(setup.Widget, "mcStartDate"), MonthCalendar)
            Dim late As Date = CDate(setup.Widget.EndDate).AddDays(1)
            calendar.SetDate(late)
            ' SetDate alone does not run the handler, so DateSelected is invoked directly with the
            ' chosen day.
            Invoke(setup.Widget, "mcStartDate_DateSelected", calendar, New DateRangeEventArgs(late, late))
            closer.Stop()
            Assert.Equal("Warning", warning)
            ' A start after the end is refused: StartDate keeps its old value and the calendar is
            ' set back to it.
            Assert.Equal(start, setup.Widget.StartDate)
            Assert.Equal(CDate(start), calendar.SelectionStart)

            Dim changed As Boolean = False
            AddHandler setup.Widget.ItemChanged, Sub() changed = True
            ' A start three days before the end is accepted and raises ItemChanged.
            Dim early As Date = CDate(setup.Widget.EndDate).AddDays(-3)
            calendar.SetDate(early)
            Invoke(setup.Widget, "mcStartDate_DateSelected", calendar, New DateRangeEventArgs(early, early))
            Assert.Equal(early, CDate(setup.Widget.StartDate))
            Assert.True(changed)
        End Using
    End Sub

End Class
