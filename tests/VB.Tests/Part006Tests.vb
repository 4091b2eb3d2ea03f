Imports System.Drawing
Imports System.Reflection
Imports NVDRCostAvgAnalysis
Imports StandIn.Server
Imports TorneRel.Libraries.WebService.wsRef
Imports WidgetHost

''' <summary>006 NVDRCostAvgAnalysis, built and loaded by the WidgetHost's Host006 (SymbolData ALPHA, BETA, GAMMA on rows 2-4).</summary>
Public Class Part006Tests

    ''' <summary>
    ''' Shows the host and blocks until row 4 holds GAMMA and FlagGetWs is true again, so each test
    ''' starts only after the initial three-symbol load has finished. The setup is passed ByRef so
    ''' the caller gets the Host006 that Show filled in.
    ''' </summary>
    Private Shared Function Loaded(ByRef setup As Host006) As Form
        Dim form As Form = Show(setup)
        Dim w As ucNVDRCostAvgAnalysis = setup.Widget
        Assert.True(WaitFor(Function() w.oGridList.TextMatrix(4, 1) = "GAMMA" AndAlso CBool(Peek(w, "FlagGetWs"))))
        Return form
    End Function

    ''' <summary>
    ''' Aims the click 5 pixels inside column 1 of the row, from the grid's own cell origin, so the
    ''' hit lands in the symbol cell and not on its border, then calls the PictureBox's MouseUp
    ''' handler directly.
    ''' </summary>
    Private Shared Sub ClickSymbolCell(ByVal w As ucNVDRCostAvgAnalysis, ByVal row As Integer)
        Invoke(w, "PictureBox_MouseUp", Peek(w, "PictureBox"), New MouseEventArgs(MouseButtons.Left, 1, w.oGridList.GetCellLeft(row, 1) + 5, w.oGridList.GetCellTop(row, 1) + 5, 0))
    End Sub

    ''' <summary>
    ''' Types the text into the editor and then raises its KeyDown handler with Enter, the same two
    ''' steps a user takes to confirm a symbol.
    ''' </summary>
    Private Shared Sub Enter(ByVal w As ucNVDRCostAvgAnalysis, ByVal text As String)
        w.ComboBoxAutoComplete.Text = text
        Invoke(w, "cmbAutoCompleted_KeyDown", w.ComboBoxAutoComplete, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Builds the completed-call arguments through their non-public constructor: a one-item results
    ''' array with the reply text, the error (Nothing for a good reply), cancelled False and no user
    ''' state. The tests can then feed any reply into ws_ReturnValueCompleted without a server.
    ''' </summary>
    Private Shared Function Reply(ByVal text As String, Optional ByVal err As Exception = Nothing) As ReturnValueCompletedEventArgs
        Return CType(Activator.CreateInstance(GetType(ReturnValueCompletedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
                                              New Object() {New Object() {text}, err, False, Nothing}, Nothing), ReturnValueCompletedEventArgs)
    End Function

    <Fact>
    Public Sub SymbolTypedInTheCellEditorIsFetchedIntoThatRow()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget, grid = w.oGridList
            ' Row 6 is empty, so clicking its symbol cell must open the autocomplete editor there.
            ClickSymbolCell(w, 6)
            Assert.True(w.ComboBoxAutoComplete.Visible)
            ' The lower-case entry must come back as DELTA, so the typed text is upper-cased
            ' before it is looked up and fetched.
            Enter(w, "delta")
            Assert.True(WaitFor(Function() grid.TextMatrix(6, 1) = "DELTA"))
            ' A positive last price in column 2 and a numeric column 5 show that the whole row was
            ' filled from the reply, not just the symbol cell.
            Assert.True(CDbl(grid.TextMatrix(6, 2)) > 0)
            Assert.True(IsNumeric(grid.TextMatrix(6, 5)))
            ' Symbols are listed as symbol,row pairs joined by ';' in row order, so DELTA on row 6
            ' comes after the three loaded rows 2 to 4.
            Assert.Equal("ALPHA,2;BETA,3;GAMMA,4;DELTA,6", w.GetListSymbol())
        End Using
    End Sub

    <Fact>
    Public Sub SymbolNotInTheAutoCompleteListIsRefused()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget
            ClickSymbolCell(w, 6)
            Enter(w, "NOSUCH")
            ' FlagGetWs still being true right after Enter shows that no request was started for
            ' the refused symbol.
            Assert.True(CBool(Peek(w, "FlagGetWs")))
            ' Gives any late reply 300 ms to arrive before checking that the row stayed empty.
            Pump(300)
            Assert.Equal("", w.oGridList.TextMatrix(6, 1))
        End Using
    End Sub

    <Fact>
    Public Sub SpaceBarWalksTheEditorDownTheRowsAndWraps()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget, grid = w.oGridList
            ClickSymbolCell(w, 6)
            ' The space bar moves the open editor down one row, so its top must match row 7's top.
            w.OnSpacebar()
            Assert.Equal(grid.GetCellTop(7, 1), w.ComboBoxAutoComplete.Top)
            Enter(w, "ZETA")
            Assert.True(WaitFor(Function() grid.TextMatrix(7, 1) = "ZETA"))
            ' Peek returns Object, so this RowActive assignment is late bound. Row 16 is set to
            ' test the wrap.
            Peek(w, "oData").RowActive = 16
            ' From row 16 the space bar wraps the editor back to row 2.
            w.OnSpacebar()
            Assert.Equal(2, CInt(Peek(w, "oData").RowActive))
        End Using
    End Sub

    <Fact>
    Public Sub SymbolListLandsOnTheRowTheMousePassesNext()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget, grid = w.oGridList
            ' The assigned symbol is held until the mouse next passes over the grid.
            w.SymbolList = "EPSLN"
            ' The move is over column 3 of row 8, yet the symbol must land in column 1 of that
            ' row, so the target is chosen by the row alone.
            Invoke(Peek(w, "PictureBox"), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, grid.GetCellLeft(8, 3) + 5, grid.GetCellTop(8, 3) + 5, 0))
            Assert.True(WaitFor(Function() grid.TextMatrix(8, 1) = "EPSLN"))
        End Using
    End Sub

    <Fact>
    Public Sub GoRefetchesWithTheDaysOrTheDates()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget
            Dim dates As String = ""
            ' The handler overwrites dates on each ItemChange, so WaitFor can see when a refetch
            ' has been requested.
            AddHandler w.ItemChange, Sub(first, last) dates = first & "|" & last
            ' The day box must be shown at a usable width in the default day mode.
            Assert.True(w.TextBoxDay.Width >= 40)
            w.TextBoxDay.Text = "5"
            Invoke(w, "ToolStripBtnGo_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() dates <> ""))
            ' Five days run from TradingDate(4) to TradingDate(0), with index 0 the latest trading
            ' day, and both are sent as yyyy-MM-dd.
            Assert.Equal(Market.TradingDate(4).ToString("yyyy-MM-dd") & "|" & Market.TradingDate(0).ToString("yyyy-MM-dd"), dates)

            ' Cleared so the next WaitFor waits for the second event, not the first.
            dates = ""
            ' Index 0 of the mode combo switches to the date range, which must show both date
            ' boxes at width 80 or more.
            w.ComboBoxModeType.SelectedIndex = 0
            Assert.True(w.TextBoxDateStart.Width >= 80 AndAlso w.TextBoxDateEnd.Width >= 80)
            w.StartDate = Market.TradingDate(10).ToString("yyyy/MM/dd")
            w.EndDate = Market.TradingDate(3).ToString("yyyy/MM/dd")
            Invoke(w, "ToolStripBtnGo_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() dates <> ""))
            ' The dates are given as yyyy/MM/dd and must reach ItemChange as yyyy-MM-dd.
            Assert.Equal(Market.TradingDate(10).ToString("yyyy-MM-dd") & "|" & Market.TradingDate(3).ToString("yyyy-MM-dd"), dates)
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheGrid()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget
            ' After ClearGridData the symbol and value cells of the loaded rows are empty, and
            ' GetListSymbol returns an empty string as if no symbol were loaded.
            Invoke(w, "ClearGridData")
            Assert.Equal("", w.oGridList.TextMatrix(2, 1))
            Assert.Equal("", w.oGridList.TextMatrix(4, 5))
            Assert.Equal("", w.GetListSymbol())
        End Using
    End Sub

    <Fact>
    Public Sub LiveTradeUpdatesLastAndDiffAndFlashes()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget, grid = w.oGridList
            Dim pic As PictureBox = CType(Peek(w, "PictureBox"), PictureBox)
            ' The cost in column 5 is read before the trade and is used to work out the expected
            ' percentage in column 6.
            Dim cost As Double = CDbl(grid.TextMatrix(2, 5))
            ' An LE trade of ALPHA at 99.00. Its first field after the symbol is the last price
            ' written to column 2.
            w.DataIn("LE,ALPHA;99.00;50;B;-0.50;-1.92;26.00;26.25;25.50;26.00;4070400;105065637.50;10:30:41;25.00;RESOURC;100;101;33.50;18.40;ENERG")
            Assert.Equal("99.00", grid.TextMatrix(2, 2))
            ' Column 6 is (last - cost) / cost * 100. For a cost of 25.00 that is (99 - 25) / 25 *
            ' 100 = 296.00.
            Assert.Equal(Format((99 - cost) / cost * 100, "#,##0.00"), grid.TextMatrix(2, 6))
            ' Renders the PictureBox into a bitmap and samples a pixel 3 pixels inside cell (2,
            ' 2), which shows the colour that cell is painted.
            Dim cellPixel = Function()
                                Using bmp As New Bitmap(pic.Width, pic.Height)
                                    pic.DrawToBitmap(bmp, New Rectangle(0, 0, pic.Width, pic.Height))
                                    Return bmp.GetPixel(grid.GetCellLeft(2, 2) + 3, grid.GetCellTop(2, 2) + 3).ToArgb()
                                End Using
                            End Function
            ' The updated cell is painted in FlashColor at once, and must return to BgColor within
            ' 2000 ms.
            Assert.Equal(w.FlashColor.ToArgb(), cellPixel())
            Assert.True(WaitFor(Function() cellPixel() = w.BgColor.ToArgb(), 2000))
        End Using
    End Sub

    <Fact>
    Public Sub CostAverageIsTheVolumeWeightedPriceOfTheVolumeGrowth()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget, grid = w.oGridList
            ' RowActive chooses the row that the next reply is written to.
            Peek(w, "oData").RowActive = 9
            ' The reply holds two dates, a count of 3 and the symbol, then '|'-separated records.
            ' Each record's first field is a price, its second a running volume and its third the
            ' price that the volume growth is valued at.
            Invoke(w, "ws_ReturnValueCompleted", w.ws, Reply("2024-01-02##2024-01-04##3##AAA," &
                "10.00;100;10;10.00;9.50;12.00;7.00|10.50;150;10;10.20;9.50;12.00;7.00|10.40;230;11;10.40;9.50;12.00;7.00"))
            ' Volume 50 + 80 = 130, value 50 * 10 + 80 * 11 = 1380, cost 1380 / 130 = 10.615.
            Assert.Equal({"AAA", "10.40", "0.40", "4.00", "10.62", "-2.07", "1,380.00"},
                         Enumerable.Range(1, 7).Select(Function(c) grid.TextMatrix(9, c)).ToArray())
            ' A record without a price counts its volume growth at 0: value 80 * 11 = 880.
            Peek(w, "oData").RowActive = 10
            ' The middle record has an empty third field, so its volume growth of 50 adds volume
            ' but no value.
            Invoke(w, "ws_ReturnValueCompleted", w.ws, Reply("2024-01-02##2024-01-04##3##BBB," &
                "10.00;100;10;10.00;9.50;12.00;7.00|10.50;150;;10.20;9.50;12.00;7.00|10.40;230;11;10.40;9.50;12.00;7.00"))
            Assert.Equal("880.00", grid.TextMatrix(10, 7))
        End Using
    End Sub

    <Fact>
    Public Sub FailedOrMalformedReplyIsReportedAndReopensTheRequestGate()
        Dim setup As Host006 = Nothing
        Using form As Form = Loaded(setup)
            Dim w As ucNVDRCostAvgAnalysis = setup.Widget
            Dim errors As New List(Of String)
            AddHandler w.SendErrorMsg, Sub(name, message) errors.Add(name)
            ' Covers a transport error (WebException with no text) and a reply that is only the
            ' text WS_ERROR.
            For Each args As ReturnValueCompletedEventArgs In {Reply(Nothing, New Net.WebException("down")), Reply("WS_ERROR")}
                ' FlagGetWs is set to False to act as a request in flight, so the test can see the
                ' handler set it back to true on failure.
                GetType(ucNVDRCostAvgAnalysis).GetField("FlagGetWs", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, False)
                Invoke(w, "ws_ReturnValueCompleted", w.ws, args)
                Assert.True(CBool(Peek(w, "FlagGetWs")))
            Next
            ' Each failure raises SendErrorMsg once, named after the handler with a trailing
            ' space.
            Assert.Equal({"Sub ws_ReturnValueCompleted ", "Sub ws_ReturnValueCompleted "}, errors.ToArray())
            ' Neither failure may change the rows that are already loaded.
            Assert.Equal("ALPHA", w.oGridList.TextMatrix(2, 1))
        End Using
    End Sub

End Class
