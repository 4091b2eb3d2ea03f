Imports System.Globalization
Imports prjDividendAnalysis
Imports WidgetHost

''' <summary>009 prjDividendAnalysis: the dividend table and yield chart, through the widget as the WidgetHost builds it.</summary>
Public Class Part009Tests

    ''' <summary>
    ''' Year ranges are taken relative to the current year so the tests do not depend on a fixed
    ''' calendar year.
    ''' </summary>
    Private Shared ReadOnly ThisYear As Integer = DateTime.Today.Year

    Private Shared Function Grid(ByVal setup As Host009) As DataGridView
        Return CType(Peek(setup.Widget, "dgvDividend"), DataGridView)
    End Function

    Private Shared Function Points(ByVal setup As Host009) As List(Of clsPoint)
        Return CType(Peek(setup.Widget, "oGraphList"), clsPointList).List
    End Function

    ''' <summary>
    ''' Year summary rows are the ones with a non-empty parents cell. Payment rows carry their year
    ''' in the child cell instead.
    ''' </summary>
    Private Shared Function YearRows(ByVal setup As Host009) As List(Of DataGridViewRow)
        Return Grid(setup).Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells("parents").Value) <> "").ToList()
    End Function

    Private Shared Function YearRow(ByVal setup As Host009, ByVal year As String) As DataGridViewRow
        ' First throws when the year has no row, which fails the calling test.
        Return YearRows(setup).First(Function(r) CStr(r.Cells("year").Value) = year)
    End Function

    ''' <summary>Picks the year range (display era) and the symbol as the platform does, and waits for the reply.</summary>
    Private Shared Sub Fetch(ByVal setup As Host009, ByVal symbol As String, ByVal fromYear As Integer, ByVal toYear As Integer)
        CType(Peek(setup.Widget, "cmbFromYear"), ComboBox).SelectedItem = fromYear
        CType(Peek(setup.Widget, "cmbToYear"), ComboBox).SelectedItem = toYear
        Dim loaded As Boolean = False
        Dim done As New wcDividendAnalysis.LoadCompleteEventHandler(Sub(a, b) loaded = True)
        AddHandler setup.Widget.LoadComplete, done
        ' Assigning the symbol it already holds is not relied on to refetch, so Go is clicked
        ' instead.
        If setup.Widget.SymbolList = symbol Then
            CType(Peek(setup.Widget, "btnGo"), Button).PerformClick()
        Else
            setup.Widget.SymbolList = symbol
        End If
        Assert.True(WaitFor(Function() loaded))
        ' Detached so a later Fetch does not see this call's handler.
        RemoveHandler setup.Widget.LoadComplete, done
        ' Repaints the chart before the tests read its points.
        CType(Peek(setup.Widget, "PictureBox1"), PictureBox).Refresh()
    End Sub

    ''' <summary>The stand-in's reply to a "078" request, split into payments and par changes.</summary>
    Private Shared Function Reply(ByVal param As String) As String()
        ' Part 0 of the reply holds the '|'-separated payments and part 1 the par change.
        Return Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = "078", .Param = param}).Split("#"c)
    End Function

    ''' <summary>The fields of the payments, by the year of their period.</summary>
    Private Shared Function ByYear(ByVal payments As String) As ILookup(Of String, String())
        ' Groups each payment's ';'-separated fields by the first four characters of field 0,
        ' which is its year.
        Return payments.Split("|"c).Select(Function(p) p.Split(";"c)).ToLookup(Function(f) f(0).Substring(0, 4))
    End Function

    Private Shared Function Num(ByVal text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub ASymbolAndYearRangeShowTheYearsWithTheirYieldAndTheChart()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Fetch(setup, "ALPHA", ThisYear - 4, ThisYear - 1)
            Assert.Equal(Enumerable.Range(ThisYear - 4, 4).Reverse().Select(Function(y) CStr(y)), YearRows(setup).Select(Function(r) CStr(r.Cells("year").Value)))
            For Each period As IGrouping(Of String, String()) In ByYear(Reply("ALPHA|" & (ThisYear - 4) & "|" & (ThisYear - 1) & "|False")(0))
                ' A year's yield is the sum over its payments of field 1 * 100 / field 3, compared
                ' with pdivi formatted #,##0.00.
                Dim yield As Double = period.Sum(Function(f) Num(f(1)) * 100 / Num(f(3)))
                Assert.Equal(Format(yield, "#,##0.00"), CStr(YearRow(setup, period.Key).Cells("pdivi").Value).Trim())
            Next
            ' The helper columns that link payments to years stay hidden.
            Assert.True({"parents", "child", "child_number"}.All(Function(c) Not Grid(setup).Columns(c).Visible))
            Dim chart As List(Of clsPoint) = Points(setup)
            Assert.Equal(4, chart.Count)
            For i As Integer = 1 To chart.Count - 1
                Assert.True(chart(i).xPoint > chart(i - 1).xPoint)
                ' Lower y is drawn for a higher yield. For yields 3 then 5, sign(3 - 5) = -1 must
                ' equal the sign of the y change.
                Assert.Equal(Math.Sign(chart(i - 1).PDividend - chart(i).PDividend), Math.Sign(chart(i).yPoint - chart(i - 1).yPoint))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheButtonOfAYearRowExpandsAndCollapsesItsPayments()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Fetch(setup, "BETA", ThisYear - 2, ThisYear - 1)
            Dim row As DataGridViewRow = YearRow(setup, CStr(ThisYear - 2))
            ' Payment rows are found by their child cell, which holds their year.
            Dim payments = Grid(setup).Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells("child").Value) = CStr(ThisYear - 2)).ToList()
            Assert.Equal(2, payments.Count)
            Assert.True(payments.All(Function(r) Not r.Visible))
            ' Column 0 of a year row is its toggle: the first click shows the payments and sets "
            ' -  ", the second hides them and sets "  +  ".
            Invoke(setup.Widget, "dgvDividend_CellClick", Grid(setup), New DataGridViewCellEventArgs(0, row.Index))
            Assert.True(payments.All(Function(r) r.Visible))
            Assert.Equal("  -  ", row.Cells(0).Value)
            Invoke(setup.Widget, "dgvDividend_CellClick", Grid(setup), New DataGridViewCellEventArgs(0, row.Index))
            Assert.True(payments.All(Function(r) Not r.Visible))
            Assert.Equal("  +  ", row.Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAChartPointSelectsItsYearRow()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Fetch(setup, "GAMMA", ThisYear - 4, ThisYear - 1)
            Dim point As clsPoint = Points(setup).First(Function(p) p.Year = CStr(ThisYear - 3))
            ' The click lands 2 pixels inside the point's position and must select that point's
            ' year row.
            Invoke(setup.Widget, "PictureBox1_MouseUp", Peek(setup.Widget, "PictureBox1"), New MouseEventArgs(MouseButtons.Left, 1, CInt(point.xPoint) + 2, CInt(point.yPoint) + 2, 0))
            Assert.True(YearRow(setup, CStr(ThisYear - 3)).Selected)
        End Using
    End Sub

    <Fact>
    Public Sub GoWithAnotherRangeFetchesThoseYears()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Fetch(setup, "DELTA", ThisYear - 2, ThisYear - 1)
            Fetch(setup, "DELTA", ThisYear - 6, ThisYear - 3)
            ' The second fetch replaces the rows, leaving only the years of the new range and four
            ' points.
            Assert.Equal(Enumerable.Range(ThisYear - 6, 4).Reverse().Select(Function(y) CStr(y)), YearRows(setup).Select(Function(r) CStr(r.Cells("year").Value)))
            Assert.Equal(4, Points(setup).Count)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnknownSymbolShowsNoData()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Dim started As Boolean = False
            AddHandler setup.Widget.StartGetWs, Sub(a, b) started = True
            setup.Widget.SymbolList = "NOSUCH"
            ' An unknown symbol is rejected before any request starts, so StartGetWs is never
            ' raised.
            Assert.False(started)
            Fetch(setup, "IOTA", ThisYear - 4, ThisYear - 1)
            Assert.False(Grid(setup).Visible)
            Assert.Empty(Points(setup))
            ' IOTA is fetched but returns nothing: the table is hidden, the chart is empty and the
            ' header shows No Data.
            Assert.Equal("No Data", CType(Peek(setup.Widget, "oGridHead"), clsGridList.clsGridList).TextMatrix(2, 1))
        End Using
    End Sub

    <Fact>
    Public Sub YearsAreInTheBuddhistEraWhereTheCultureUsesIt()
        ' The culture is changed both through the non-public default field and on the thread, and
        ' both are restored in Finally so later tests keep their culture.
        Dim userCulture As Reflection.FieldInfo = GetType(CultureInfo).GetField("default_current_culture", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        Dim oldUser As Object = userCulture.GetValue(Nothing)
        Dim oldThread As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            userCulture.SetValue(Nothing, New CultureInfo("th-TH"))
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("th-TH")
            Dim setup As Host009 = Nothing
            Using form As Form = Show(setup)
                Dim requested As String = Nothing
                AddHandler setup.Widget.ItemChange, Sub(symbol, interval, fromYear, toYear) requested = fromYear & "-" & toYear
                ' The combos hold Buddhist-era years (Gregorian + 543), while ItemChange must
                ' report the Gregorian years.
                Fetch(setup, "THETA", ThisYear + 543 - 3, ThisYear + 543 - 2)
                Assert.Equal((ThisYear - 3) & "-" & (ThisYear - 2), requested)
                Assert.Equal({CStr(ThisYear + 543 - 2), CStr(ThisYear + 543 - 3)}, YearRows(setup).Select(Function(r) CStr(r.Cells("year").Value)))
                Dim payment As DataGridViewRow = Grid(setup).Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("child").Value) <> "")
                Dim board As String = Reply("THETA|" & (ThisYear - 3) & "|" & (ThisYear - 2) & "|True")(0).Split("|"c).Last().Split(";"c)(6)
                ' A payment row's year cell ends with field 6 of the payment.
                Assert.EndsWith(" " & board, CStr(payment.Cells("year").Value))
                Dim point As clsPoint = Points(setup)(0)
                ' The first point is the earliest year, so clicking it selects the row for
                ' ThisYear + 543 - 3.
                Invoke(setup.Widget, "PictureBox1_MouseUp", Peek(setup.Widget, "PictureBox1"), New MouseEventArgs(MouseButtons.Left, 1, CInt(point.xPoint) + 2, CInt(point.yPoint) + 2, 0))
                Assert.True(YearRow(setup, CStr(ThisYear + 543 - 3)).Selected)
            End Using
        Finally
            userCulture.SetValue(Nothing, oldUser)
            Threading.Thread.CurrentThread.CurrentCulture = oldThread
        End Try
    End Sub

    <Fact>
    Public Sub DividendsPaidBeforeAParChangeAreScaledToTheNewPar()
        Dim setup As Host009 = Nothing
        Using form As Form = Show(setup)
            Fetch(setup, "ALPHA", ThisYear - 8, ThisYear - 5)
            Dim parts As String() = Reply("ALPHA|" & (ThisYear - 8) & "|" & (ThisYear - 5) & "|False")
            ' The par change fields are the two par values and the date of the change.
            Dim par As String() = parts(1).Split(";"c)
            Dim years = ByYear(parts(0))
            For Each period As IGrouping(Of String, String()) In years
                ' A payment whose field 4 is on or before the change date, compared as text, is
                ' scaled by par(1) / par(0). Later payments count as paid.
                Dim dividend As Double = period.Sum(Function(f) If(f(4) <= par(2), Num(f(1)) * Num(par(1)) / Num(par(0)), Num(f(1))))
                Assert.Equal(dividend, CDbl(YearRow(setup, period.Key).Cells("divi").Value), 6)
            Next
            ' The range must hold one year wholly before the change and one wholly after it, so
            ' both sides of the rule are tested.
            Assert.True(years.Any(Function(y) y.All(Function(f) f(4) <= par(2))))
            Assert.True(years.Any(Function(y) y.All(Function(f) f(4) > par(2))))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedCallHidesTheTableAndSaysTheConnectionFailed()
        Dim setup As Host009 = Nothing
        Dim errors As New List(Of String)
        Using form As Form = Show(setup)
            AddHandler setup.Widget.SendErrorMsg, Sub(name, message) errors.Add(name)
            ' Port 0 picks a free port, and the listener is stopped at once so a call to that port
            ' is refused.
            Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            closed.Start()
            setup.Widget.URL = "http://127.0.0.1:" & CType(closed.LocalEndpoint, Net.IPEndPoint).Port & "/Service.asmx"
            closed.Stop()
            Fetch(setup, "ALPHA", ThisYear - 2, ThisYear - 1)
            Assert.False(Grid(setup).Visible)
            Assert.Empty(Points(setup))
            ' The table is hidden, the chart is empty, the header shows the connection message and
            ' SendErrorMsg is raised.
            Assert.Equal("Connection fail try agian!", CType(Peek(setup.Widget, "oGridHead"), clsGridList.clsGridList).TextMatrix(2, 1))
            Assert.NotEmpty(errors)
        End Using
    End Sub

End Class
