Imports prjStockInfo
Imports WidgetHost

''' <summary>013 prjStockInfo: the one-symbol quote panel, through the widget as the WidgetHost builds it.</summary>
Public Class Part013Tests

    Private Shared Function Cell(ByVal setup As Host013, ByVal row As Integer) As String
        Return setup.Widget.oGridList.TextMatrix(row, 2)
    End Function

    ''' <summary>The stand-in server's 031 reply for a symbol, split into its fields.</summary>
    Private Shared Function Reply(ByVal symbol As String) As String()
        ' Asks the server for the 031 reply with "|New" after the symbol and splits it on
        ' semicolons, so the tests can compare grid cells against the raw reply fields.
        Return Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = "031", .Param = symbol & "|New"}).Split(";"c)
    End Function

    Private Shared Sub WaitLoaded(ByVal setup As Host013, ByVal symbol As String)
        ' Loaded means three conditions together: the private bGetWs flag is set again, row 1 ends
        ' with the symbol, and row 2 is no longer blank. Row 1 can carry a prefix, as "XD
        ' BETA" does, so only the ending is checked. WaitFor's result is asserted, so a timeout
        ' fails the test.
        Assert.True(WaitFor(Function() CBool(Peek(setup.Widget, "bGetWs")) AndAlso Cell(setup, 1).EndsWith(symbol) AndAlso Cell(setup, 2) <> ""))
    End Sub

    ''' <summary>A click on the symbol cell opens the editor there; the text is typed and Enter pressed.</summary>
    Private Shared Sub Enter(ByVal setup As Host013, ByVal text As String)
        Dim w As wcStockInfo = setup.Widget
        ' The mouse-up goes 5 pixels inside cell (1, 2) through the protected OnMouseUp, and that
        ' opens the combo box editor; the next two asserts prove it opened over that cell.
        Invoke(w.PictureBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, w.oGridList.GetCellLeft(1, 2) + 5, w.oGridList.GetCellTop(1, 2) + 5, 0))
        Assert.True(w.ComboBox.Visible)
        Assert.Equal(w.oGridList.GetCellLeft(1, 2), w.ComboBox.Left)
        w.ComboBox.Text = text
        ' Enter is sent as a key-down to the combo box itself, which commits the typed text.
        Invoke(w.ComboBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Public Sub LoadFillsTheStockPanelFromTheServer()
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            Dim f As String() = Reply("ALPHA")
            ' Row 2 is compared as numbers, because the grid can drop trailing zeros that the
            ' reply keeps; a price of 26.50 shows as "26.5".
            Assert.Equal(CDbl(f(1)), CDbl(Cell(setup, 2)))
            Assert.Equal(CDbl(f(7)), CDbl(Cell(setup, 8)))
            ' Row 10 is the reply's field 9 with thousands separators and no decimals.
            Assert.Equal(CDbl(f(9)).ToString("#,##0"), Cell(setup, 10))
            Assert.Equal(f(13), Cell(setup, 15))
            ' Row 20 is derived rather than copied: field 17 times the price in field 1, divided
            ' by 1,000,000 and rounded by "#,##0".
            Assert.Equal((CDbl(f(17)) * CDbl(f(1)) / 1000000.0).ToString("#,##0"), Cell(setup, 20))
            ' Column 1 of row 17 is a label with field 25 placed between "DPS(Baht) " and a
            ' trailing " *".
            Assert.Equal("DPS(Baht) " & f(25) & " *", setup.Widget.oGridList.TextMatrix(17, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ClickAndEnterSwitchesToAnotherSymbol()
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            ' The text is typed in lower case, yet SymbolList and row 1 show "BETA", so the entry
            ' is upper-cased before it is looked up.
            Enter(setup, "beta")
            WaitLoaded(setup, "BETA")
            Assert.Equal("BETA", setup.Widget.SymbolList)
            Assert.Equal("XD     BETA", Cell(setup, 1))
            Assert.Equal(CDbl(Reply("BETA")(1)), CDbl(Cell(setup, 2)))
            ' an EPS between -1 and 0 keeps its sign
            Enter(setup, "IOTA")
            WaitLoaded(setup, "IOTA")
            Assert.Equal(CDec(Reply("IOTA")(19)), CDec(Cell(setup, 19)))
        End Using
    End Sub

    <Fact>
    Public Sub SpaceBarAndAListPickSwitchToAnotherSymbol()
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            ' Space pressed on the host form, not on the grid, opens the editor already filled
            ' with the shown symbol.
            Invoke(form, "OnKeyDown", New KeyEventArgs(Keys.Space))
            Assert.True(setup.Widget.ComboBox.Visible)
            Assert.Equal("ALPHA", setup.Widget.ComboBox.Text)
            ' Setting SelectedItem alone, with no Enter key, is enough to load GAMMA, and the
            ' editor hides afterwards.
            setup.Widget.ComboBox.SelectedItem = "GAMMA"
            WaitLoaded(setup, "GAMMA")
            Assert.False(setup.Widget.ComboBox.Visible)
            Assert.Equal(CDbl(Reply("GAMMA")(1)), CDbl(Cell(setup, 2)))
        End Using
    End Sub

    ''' <summary>
    ''' Each symbol must set SymbolType to the listed kind. For all of these kinds, row 20 shows the
    ''' reply's field 23 instead of the computed market cap, and the second remark label gives the
    ''' end-of-day date from field 24 as dd/MM/yy.
    ''' </summary>
    <Theory>
    <InlineData("SET", enumType.SET)>
    <InlineData("SET50", enumType.SET50)>
    <InlineData("BANK", enumType.SECTOR)>
    <InlineData("FINCIAL", enumType.INDUSTRY)>
    <InlineData("TECH-M", enumType.INDUSTRYMAI)>
    Public Sub AnIndexASectorAndAnIndustryShowTheirFigures(ByVal symbol As String, ByVal type As enumType)
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            Enter(setup, symbol)
            WaitLoaded(setup, symbol)
            Dim f As String() = Reply(symbol)
            Assert.Equal(type, setup.Widget.SymbolType)
            Assert.Equal(CDbl(f(1)), CDbl(Cell(setup, 2)))
            Assert.Equal(CDbl(f(7)), CDbl(Cell(setup, 8)))
            Assert.Equal("MktCap(Mil.) **", setup.Widget.oGridList.TextMatrix(20, 1))
            Assert.Equal(CDbl(f(23)).ToString("#,##0"), Cell(setup, 20))
            Assert.Equal("** End Of Day [" & CDate(f(24)).ToString("dd/MM/yy") & "]", CType(Peek(setup.Widget, "lblRemark2"), Label).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ALiveTradeUpdatesTheStockFlashesLastAndRecomputesTheRatios()
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            ' This LE message for the shown symbol carries a new last price of 27.00. Rows 2, 3
            ' and 10 take fields of the message as formatted text. Rows 15, 16 and 20 are
            ' recomputed from the new price, row 20 by the same price × field 17 ÷ 1,000,000 rule
            ' used at load.
            setup.DataIn("LE,ALPHA;27.00;1;B;1.00;3.85;26.00;27.00;25.50;26.00;4100000;106000.00;10:31:00;0.00;RESOURC;100;101;33.75;18.20;ENERG")
            Assert.Equal("27", Cell(setup, 2))
            Assert.Equal("1.00", Cell(setup, 3))
            Assert.Equal("4,100,000", Cell(setup, 10))
            Assert.Equal("12.56", Cell(setup, 15))
            Assert.Equal("1.47", Cell(setup, 16))
            Assert.Equal("75,600", Cell(setup, 20))
            Dim grid = setup.Widget.oGridList
            ' The last-price cell first turns FlashColor and then returns to BgColor, each within
            ' 3 seconds.
            Assert.True(WaitFor(Function() grid.BackColorMatrix(2, 2) = setup.Widget.FlashColor, 3000))
            Assert.True(WaitFor(Function() grid.BackColorMatrix(2, 2) = setup.Widget.BgColor, 3000))
        End Using
    End Sub

    ''' <summary>
    ''' Each case sends one message the shown symbol's type must ignore, then one it must apply.
    ''' ALPHA skips an LE for BETA and an AP or SS keyed by 102. SET takes IU but not MIU, and MAI
    ''' the reverse. BANK takes SI and SIV while FINCIAL takes IV and IVV, and TECH-M takes IM and
    ''' IVM. In the SIV case, row 10 shows "123,456" from the second colon-separated record.
    ''' </summary>
    <Theory>
    <InlineData("ALPHA", "LE,BETA;120.00;1;B;8.00;7.14;112.50;120.00;110.50;112.00;7110700;793733.00;10:31:00;0.00;FINCIAL;100;102;145.50;78.50;BANK", "LE,ALPHA;26.50;1;B;0.50;1.92;26.00;26.50;25.50;26.00;4100000;106000.00;10:31:00;0.00;RESOURC;100;101;33.75;18.20;ENERG", 2, "26.5")>
    <InlineData("ALPHA", "AP,102;111.00", "AP,101;25.90", 9, "25.9")>
    <InlineData("ALPHA", "SS,102;;;;;N;;D;;;145.50;78.50;CS;;0.00;;;;;100;;;;;;;;", "SS,101;;;;;N;;D;;;33.75;18.20;CS;;0.00;;;;;100;;;;;;;;", 1, "XD     ALPHA")>
    <InlineData("SET", "MIU,80.00;0.85;1.07;1200000;3100.00", "IU,96.50;1.27;1.33;115000000;5200000.00", 2, "96.5")>
    <InlineData("MAI", "IU,96.50;1.27;1.33;115000000;5200000.00", "MIU,80.25;1.10;1.39;1200000;3100.00", 2, "80.25")>
    <InlineData("SET50", "IS,A;90;99.00;1.00;1.02;110000000;5100000.00", "IS,A;95;105.25;1.16;1.11;60000000;4200000.00", 2, "105.25")>
    <InlineData("BANK", "IV,10:31:00;70.00;85.50;84.75", "SI,90.00;85.25;90.00", 2, "85.25")>
    <InlineData("BANK", "IVV,2#5#6", "SIV,1#7#8:2#123456#789.5", 10, "123,456")>
    <InlineData("FINCIAL", "SI,90.00;85.25;84.00", "IV,10:31:00;70.00;85.50;84.75", 2, "84.75")>
    <InlineData("FINCIAL", "SIV,3#5#6", "IVV,3#222#333", 10, "222")>
    <InlineData("TECH-M", "IV,10:31:00;1;2;3;4;5;6;7;8;9;118.00", "IM,10:31:00;78.00;-1.15;-1.45;1200000;70.00;120.50", 2, "120.5")>
    <InlineData("TECH-M", "IVV,10#5#6", "IVM,9#1#2:10#333#4", 10, "333")>
    Public Sub DataInAppliesOnlyTheMessageTypesOfTheShownSymbolsType(ByVal symbol As String, ByVal ignored As String, ByVal applied As String, ByVal row As Integer, ByVal expected As String)
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            If symbol <> "ALPHA" Then
                Enter(setup, symbol)
                WaitLoaded(setup, symbol)
            End If
            ' The cell is read before anything is sent, so the test proves the ignored message
            ' changes nothing, not just that it leaves the expected value.
            Dim before As String = Cell(setup, row)
            setup.DataIn(ignored)
            Assert.Equal(before, Cell(setup, row))
            setup.DataIn(applied)
            Assert.Equal(expected, Cell(setup, row))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyEntryClearsThePanel()
        Dim setup As Host013 = Nothing
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            Enter(setup, "")
            Assert.Equal("", setup.Widget.SymbolList)
            Assert.Equal("Enter", Cell(setup, 1))
            ' Range(2, 19) covers rows 2 through 20, every figure row below the "Enter" prompt.
            Assert.True(Enumerable.Range(2, 19).All(Function(r) Cell(setup, r) = ""))
        End Using
    End Sub

    <Fact>
    Public Sub ASymbolNotInTheListIsRefused()
        Dim setup As Host013 = Nothing
        Dim requests As Integer = 0
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            ' StartGetWs is counted only after ALPHA has loaded, so any request here would come
            ' from the refused entry. None is raised, the 200 ms pump leaves time for a late one,
            ' and the old symbol and price stay.
            AddHandler setup.Widget.StartGetWs, Sub(s, t) requests += 1
            Enter(setup, "NOPE")
            Pump(200)
            Assert.Equal(0, requests)
            Assert.Equal("ALPHA", setup.Widget.SymbolList)
            Assert.Equal(CDbl(Reply("ALPHA")(1)), CDbl(Cell(setup, 2)))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyReplyIsAskedAgainSevenTimesThenLeavesThePanelEmpty()
        Dim setup As Host013 = Nothing
        Dim requests As Integer = 0
        Using form As Form = Show(setup)
            WaitLoaded(setup, "ALPHA")
            ' Adding UNLISTED to the combo box's autocomplete source lets it pass the list check
            ' that refused NOPE, while the server has no data for it.
            setup.Widget.ComboBox.AutoCompleteCustomSource.Add("UNLISTED")
            Dim completes As Integer = 0
            AddHandler setup.Widget.StartGetWs, Sub(s, t) requests += 1
            AddHandler setup.Widget.LoadComplete, Sub(s, t) completes += 1
            Enter(setup, "UNLISTED")
            ' Eight requests are one first try and seven retries; the wait also needs bGetWs set,
            ' so the last reply has been handled.
            Assert.True(WaitFor(Function() requests = 8 AndAlso CBool(Peek(setup.Widget, "bGetWs"))))
            Pump(300)
            ' After a further 300 ms the count is still eight, so no ninth try follows.
            Assert.Equal(8, requests)
            ' While a retry is pending the load is not complete.
            Assert.Equal(1, completes)
            ' Row 1 keeps the entered symbol while row 2 stays blank.
            Assert.Equal("UNLISTED", Cell(setup, 1))
            Assert.Equal("", Cell(setup, 2))
        End Using
    End Sub

End Class
