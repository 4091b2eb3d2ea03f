Imports prjReturnAnalysis
Imports TorneRel.Libraries.EncryptCharacter
Imports WidgetHost

''' <summary>005 prjReturnAnalysis: the ranking chart, through the widget as the WidgetHost builds it.</summary>
Public Class Part005Tests

    ''' <summary>
    ''' Reads the widget's oGraph member, the chart whose series the tests compare.
    ''' </summary>
    Private Shared Function Graph(ByVal setup As Host005) As clsGraph
        Return CType(Peek(setup.Widget, "oGraph"), clsGraph)
    End Function

    ''' <summary>
    ''' Returns the series names in chart order, which is the order compared with the server's
    ''' ranking.
    ''' </summary>
    Private Shared Function Names(ByVal setup As Host005) As List(Of String)
        Return Graph(setup).ListSeries.Select(Function(s) s.Name).ToList()
    End Function

    ''' <summary>The names the stand-in server ranks first to last for a 055 request.</summary>
    Private Shared Function Expected(ByVal param As String) As List(Of String)
        ' Asks Server.ReturnValue directly with code 055 and the same parameter string, so the
        ' expected order comes from the same source as the widget's data.
        Dim reply As String = Server.ReturnValue(New StandIn.Server.ReturnValueRequest With {.Code = "055", .Param = param})
        ' Records are split on ";" and empty ones, such as the one after a trailing ";", are
        ' dropped. The first "," field of each record is decoded with EncryptCharacter to get the
        ' name.
        Return reply.Split(";"c).Where(Function(r) r <> "").Select(Function(r) New EncryptCharacter().Decode(r.Split(","c)(0))).ToList()
    End Function

    ''' <summary>
    ''' Clicks btnGo and waits for LoadComplete, asserting that the wait succeeded.
    ''' </summary>
    Private Shared Sub Go(ByVal setup As Host005)
        Dim loaded As Boolean = False
        ' The handler is created once so that the same delegate can be removed afterwards.
        Dim done As New wcReturnAnalysis.LoadCompleteEventHandler(Sub(a, b) loaded = True)
        AddHandler setup.Widget.LoadComplete, done
        CType(Peek(setup.Widget, "btnGo"), Button).PerformClick()
        Assert.True(WaitFor(Function() loaded))
        ' Removing the handler keeps later Go calls from flipping this call's flag.
        RemoveHandler setup.Widget.LoadComplete, done
    End Sub

    <Fact>
    Public Sub LoadShowsTheGainersOfTheGroupRankedByTheServer()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            ' Waits for the first load to fill the chart before comparing.
            Assert.True(WaitFor(Function() Graph(setup).ListSeries.Count > 0))
            Assert.Equal(Expected("1|1||1|1||"), Names(setup))
            Dim values = Graph(setup).ListSeries.Select(Function(s) s.Value).ToList()
            ' Every bar of the default view has a positive value.
            Assert.True(values.All(Function(v) v > 0))
            ' OrderByDescending is stable, so the list equals its sorted copy only if the values
            ' never rise from one bar to the next.
            Assert.Equal(values.OrderByDescending(Function(v) v), values)
        End Using
    End Sub

    <Fact>
    Public Sub GoFollowsTheChosenGroupAndTypeAndPagesTheBars()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            ' Waits until the widget reports FlagGetWS before changing its inputs; the result of
            ' the wait is not asserted.
            WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")))
            ' A 500-pixel form narrows the chart so that the ranking spreads over several pages.
            form.Width = 500
            CType(Peek(setup.Widget, "cboGroup"), ComboBox).SelectedItem = "SET100"
            CType(Peek(setup.Widget, "cboType"), ComboBox).SelectedItem = "Volume"
            Go(setup)
            Dim ranked As List(Of String) = Expected("3|1||5|1||")
            Assert.Equal(ranked, Names(setup))
            ' Five bars fit per page, so 12 ranked names give Ceiling(12 / 5) = 3 pages.
            Assert.Equal(CInt(Math.Ceiling(ranked.Count / 5)), CInt(Peek(setup.Widget, "PageNo")))
            CType(Peek(setup.Widget, "btnNext"), Button).PerformClick()
            ' Next moves from page 1 to page 2, which needs at least six ranked names.
            Assert.Equal(2, Graph(setup).m_CurPage)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogSwitchesToAPeriodAndTheChartFollows()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")))
            ' A fresh dialog is supplied so the test can hook its Shown event before btnSetting
            ' opens it.
            setup.Widget.frmSetup = New frmSetting()
            AddHandler setup.Widget.frmSetup.Shown, Sub()
                                                        ' Runs once the dialog is visible: it picks the
                                                        ' period mode with 20 and confirms.
                                                        CType(Peek(setup.Widget.frmSetup, "rdoPeriod"), RadioButton).Checked = True
                                                        CType(Peek(setup.Widget.frmSetup, "CtrlPeriod"), NumericUpDown).Value = 20
                                                        CType(Peek(setup.Widget.frmSetup, "btnOK"), Button).PerformClick()
                                                    End Sub
            CType(Peek(setup.Widget, "btnSetting"), Button).PerformClick()
            ' The asserts right after the click rely on the dialog having closed by the time
            ' PerformClick returns.
            Assert.Equal(wcReturnAnalysis.enumMode.Period, setup.Widget.Mode)
            Assert.Equal(20, setup.Widget.Period)
            ' The mode change triggers a reload, so the chart is compared only once the flag is
            ' set and series exist.
            Assert.True(WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")) AndAlso Graph(setup).ListSeries.Count > 0))
            Assert.Equal(Expected("1|20||1|2||"), Names(setup))
            ' Dates typed in the shown dd/MM/yy form are the ones taken.
            setup.Widget.frmSetup = New frmSetting()
            AddHandler setup.Widget.frmSetup.Shown, Sub()
                                                        CType(Peek(setup.Widget.frmSetup, "rdoBetween"), RadioButton).Checked = True
                                                        ' Two-digit years are typed, and the label shows
                                                        ' them with four digits, so 01/03/24 reads as
                                                        ' 01/03/2024.
                                                        CType(Peek(setup.Widget.frmSetup, "txtStartDate"), TextBox).Text = "01/03/24"
                                                        CType(Peek(setup.Widget.frmSetup, "txtEndDate"), TextBox).Text = "15/03/24"
                                                        CType(Peek(setup.Widget.frmSetup, "btnOK"), Button).PerformClick()
                                                    End Sub
            CType(Peek(setup.Widget, "btnSetting"), Button).PerformClick()
            Assert.Equal("[ Mode : Between-> 01/03/2024 - 15/03/2024 ]", CType(Peek(setup.Widget, "lblMode"), Label).Text)
        End Using
    End Sub

    <Fact>
    Public Sub BetweenWithoutDatesThenCancelKeepsTheMode()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")))
            setup.Widget.frmSetup = New frmSetting()
            Dim warning As String = Nothing
            ' Polls every 100 ms for a modal form other than the settings dialog, which is the
            ' warning that OK raises when no dates are given.
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' The last open modal form that is not frmSetup is taken
                                        ' to be the warning box.
                                        Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f IsNot setup.Widget.frmSetup)
                                        If box Is Nothing Then Return
                                        ' The timer is stopped before closing so that no later box
                                        ' gets closed, and the caption is kept for the assert.
                                        closer.Stop()
                                        warning = box.Text
                                        box.Close()
                                    End Sub
            AddHandler setup.Widget.frmSetup.Shown, Sub()
                                                        CType(Peek(setup.Widget.frmSetup, "rdoBetween"), RadioButton).Checked = True
                                                        ' The timer starts before OK is clicked because the
                                                        ' warning blocks inside that click; its ticks still
                                                        ' run in the warning's message loop.
                                                        closer.Start()
                                                        CType(Peek(setup.Widget.frmSetup, "btnOK"), Button).PerformClick()
                                                        ' After the warning closes, Cancel leaves the
                                                        ' dialog.
                                                        CType(Peek(setup.Widget.frmSetup, "btnCancel"), Button).PerformClick()
                                                    End Sub
            CType(Peek(setup.Widget, "btnSetting"), Button).PerformClick()
            Assert.Equal("Alert Warning", warning)
            ' Cancel keeps the starting mode, Intraday.
            Assert.Equal(wcReturnAnalysis.enumMode.Intraday, setup.Widget.Mode)
        End Using
    End Sub

    <Fact>
    Public Sub LiveTradesMoveTheGainersAndDropOnesThatTurnDown()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            Assert.True(WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")) AndAlso Graph(setup).ListSeries.Count > 0))
            ' The top bar is the symbol with the largest value.
            Dim top As clsSeries = Graph(setup).ListSeries(0)
            ' A trade for the top symbol whose sixth field is 7.77; the bar's value must then be
            ' 7.77.
            setup.DataIn("LE," & top.Name & ";10.00;5;B;1.00;7.77;9.00;10.00;9.00;9.00;5000;50000;10:00:00;0;X;100;1;13;6;S")
            Assert.Equal(7.77, Graph(setup).GetSeries(top.Name).Value)
            ' A later trade with -11.11 in that field; the symbol must then leave the chart.
            setup.DataIn("LE," & top.Name & ";8.00;5;S;-1.00;-11.11;9.00;10.00;8.00;9.00;5500;54000;10:00:01;0;X;100;1;13;6;S")
            Assert.DoesNotContain(top.Name, Names(setup))
        End Using
    End Sub

    <Fact>
    Public Sub AllSectorsRankTheSectorsAndFollowTheSectorIndexLine()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")))
            CType(Peek(setup.Widget, "cboGroup"), ComboBox).SelectedItem = "SECTOR"
            CType(Peek(setup.Widget, "ComboBox_AutoComplete"), ComboBox).SelectedItem = "ALL SECTOR"
            Go(setup)
            ' Picking ALL SECTOR switches the graph type to Gainer_Loser.
            Assert.Equal(enumGraphType.Gainer_Loser, setup.Widget.GraphType)
            Assert.Equal(Expected("4|1|ALL SECTOR|3|1||"), Names(setup))
            Dim bank As clsSeries = Graph(setup).GetSeries("BANK")
            ' Builds ten fields of "0" and sets the second to 1.05 times BANK's ExcPrice. It is
            ' written with the invariant culture so the decimal point is "." whatever the
            ' machine's culture. For example, an ExcPrice of 400 gives "420", and BANK's value
            ' must then become 5.0.
            Dim indices As String() = Enumerable.Repeat("0", 10).ToArray()
            indices(1) = (bank.ExcPrice * 1.05).ToString(Globalization.CultureInfo.InvariantCulture)
            setup.DataIn("SI," & String.Join(";", indices))
            Assert.Equal(5.0, Graph(setup).GetSeries("BANK").Value)
        End Using
    End Sub

    <Fact>
    Public Sub ClicksOnABarRaiseOpenWithAndDoubleClickGraph()
        Dim setup As Host005 = Nothing
        Using form As Form = Show(setup)
            ' Waits until the first bar has a width, meaning it has been laid out, so a point
            ' inside it exists.
            Assert.True(WaitFor(Function() Graph(setup).ListSeries.Count > 0 AndAlso Graph(setup).ListSeries(0).Width > 0))
            Dim bar As clsSeries = Graph(setup).ListSeries(0)
            Dim opened As String = Nothing, doubleClicked As String = Nothing
            AddHandler setup.Widget.OpenWith, Sub(symbol) opened = symbol
            AddHandler setup.Widget.DoubleClickGraph, Sub(symbol) doubleClicked = symbol
            Dim picture As PictureBox = CType(Peek(setup.Widget, "PictureBox1"), PictureBox)
            ' A right-button click at the centre of the bar, at Left + Width / 2 and Top + Height
            ' / 2.
            Dim click As New MouseEventArgs(MouseButtons.Right, 1, CInt(bar.Left + bar.Width / 2), CInt(bar.Top + bar.Height / 2), 0)
            ' The picture box's handlers are called directly by name with these arguments, instead
            ' of sending real mouse input.
            Invoke(setup.Widget, "PictureBox1_MouseDown", picture, click)
            Invoke(setup.Widget, "PictureBox1_MouseDoubleClick", picture, click)
            Assert.Equal(bar.Name, opened)
            Assert.Equal(bar.Name, doubleClicked)
        End Using
    End Sub

    <Fact>
    Public Sub AGroupWithoutMembersOrAFailedCallShowsNoData()
        Dim setup As Host005 = Nothing
        Dim errors As New List(Of String)
        Using form As Form = Show(setup)
            WaitFor(Function() CBool(Peek(setup.Widget, "FlagGetWS")))
            CType(Peek(setup.Widget, "cboGroup"), ComboBox).SelectedItem = "INDUSTRY"
            ' A name with no members, so the request returns nothing to chart.
            setup.Widget.SymbolTemp = "NO SUCH INDUSTRY"
            Go(setup)
            Assert.Empty(Graph(setup).ListSeries)
            ' An empty chart has no pages.
            Assert.Equal(0, CInt(Peek(setup.Widget, "PageNo")))

            ' Subscribed only after the first Go, so only the failed call's errors are collected.
            AddHandler setup.Widget.SendErrorMsg, Sub(name, message) errors.Add(name)
            ' Port 0 makes the listener take a free loopback port. Stopping it leaves that port
            ' closed, so the next request to it is refused.
            Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            closed.Start()
            setup.Widget.URL = "http://127.0.0.1:" & CType(closed.LocalEndpoint, Net.IPEndPoint).Port & "/Service.asmx"
            closed.Stop()
            Go(setup)
            ' The failure is reported through SendErrorMsg under that method name.
            Assert.Contains("Sub ws_ReturnValueCompleted", errors)
            ' Panel1 is enabled again after the failed call.
            Assert.True(CType(Peek(setup.Widget, "Panel1"), Panel).Enabled)
        End Using
    End Sub

End Class
