Imports System.Globalization
Imports prjSpreadPriceAnalysis
Imports WidgetHost

''' <summary>
''' 007 prjSpreadPriceAnalysis: the three lists of symbols that moved exactly N1, N2 or N3 price steps from the
''' baseline, through the widget as the WidgetHost builds it (baseline: the stand-in's "0117" last prices, bands "0116").
''' </summary>
Public Class Part007Tests

    ''' <summary>
    ''' Waits until the calculator holds baseline symbols and FlagGetSpread is true, so the tests
    ''' start after the initial spread data has arrived.
    ''' </summary>
    Private Shared Function Loaded(ByRef setup As Host007) As Form
        Dim form As Form = Show(setup)
        Dim w As wcSpreadPriceAnalysis = setup.Widget
        Assert.True(WaitFor(Function() Spread(w).oStartSymbols.Count > 0 AndAlso CBool(Peek(w, "FlagGetSpread"))))
        Return form
    End Function

    ''' <summary>
    ''' The step calculator behind the three lists. Its oStartSymbols holds the baselines,
    ''' oLastSymbols the latest prices and oCountCenter the centre list's counts.
    ''' </summary>
    Private Shared Function Spread(ByVal w As wcSpreadPriceAnalysis) As clsCalSpread
        Return CType(Peek(w, "oclsSpread"), clsCalSpread)
    End Function

    ''' <summary>
    ''' Fetches one of the three list grids (oGridLeft, oGridCenter, oGridRight) by member name.
    ''' </summary>
    Private Shared Function Grid(ByVal w As wcSpreadPriceAnalysis, ByVal name As String) As clsGridList.clsGridList
        Return CType(Peek(w, name), clsGridList.clsGridList)
    End Function

    ''' <summary>
    ''' The baseline last price that step counts are measured from.
    ''' </summary>
    Private Shared Function Base(ByVal w As wcSpreadPriceAnalysis, ByVal symbol As String) As Double
        Return Spread(w).oStartSymbols(symbol).Last
    End Function

    ''' <summary>An LE trade of the symbol at the price (layout of stubs/Libraries/TorneRel/Message.cs).</summary>
    Private Shared Function LE(ByVal symbol As String, ByVal last As Double, Optional ByVal prev As Double = 0) As String
        ' Formats with the invariant culture so the message always uses '.' as its decimal point,
        ' whatever the thread culture.
        Dim f As Func(Of Double, String) = Function(v) v.ToString("0.00", CultureInfo.InvariantCulture)
        ' With no previous price the change field is 0.00.
        If prev = 0 Then prev = last
        ' Fields in order: symbol, last, volume 1, side B, change (last - prev), 0, prev, last
        ' twice, prev, fixed volume and value, a time, then prev scaled by 1.3 and by 0.7 near the
        ' end.
        Return "LE," & symbol & ";" & f(last) & ";1;B;" & f(last - prev) & ";0;" & f(prev) & ";" & f(last) & ";" & f(last) & ";" & f(prev) &
            ";1000;10000;10:00:00;0;X;100;1;" & f(prev * 1.3) & ";" & f(prev * 0.7) & ";S"
    End Function

    ''' <summary>Answers the next message box with the given button.</summary>
    Private Shared Sub Answer(ByVal result As DialogResult)
        ' Polls Application.OpenForms every 100 ms for a modal form. Setting its DialogResult
        ' closes it with the chosen button. It must be started before the action that opens the
        ' box, because the box blocks the caller. The Windows Forms timer still ticks on the UI
        ' thread while the modal loop pumps messages.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then
                                       t.Stop()
                                       f.DialogResult = result
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Shared Sub PressEnter(ByVal w As wcSpreadPriceAnalysis, ByVal box As String, ByVal text As String)
        CType(Peek(w, box), TextBox).Text = text
        ' Enter is what applies a value typed into these boxes, so the text is set first and then
        ' the KeyDown handler is raised.
        Invoke(w, box & "_KeyDown", Peek(w, box), New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Public Sub MovesOfExactlyN1N2N3StepsFillTheThreeLists()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget
            Dim alpha As Double = Base(w, "ALPHA"), beta As Double = Base(w, "BETA"), gamma As Double = Base(w, "GAMMA")
            ' ALPHA 25.50 and GAMMA 31.50 move in 0.25 steps, BETA 110.50 in 0.50 steps, DELTA 200.00 in 1.00 steps
            w.DataIn(LE("ALPHA", alpha + 0.25))
            ' Minus 1.00 in 0.50 steps is 2 steps, so BETA goes to the centre list, and falls
            ' count as well as rises.
            w.DataIn(LE("BETA", beta - 1.0))
            ' Plus 0.75 in 0.25 steps is 3 steps, so GAMMA goes to the right list.
            w.DataIn(LE("GAMMA", gamma + 0.75))
            ' Four 1.00 steps match none of the thresholds, so DELTA must appear in no list.
            w.DataIn(LE("DELTA", Base(w, "DELTA") + 4.0))
            ' Column 2 shows the symbol with its baseline in brackets, not the new price.
            Assert.Equal(" ALPHA , [" & alpha.ToString("#,##0.00") & "]", Grid(w, "oGridLeft").TextMatrix(2, 2))
            Assert.Equal(" BETA , [" & beta.ToString("#,##0.00") & "]", Grid(w, "oGridCenter").TextMatrix(2, 2))
            Assert.Equal(" GAMMA , [" & gamma.ToString("#,##0.00") & "]", Grid(w, "oGridRight").TextMatrix(2, 2))
            ' Column 3 holds the new last price and column 5 the count, which is 1 after the first
            ' matching move.
            Assert.Equal((gamma + 0.75).ToString("#,##0.00"), Grid(w, "oGridRight").TextMatrix(2, 3))
            Assert.Equal("1", Grid(w, "oGridRight").TextMatrix(2, 5))
            ' Row 3 being empty in all three lists shows that each list got exactly one entry.
            Assert.Equal("", Grid(w, "oGridLeft").TextMatrix(3, 2) & Grid(w, "oGridCenter").TextMatrix(3, 2) & Grid(w, "oGridRight").TextMatrix(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub CountingAcrossPriceBandsAddsTheStepsOfEachBand()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim calc As clsCalSpread = Spread(setup.Widget)
            ' At 10.00 the step is 0.10, so 10.00 to 10.50 counts 0.50 / 0.10 = 5.
            Assert.Equal(5, CInt(Invoke(calc, "CountSpread", 10.0, 10.5)))
            ' 4.90 to 5.00 in 0.02 steps, 5.00 to 5.50 in 0.05 steps
            Assert.Equal(15, CInt(Invoke(calc, "CountSpread", 4.9, 5.5)))
            Assert.Equal(15, CInt(Invoke(calc, "CountSpread", 5.5, 4.9)))
            ' where the number of digits changes: 9.95 to 10.00 in 0.05, 10.00 to 10.20 in 0.10
            Assert.Equal(3, CInt(Invoke(calc, "CountSpread", 9.95, 10.2)))
            Assert.Equal(3, CInt(Invoke(calc, "CountSpread", 10.2, 9.95)))
            ' A range crossing 100 is also counted band by band, giving 4.
            Assert.Equal(4, CInt(Invoke(calc, "CountSpread", 99.5, 101.0)))
        End Using
    End Sub

    <Fact>
    Public Sub WaterfallPushesDownAndReplaceWritesAtTheCursor()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, left = Grid(w, "oGridLeft")
            w.DataIn(LE("ALPHA", Base(w, "ALPHA") + 0.25))
            w.DataIn(LE("GAMMA", Base(w, "GAMMA") + 0.25))
            ' In the default mode the newest entry goes to row 2 and pushes the earlier one down
            ' to row 3.
            Assert.StartsWith(" GAMMA", left.TextMatrix(2, 2))
            Assert.StartsWith(" ALPHA", left.TextMatrix(3, 2))

            ' Checking the radio button alone must switch DisplayMode to REPLACE and clear the
            ' list, which is why row 3 is empty before any new trade.
            CType(Peek(w, "rdbReplace"), RadioButton).Checked = True
            Assert.Equal(enumDisplayMode.REPLACE, w.DisplayMode)
            Assert.Equal("", left.TextMatrix(3, 2))
            w.DataIn(LE("ALPHA", Base(w, "ALPHA") - 0.25))
            w.DataIn(LE("GAMMA", Base(w, "GAMMA") - 0.25))
            ' In replace mode entries are written downward from row 2 in arrival order, not
            ' pushed.
            Assert.StartsWith(" ALPHA", left.TextMatrix(2, 2))
            Assert.StartsWith(" GAMMA", left.TextMatrix(3, 2))
            ' The row written last is painted DimGray, and the row before it returns to BgColor.
            Assert.Equal(Drawing.Color.DimGray, left.BackColorMatrix(3, 2))
            Assert.Equal(w.BgColor, left.BackColorMatrix(2, 2))
        End Using
    End Sub

    <Fact>
    Public Sub ContinueCountKeepsTheCountWhenThePriceReturnsToTheBaseline()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, left = Grid(w, "oGridLeft"), alpha = Base(w, "ALPHA")
            w.DataIn(LE("ALPHA", alpha + 0.25))
            ' Returning to the baseline and then moving one step again leaves the count at 1 while
            ' ContinueCount is off.
            w.DataIn(LE("ALPHA", alpha))
            w.DataIn(LE("ALPHA", alpha + 0.25))
            Assert.Equal("1", left.TextMatrix(2, 5))
            CType(Peek(w, "chkCon"), CheckBox).Checked = True
            Assert.True(w.ContinueCount)
            ' With ContinueCount on, a return to the baseline keeps the count, so the next
            ' one-step move (here downward) makes it 2.
            w.DataIn(LE("ALPHA", alpha))
            w.DataIn(LE("ALPHA", alpha - 0.25))
            Assert.Equal("2", left.TextMatrix(2, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ExcludeBoxesLeaveTheHostsListsOut()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, left = Grid(w, "oGridLeft")
            ' DW and ETF are excluded and DR is not, as the next assertion confirms through the
            ' widget's properties.
            CType(Peek(w, "chkExcludeDW"), CheckBox).Checked = True
            CType(Peek(w, "chkExcludeETF"), CheckBox).Checked = True
            Assert.True(w.ExcludeDW AndAlso w.ExcludeETF AndAlso Not w.ExcludeDR)
            w.DataIn(LE("ALPHA13C2612A", Base(w, "ALPHA13C2612A") + 0.01))
            w.DataIn(LE("FIDX", Base(w, "FIDX") + 0.1))
            w.DataIn(LE("GLOBE80", Base(w, "GLOBE80") + 0.1))
            ' Only GLOBE80 reaches the left list, so the other two trades were dropped by the
            ' checked boxes. The trailing space in the prefix stops a longer name from matching.
            Assert.StartsWith(" GLOBE80 ", left.TextMatrix(2, 2))
            Assert.Equal("", left.TextMatrix(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub ThresholdsAreSetWithEnterAndMustDifferFromTheOthers()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget
            PressEnter(w, "tbDiffLeft", "4")
            ' Enter applies 4 to DiffLeft, and a 1.00 move in 0.25 steps is then 4 steps, which
            ' lands in the left list.
            Assert.Equal(4, w.DiffLeft)
            w.DataIn(LE("ALPHA", Base(w, "ALPHA") + 1.0))
            Assert.StartsWith(" ALPHA", Grid(w, "oGridLeft").TextMatrix(2, 2))
            ' 3 equals DiffRight, so it is refused: DiffCenter stays 2 and the box text is put
            ' back to "2".
            PressEnter(w, "tbDiffCenter", "3")
            ' 1.5 leaves DiffRight at 3.
            PressEnter(w, "tbDiffRight", "1.5")
            Assert.Equal(2, w.DiffCenter)
            Assert.Equal("2", CType(Peek(w, "tbDiffCenter"), TextBox).Text)
            Assert.Equal(3, w.DiffRight)
        End Using
    End Sub

    <Fact>
    Public Sub SetTimeIsConfirmedAndTakesWholeMinutesUpTo30()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, remain = CType(Peek(w, "lbTimeRemian"), Label)
            ' Queued before pressing Enter, because a change of time is confirmed in a message
            ' box.
            Answer(DialogResult.Yes)
            PressEnter(w, "tbSetTime", "10")
            ' 10 minutes are applied and the remaining time label restarts at 00:10:00.
            Assert.Equal(10.0, w.Time)
            Assert.Equal("Time Remain : 00:10:00", remain.Text)
            ' No answer is queued here. 31 is over the limit of 30 and is refused without a box,
            ' with the text put back to 10. A box would block the test.
            PressEnter(w, "tbSetTime", "31")
            Assert.Equal("10", CType(Peek(w, "tbSetTime"), TextBox).Text)
            ' Answering No to the confirmation must leave Time at 10.
            Answer(DialogResult.No)
            PressEnter(w, "tbSetTime", "5")
            Assert.Equal(10.0, w.Time)
        End Using
    End Sub

    <Fact>
    Public Sub AtTheEndOfTheCountdownTheLastPricesBecomeTheBaseline()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, alpha = Base(w, "ALPHA"), timer = CType(Peek(w, "Timer1"), Timer)
            ' The timer is stopped so only the manual OnTick calls advance the countdown. One tick
            ' takes the default 3 minutes down to 00:02:59.
            timer.Stop()
            Invoke(timer, "OnTick", EventArgs.Empty)
            Assert.Equal("Time Remain : 00:02:59", CType(Peek(w, "lbTimeRemian"), Label).Text)
            ' 0.50 in 0.25 steps is 2 steps, so one centre-list count exists before the reset.
            w.DataIn(LE("ALPHA", alpha + 0.5))
            Assert.Equal(1, Spread(w).oCountCenter.Count)
            ' One second left, so the next tick ends the countdown.
            GetType(wcSpreadPriceAnalysis).GetField("strTime", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(w, "00:00:01")
            Invoke(timer, "OnTick", EventArgs.Empty)
            ' At the end the countdown restarts at 03:00 with the timer running again. ALPHA's
            ' last price becomes its baseline and the centre counts are cleared, which happens
            ' asynchronously and so is waited for.
            Assert.Equal("Time Remain : 00:03:00", CType(Peek(w, "lbTimeRemian"), Label).Text)
            Assert.True(timer.Enabled)
            Assert.True(WaitFor(Function() Base(w, "ALPHA") = alpha + 0.5 AndAlso Spread(w).oCountCenter.Count = 0))
            ' After the reset the centre list's first row is back to the grid colour, and the
            ' earlier ALPHA entry is found on row 3.
            Assert.Equal(Peek(w, "m_GridColor"), Grid(w, "oGridCenter").BackColorMatrix(2, 1))
            Assert.StartsWith(" ALPHA", Grid(w, "oGridCenter").TextMatrix(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub DefaultRestoresTheSettingsAfterConfirmation()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget
            w.DiffLeft = 5
            w.Time = 7
            ' Answering No must leave the settings as they are.
            Answer(DialogResult.No)
            CType(Peek(w, "btnDefault"), Button).PerformClick()
            Assert.Equal(5, w.DiffLeft)
            ' With DiffLeft at 5, a 0.50 move is 2 steps, so the centre list gets an entry that
            ' the reset below must remove.
            w.DataIn(LE("ALPHA", Base(w, "ALPHA") + 0.5))
            Answer(DialogResult.Yes)
            CType(Peek(w, "btnDefault"), Button).PerformClick()
            ' After Yes, Time is back to 3 and the thresholds to 1, 2 and 3. The box text, the
            ' countdown label and the centre list follow, and the counts are cleared
            ' asynchronously.
            Assert.Equal({3.0, 1, 2, 3}, {w.Time, w.DiffLeft, w.DiffCenter, w.DiffRight})
            Assert.Equal("1", CType(Peek(w, "tbDiffLeft"), TextBox).Text)
            Assert.Equal("Time Remain : 00:03:00", CType(Peek(w, "lbTimeRemian"), Label).Text)
            Assert.Equal("", Grid(w, "oGridCenter").TextMatrix(3, 2))
            Assert.True(WaitFor(Function() Spread(w).oCountCenter.Count = 0))
        End Using
    End Sub

    <Fact>
    Public Sub HelpRaisesOpenHelpManual()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim opened As Boolean = False
            AddHandler setup.Widget.OpenHelpManual, Sub() opened = True
            ' The Help button only raises OpenHelpManual, which the test observes through its
            ' handler.
            CType(Peek(setup.Widget, "btnHelp"), Button).PerformClick()
            Assert.True(opened)
        End Using
    End Sub

    <Fact>
    Public Sub HostPricesSetTheBaselineAndTheLastPrices()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, enc As New TorneRel.Libraries.EncryptCharacter.EncryptCharacter
            Dim completed As Integer = 0
            AddHandler w.LoadComplete, Sub(s, t) completed += 1
            ' A symbol listed twice is taken once, and the ones after it still load.
            w.AddLastPrice(enc.Encode("ALPHA") & ";30.00|" & enc.Encode("ALPHA") & ";30.00|" & enc.Encode("BETA") & ";100.00")
            ' The duplicate ALPHA is taken once, and BETA after it still loads, leaving exactly
            ' two baselines.
            Assert.Equal({30.0, 100.0}, {Base(w, "ALPHA"), Base(w, "BETA")})
            Assert.Equal(2, Spread(w).oStartSymbols.Count)
            ' UpdateLastPrice takes a plain symbol;price pair and changes the last price only, not
            ' the baseline.
            w.UpdateLastPrice("ALPHA;31.00")
            Assert.Equal(31.0, Spread(w).oLastSymbols("ALPHA").Last)
            ' The two calls raise LoadComplete twice in total.
            Assert.Equal(2, completed)
            ' 30.50 is 2 steps of 0.25 from the 30.00 baseline, so ALPHA lands in the centre list
            ' with [30.00].
            w.DataIn(LE("ALPHA", 30.5))
            Assert.Equal(" ALPHA , [30.00]", Grid(w, "oGridCenter").TextMatrix(2, 2))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedSpreadCallIsRetriedThenReported()
        Dim setup As Host007 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As wcSpreadPriceAnalysis = setup.Widget, errors As New List(Of String)
            AddHandler w.SendErrorMsg, Sub(s, m) errors.Add(m)
            Dim ws As TorneRel.Libraries.WebService.wsRef.Service = CType(Peek(w, "wsGetSpread"), TorneRel.Libraries.WebService.wsRef.Service)
            ' Nothing listens on port 1 of the loopback address, so every call fails to connect.
            ws.Url = "http://127.0.0.1:1/Service.asmx"
            Invoke(w, "GetSpread")
            Assert.True(WaitFor(Function() errors.Count > 0))
            ' Once the failure has been reported, the retry counter is back at 0.
            Assert.Equal(0, CInt(Peek(w, "intCountGetSpread")))
        End Using
    End Sub

End Class
