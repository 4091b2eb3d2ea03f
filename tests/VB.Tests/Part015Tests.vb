Imports prjVolumeAtPrice
Imports WidgetHost

''' <summary>015 prjVolumeAtPrice: the volume-at-price chart, through the widget as the WidgetHost builds it.</summary>
Public Class Part015Tests

    ''' <summary>
    ''' Every check reads the chart's state through the panel that the widget holds, so each call
    ''' fetches it afresh from the widget.
    ''' </summary>
    Private Shared Function Panel(ByVal setup As Host015) As clsGraphPanel
        Return setup.Widget.oGraphPanel
    End Function

    ''' <summary>
    ''' This is the wait condition the tests share: the panel must report bGetWs and hold at least
    ''' one row, so a panel that answered with no rows is never taken as ready.
    ''' </summary>
    Private Shared Function Ready(ByVal setup As Host015) As Boolean
        Return Panel(setup).bGetWs AndAlso Panel(setup).GraphItems.Items.Count > 0
    End Function

    ''' <summary>The panel's rows as "price;buy;sell;atoc", highest price first.</summary>
    Private Shared Function Rows(ByVal items As clsListOfItems) As List(Of String)
        ' Joins price, buy, sell and AtoC with ";" in the same shape as the server's rows, so the
        ' two lists compare as plain strings. For example, price 25.8 with volumes 3, 1 and 0
        ' gives "25.80;3;1;0".
        Return items.Items.Select(Function(i) i.Price.ToString("0.00") & ";" & i.BuyVol & ";" & i.SellVol & ";" & i.AtoCVol).ToList()
    End Function

    ''' <summary>The stand-in server's reply: its rows highest price first, and prev, last, ceiling, floor.</summary>
    Private Shared Function Expected(ByVal code As String, ByVal param As String, ByRef limits As String()) As List(Of String)
        ' Asks the in-process server the same question the widget asked. The feed in TestHost is
        ' stopped, so this reply still matches the one the widget drew.
        Dim reply As String = Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = code, .Param = param})
        ' Only the part after the first "#" is used; its comma-separated fields hold the rows
        ' first and then the limits.
        Dim parts As String() = reply.Split("#"c)(1).Split(","c)
        ' The limits are returned through the ByRef argument in the order prev, last, ceiling,
        ' floor. Callers that don't need them pass Nothing.
        limits = parts.Skip(1).ToArray()
        ' The rows are split on "|" and reversed, so they come out in the panel's order, highest
        ' price first.
        Return parts(0).Split("|"c).Reverse().ToList()
    End Function

    Private Shared Sub Load(ByVal setup As Host015, ByVal symbol As String)
        ' The first load must finish before the symbol changes. Otherwise the late reply for the
        ' default symbol could still overwrite the new rows.
        Assert.True(WaitFor(Function() Ready(setup)))
        setup.Widget.SymbolList = symbol
        ' Ready alone would pass on the old rows, so the wait also requires the panel to report
        ' the new symbol.
        Assert.True(WaitFor(Function() Ready(setup) AndAlso Panel(setup).strSymbolList = symbol))
    End Sub

    Private Shared Function Day(ByVal offset As Integer) As String
        ' Uses the same yyyy-MM-dd form that the request parameters carry, so the expected request
        ' can be built from it.
        Return Date.Today.AddDays(offset).ToString("yyyy-MM-dd")
    End Function

    <Fact>
    Public Sub PreviousDaysOfASetSymbolShowTheServersVolumeAtPrice()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            Dim limits As String() = Nothing
            Assert.Equal(Expected("081", "ALPHA|0|0|||90", limits), Rows(Panel(setup).GraphItems))
            Dim interval As ToolStripTextBox = CType(Peek(setup.Widget, "tstxtInterval"), ToolStripTextBox)
            interval.Text = "5"
            ' Passing character 13 (Enter) to the key handler commits the typed interval.
            ' Afterwards "5" appears as the second field of the expected request.
            Invoke(setup.Widget, "TextBox1_KeyPress", interval, New KeyPressEventArgs(ChrW(13)))
            ' The rows from the first load already satisfy Ready, so the wait needs more than four
            ' rows before comparing against the new reply.
            Assert.True(WaitFor(Function() Ready(setup) AndAlso Panel(setup).GraphItems.Items.Count > 4))
            Assert.Equal(Expected("081", "ALPHA|5|0|||90", limits), Rows(Panel(setup).GraphItems))
            ' The expected values come first, so the limits are checked in prev, last, ceiling,
            ' floor order against the panel's four values.
            Assert.Equal(limits.Select(Function(v) CDbl(v)), {Panel(setup).Prev, Panel(setup).Last, Panel(setup).Ceiling, Panel(setup).Floor})
            Assert.Equal(100, setup.Widget.BoardLot)
        End Using
    End Sub

    <Fact>
    Public Sub ATfexSeriesBetweenDatesShowsItsContractsWithMpVolume()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Load(setup, "S50H27")
            ' A symbol of this form is typed as Tfex, and its expected reply below is asked with
            ' code 082 instead of 081.
            Assert.Equal(enumType.eTfex, setup.Widget.SymbolType)
            CType(Peek(setup.Widget, "tscmbMode"), ToolStripComboBox).SelectedItem = "Between"
            setup.Widget.StartDate = Day(-30)
            setup.Widget.EndDate = Day(-10)
            ' The pickers get the same days as the StartDate and EndDate properties, 30 and 10
            ' days back, so the two cannot disagree when Go runs.
            CType(Peek(setup.Widget, "dtpStartDate"), DateTimePicker).Value = Date.Today.AddDays(-30)
            CType(Peek(setup.Widget, "dtpEndDate"), DateTimePicker).Value = Date.Today.AddDays(-10)
            ' The row count is taken before Go because Ready is already true. Only a change in the
            ' count shows that the between-dates reply has arrived.
            Dim before As Integer = Panel(setup).GraphItems.Items.Count
            CType(Peek(setup.Widget, "tsbtnGo"), ToolStripButton).PerformClick()
            Dim limits As String() = Nothing
            ' In Between mode the third field is 1 and the two days follow, in yyyy-MM-dd form.
            Dim reply As List(Of String) = Expected("082", "S50H27|0|1|" & Day(-30) & "|" & Day(-10) & "|30", limits)
            Assert.True(WaitFor(Function() Ready(setup) AndAlso Panel(setup).GraphItems.Items.Count <> before))
            Assert.Equal(reply, Rows(Panel(setup).GraphItems))
            Assert.Equal(CDbl(limits(1)), Panel(setup).Last)
            ' At least one row must carry AtoC volume, so that column is filled for a Tfex series.
            Assert.True(Panel(setup).GraphItems.Items.Sum(Function(i) i.AtoCVol) > 0)
        End Using
    End Sub

    <Fact>
    Public Sub DaysPickedInTheCalendarsAreSentByGo()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            CType(Peek(setup.Widget, "tscmbMode"), ToolStripComboBox).SelectedItem = "Between"
            ' A day picked in the drop-down calendar: the picker takes it, then the closing calendar hands back the focus.
            For Each pick In {New With {.Name = "dtpStartDate", .Offset = -7}, New With {.Name = "dtpEndDate", .Offset = -3}}
                ' Focus is moved away first so that focusing the picker is a real focus change, as
                ' when a calendar closes. Calling Focus on an already focused control raises no
                ' focus events.
                CType(Peek(setup.Widget, "PictureBox1"), PictureBox).Focus()
                Dim picker As DateTimePicker = CType(Peek(setup.Widget, pick.Name), DateTimePicker)
                picker.Value = Date.Today.AddDays(pick.Offset)
                picker.Focus()
                ' Lets the focus and value-change messages be handled before the next picker.
                Application.DoEvents()
            Next
            ' The old rows are kept, because the wait below must see them change rather than
            ' simply exist.
            Dim before As List(Of String) = Rows(Panel(setup).GraphItems)
            CType(Peek(setup.Widget, "tsbtnGo"), ToolStripButton).PerformClick()
            Dim limits As String() = Nothing
            Dim reply As List(Of String) = Expected("081", "ALPHA|0|1|" & Day(-7) & "|" & Day(-3) & "|90", limits)
            Assert.True(WaitFor(Function() Ready(setup) AndAlso Not Rows(Panel(setup).GraphItems).SequenceEqual(before)))
            Assert.Equal(reply, Rows(Panel(setup).GraphItems))
        End Using
    End Sub

    <Fact>
    Public Sub LiveTradesAddVolumeAtTheirPriceBySide()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            ' This is the top row, the highest price. Its volumes are kept so that only the three
            ' trades below account for the change.
            Dim item As clsGraphItem = Panel(setup).GraphItems.Items.First()
            Dim buy As Decimal = item.BuyVol, sell As Decimal = item.SellVol, atoc As Decimal = item.AtoCVol
            Dim price As String = item.Price.ToString("0.00")
            ' At this trade's price, 7 with side B should go to buy, 3 with S to sell, and 2 with
            ' an empty side to AtoC.
            setup.DataIn("LE,ALPHA;" & price & ";7;B;0;0;0;0;0;26.00;0;0;10:00:00;0;X;100;101;33.75;18.25;S")
            setup.DataIn("LE,ALPHA;" & price & ";3;S;0;0;0;0;0;26.00;0;0;10:00:01;0;X;100;101;33.75;18.25;S")
            setup.DataIn("LE,ALPHA;" & price & ";2;;0;0;0;0;0;26.00;0;0;10:00:02;0;X;100;101;33.75;18.25;S")
            ' The same row object is read again, so the trades must add to the existing row rather
            ' than replace it.
            Assert.Equal({buy + 7, sell + 3, atoc + 2}, {item.BuyVol, item.SellVol, item.AtoCVol})
            setup.DataIn("LE,ALPHA;20.00;4;S;0;0;0;0;0;26.00;0;0;10:00:03;0;X;100;101;33.75;18.25;S")
            ' 20.00 has no row yet, so a new one is made. It sorts last and holds only the 4 sold.
            Assert.Equal("20.00;0;4;0", Rows(Panel(setup).GraphItems).Last())
            ' Last is taken from the trade's price. Prev, ceiling and floor are taken from the
            ' 26.00, 33.75 and 18.25 fields of the line.
            Assert.Equal({20.0, 26.0, 33.75, 18.25}, {Panel(setup).Last, Panel(setup).Prev, Panel(setup).Ceiling, Panel(setup).Floor})
            ' This line is for another symbol. Last stays 20 and the last row's AccVol stays 4,
            ' that is 0 + 4 + 0, so the line is ignored.
            setup.DataIn("LE,BETA;20.00;4;S;0;0;0;0;0;26.00;0;0;10:00:03;0;X;100;102;33.75;18.25;S")
            Assert.Equal(20.0, Panel(setup).Last)
            Assert.Equal(4D, Panel(setup).GraphItems.Items.Last().AccVol)
        End Using
    End Sub

    <Fact>
    Public Sub TfexTradesDeriveThePrevAnd3NLinesSetTheLimits()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Load(setup, "ALPHAH27")
            ' Prev is derived as price minus change: 25.80 - (-0.25) = 26.05. It is rounded to two
            ' places in the check because the subtraction is done in Double.
            setup.DataIn("3S,ALPHAH27;25.80;4;S;-0.25;26.30;25.55;4;10:00:17;33.85;18.25")
            Assert.Equal({25.8, 26.05, 33.85, 18.25}, {Panel(setup).Last, Math.Round(Panel(setup).Prev, 2), Panel(setup).Ceiling, Panel(setup).Floor})
            ' The server's sell volume at 25.80 is the third ";" field of that row. Subtracting it
            ' leaves exactly the 4 sold by the 3S line.
            Assert.Equal(4D, Panel(setup).GraphItems.Items.First(Function(i) i.Price = 25.8D).SellVol - CDec(Expected("082", "ALPHAH27|0|0|||30", Nothing).First(Function(r) r.StartsWith("25.80;")).Split(";"c)(2)))
            ' A 3N line replaces the ceiling and floor with its last two fields, 30 and 20.
            setup.DataIn("3N,ALPHAH27;ALPHA;H27;2027-03-30;1000;0.05;26.05;21527;25.55;26.30;25.55;0.00;0;0.00;30.00;20.00")
            Assert.Equal({30.0, 20.0}, {Panel(setup).Ceiling, Panel(setup).Floor})
        End Using
    End Sub

    <Fact>
    Public Sub AnSsResetOfADrxTakesTheLastAsPrevAndTheNewLimits()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Load(setup, "GLOBE80X")
            setup.DataIn("LE,GLOBE80X;2.50;100;B;0.04;1.63;2.48;2.50;2.44;2.46;53800;132695.50;10:32:42;0.00;SERVICE;1;115;3.18;1.74;COMM")
            ' The SS line names the instrument by 115, the number the LE line carries. Without
            ' RESET, its 3.22 ceiling is not taken and prev stays at the 2.46 from the LE line.
            setup.DataIn("SS,115;;;;;N;;;;;3.22;1.74;DRx;;0.00;;;;;1;;;;;;;;")
            Assert.Equal({2.46, 3.18}, {Panel(setup).Prev, Panel(setup).Ceiling})
            ' With RESET, prev becomes the last trade, 2.50, and the line's ceiling and floor,
            ' 3.22 and 1.76, are taken.
            setup.DataIn("SS,115;;;;;N;;;;;3.22;1.76;DRx;;0.00;;;;;1;;;;;;;;RESET")
            Assert.Equal({2.5, 3.22, 1.76}, {Panel(setup).Prev, Panel(setup).Ceiling, Panel(setup).Floor})
        End Using
    End Sub

    <Fact>
    Public Sub GroupByPriceSumsTheRowsOfEachStep()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            ' Choosing index 1 and a 0.5 period turns grouping on. DoEvents lets the change
            ' handlers rebuild the groups.
            setup.Widget.tsComboxGroupPrice.SelectedIndex = 1
            setup.Widget.tsTextBoxPeriod.Text = "0.5"
            Application.DoEvents()
            Dim groups As List(Of clsGraphItem) = Panel(setup).GraphGroupItems.Items
            Dim items As List(Of clsGraphItem) = Panel(setup).GraphItems.Items
            ' A 0.5 step puts prices with the same Floor(price × 2) together. For example, 25.30
            ' and 25.45 both give 50, so they share a group.
            Assert.Equal(items.GroupBy(Function(i) Math.Floor(i.Price * 2)).Count(), groups.Count)
            For Each g As clsGraphItem In groups
                Dim members = items.Where(Function(i) i.Price >= g.StartPrice AndAlso i.Price <= g.EndPrice).ToList()
                ' Each group's start and end prices lie in the same step.
                Assert.Equal(Math.Floor(g.StartPrice * 2), Math.Floor(g.EndPrice * 2))
                Assert.Equal({members.Sum(Function(i) i.BuyVol), members.Sum(Function(i) i.SellVol), members.Sum(Function(i) i.AtoCVol)}, {g.BuyVol, g.SellVol, g.AtoCVol})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub GroupsSpanTheirTradedPricesAndNoStepGivesNoGroups()
        Dim panel As New clsGraphPanel
        ' Each price gets buy 1, sell 2 and AtoC 3, so every row adds 6 to a group's AccVol.
        For Each p As Double In {25.0, 25.25, 25.5, 25.75, 26.0}
            panel.Add(p, 1, 2, 3)
        Next
        panel.GroupPriceByPeriod("0.5")
        ' Groups come highest first. A group with one price shows just that price, and a group
        ' with more shows "start - end". So 26.00 stands alone, and the others pair up as 25.50 -
        ' 25.75 and 25.00 - 25.25.
        Assert.Equal({"26.00", "25.50 - 25.75", "25.00 - 25.25"}, panel.GraphGroupItems.Items.Select(Function(g) g.PriceShow))
        Assert.Equal({6D, 12D, 12D}, panel.GraphGroupItems.Items.Select(Function(g) g.AccVol))
        ' A zero period leaves GraphGroupItems as Nothing instead of an empty list.
        panel.GroupPriceByPeriod("0")
        Assert.Null(panel.GraphGroupItems)
    End Sub

    <Fact>
    Public Sub ClicksSelectAPriceRangeWhoseRowsMakeTheExpandText()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            ' A 60 interval with Go gives enough rows that rows 2 and 5 exist.
            setup.Widget.Interval = 60
            CType(Peek(setup.Widget, "tsbtnGo"), ToolStripButton).PerformClick()
            Assert.True(WaitFor(Function() Ready(setup) AndAlso Panel(setup).GraphItems.Items.Count > 10))
            ' With nothing selected, the expand text is empty.
            Assert.Equal("", Panel(setup).GenerateExpandPrice())
            Dim picture As PictureBox = CType(Peek(setup.Widget, "PictureBox1"), PictureBox)
            ' The panel's private row layout turns a row number into a y position: rowTop + (row +
            ' 0.5) × rowHeight is the middle of that row. For example, rowTop 20 and rowHeight 16
            ' put row 2 at 60.
            Dim rowTop As Single = CSng(Peek(Panel(setup), "rowTop")), rowHeight As Single = CSng(Peek(Panel(setup), "rowHeight"))
            For Each row As Integer In {2, 5}
                Invoke(setup.Widget, "PictureBox1_MouseUp", picture, New MouseEventArgs(MouseButtons.Left, 1, 300, CInt(rowTop + (row + 0.5) * rowHeight), 0))
            Next
            Dim items As List(Of clsGraphItem) = Panel(setup).GraphItems.Items
            ' Clicks on rows 2 and 5 select rows 2 to 5 inclusive, hence Skip(2).Take(4). Each row
            ' gives price;buy;sell;atoc, with the price unformatted, and the rows are joined by
            ' "|".
            Assert.Equal(String.Join("|", items.Skip(2).Take(4).Select(Function(i) i.Price & ";" & i.BuyVol & ";" & i.SellVol & ";" & i.AtoCVol)), Panel(setup).GenerateExpandPrice())
            ' A click at y 2 clears the selection, so the text is empty again.
            Invoke(setup.Widget, "PictureBox1_MouseUp", picture, New MouseEventArgs(MouseButtons.Left, 1, 300, 2, 0))
            Assert.Equal("", Panel(setup).GenerateExpandPrice())
        End Using
    End Sub

    ''' <summary>Calls one of MasterForm's mouse handlers as a press at (x, y) of the form would.</summary>
    Private Shared Sub Mouse(ByVal form As MasterForm, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        ' The handlers are private members declared on MasterForm, so they are looked up on that
        ' type. The form is passed as its own sender.
        GetType(MasterForm).GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form, {form, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub ExpandShowsTheSelectedGroupsPricesInAWindowThatMovesAndCloses()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            setup.Widget.Interval = 60
            CType(Peek(setup.Widget, "tsbtnGo"), ToolStripButton).PerformClick()
            Assert.True(WaitFor(Function() Ready(setup) AndAlso Panel(setup).GraphItems.Items.Count > 10))
            setup.Widget.tsComboxGroupPrice.SelectedIndex = 1
            setup.Widget.tsTextBoxPeriod.Text = "0.5"
            Application.DoEvents()
            Dim rowTop As Single = CSng(Peek(Panel(setup), "rowTop")), rowHeight As Single = CSng(Peek(Panel(setup), "rowHeight"))
            ' With grouping on, a click in row 1 selects the second group,
            ' GraphGroupItems.Items(1).
            Invoke(setup.Widget, "PictureBox1_MouseUp", Peek(setup.Widget, "PictureBox1"), New MouseEventArgs(MouseButtons.Left, 1, 300, CInt(rowTop + 1.5 * rowHeight), 0))
            Dim group As clsGraphItem = Panel(setup).GraphGroupItems.Items(1)
            ' Each expected cell holds price, BuyVol × 100, and buy as a percent of AccVol. For
            ' example, buy 3 of 12 gives "300" and "25.00%".
            Dim expected As List(Of String) = Panel(setup).GraphItems.Items.Where(Function(i) i.Price >= group.StartPrice AndAlso i.Price <= group.EndPrice).Select(Function(i) Format(i.Price, "#,##0.00") & "|" & Format(i.BuyVol * 100, "#,##0") & "|" & Format(i.BuyVol * 100 / i.AccVol, "#,##0.00") & "%").ToList()

            ' Setting frmExpand before the click makes the Expand button show this instance, the
            ' one the Shown handler below is attached to.
            Dim expand As New frmExpandGroupPrice With {.refMain = setup.Widget}
            setup.Widget.frmExpand = expand
            Dim cells As New List(Of String)
            Dim moved As Drawing.Size
            AddHandler expand.Shown, Sub()
                                         Try
                                             Dim grid = CType(Peek(expand, "StockGridList"), TorneRel.Libraries.StockGridView.StockGridList)
                                             ' Grid rows are read from 1 up to Rows, and columns 1
                                             ' to 3 are joined the same way as the expected list.
                                             For r As Integer = 1 To grid.Rows
                                                 cells.Add(grid.TextMatrix(r, 1) & "|" & grid.TextMatrix(r, 2) & "|" & grid.TextMatrix(r, 3))
                                             Next
                                             Dim start As Drawing.Point = expand.Location
                                             ' The drag is a press at (100, 5), a cursor move of
                                             ' 40 by 25, and then a release. The form should move
                                             ' by exactly that offset.
                                             Mouse(expand, "MasterForm_MouseDown", 100, 5)
                                             Cursor.Position = Cursor.Position + New Drawing.Size(40, 25)
                                             Pump(500)
                                             Mouse(expand, "MasterForm_MouseUp", 100, 5)
                                             moved = New Drawing.Size(expand.Location - New Drawing.Size(start))
                                             expand.Refresh()
                                         Finally
                                             ' Pressing and releasing inside the first ListButton
                                             ' closes the window. This runs in Finally, so the
                                             ' window closes even if reading the grid fails, and
                                             ' the checks after the click expect it hidden.
                                             Dim close As Drawing.Rectangle = CType(Peek(expand, "ListButton"), List(Of ButtonItem))(0).Rect
                                             Mouse(expand, "MasterForm_MouseDown", close.X + 5, close.Y + 5)
                                             Mouse(expand, "MasterForm_MouseUp", close.X + 5, close.Y + 5)
                                         End Try
                                     End Sub
            CType(Peek(setup.Widget, "tsButtonExpand"), ToolStripButton).PerformClick()
            Assert.Equal(expected, cells)
            Assert.Equal(New Drawing.Size(40, 25), moved)
            Assert.False(expand.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ASymbolNotInTheListIsRefused()
        Dim setup As Host015 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() Ready(setup)))
            Dim requests As Integer = 0
            ' Counting StartGetWs shows whether any data request left the widget.
            AddHandler setup.Widget.StartGetWs, Sub(s, t) requests += 1
            setup.Widget.ComboBox.Text = "XYZ"
            ' Enter with an unknown symbol in the combo box and setting SymbolList directly must
            ' both be refused. The box is cleared, SymbolList stays "ALPHA", and no request
            ' starts.
            Invoke(setup.Widget, "ComboBox1_KeyDown", setup.Widget.ComboBox, New KeyEventArgs(Keys.Enter))
            setup.Widget.SymbolList = "XYZ"
            Pump(300)
            Assert.Equal({"", "ALPHA"}, {setup.Widget.ComboBox.Text, setup.Widget.SymbolList})
            Assert.Equal(0, requests)
        End Using
    End Sub

End Class
