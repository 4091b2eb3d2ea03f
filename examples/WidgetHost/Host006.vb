Imports NVDRCostAvgAnalysis

''' <summary>
''' 006 NVDRCostAvgAnalysis: the NVDR cost-average grid. Space walks the symbol editor down the rows, Esc hides it;
''' a symbol typed on the console is handed over through SymbolList (the platform's symbol link) and lands on the
''' row the mouse passes next.
''' </summary>
Public Class Host006
    Implements IWidgetSetup

    ''' <summary>
    ''' WithEvents binds the Handles clauses below to the instance that Create assigns.
    ''' </summary>
    Public WithEvents Widget As ucNVDRCostAvgAnalysis

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New ucNVDRCostAvgAnalysis()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            ' Autocomplete gets every symbol from ctx.Symbols(), with no market or type filter.
            .ComboBoxAutoComplete.AutoCompleteCustomSource.AddRange(ctx.Symbols().ToArray())
            .AutoComplete = True
            .Flash = True
            .FontName = "Arial"
            .FontSize = 10
            .BgColor = Color.Black
            .GridColor = Color.DimGray
            .HeadBgColor = Color.FromArgb(40, 40, 60)
            .FontHeaderColor = Color.White
            .UpColor = Color.Lime
            .DownColor = Color.Red
            .NoChgColor = Color.Yellow
            .CeilingColor = Color.Cyan
            .FloorColor = Color.Magenta
            .ValueColor = Color.White
            .VolumeColor = Color.White
            .FlashColor = Color.SteelBlue
            ' Sets the mode together with its day counts and date range. LimitDay is given as
            ' text, while PreviousDay is a number.
            .ModeType = TypeProcess.PREVIOUS
            .PreviousDay = 20
            .LimitDay = "60"
            ' A custom format still follows the current culture. The "/" becomes the culture's
            ' date separator, and the year comes from the culture's calendar. So a Thai Buddhist
            ' culture yields a Buddhist-era year here.
            .StartDate = Today.AddMonths(-1).ToString("yyyy/MM/dd")
            .EndDate = Today.ToString("yyyy/MM/dd")
            ' Three entries separated by ";", each one a symbol and a number separated by ",".
            .SymbolData = "ALPHA,2;BETA,3;GAMMA,4"
            ' Mono's tool strip gives a ToolStripTextBox its TextBox's size, not the designer's (the boxes came 1 px wide); a
            ' whole date takes 90 px in the substitute font here.
            .TextBoxDay.TextBox.MinimumSize = New Size(40, 0)
            .TextBoxDateStart.TextBox.MinimumSize = New Size(90, 0)
            .TextBoxDateEnd.TextBox.MinimumSize = New Size(90, 0)
        End With
        Return Widget
    End Function

    Public Sub Load() Implements IWidgetSetup.Load
        ' FindForm finds the form only if the host has already placed the widget on one. Without a
        ' form, the next line fails on Nothing.
        Dim form As Form = Widget.FindForm()
        ' KeyPreview lets the form see Space and Esc before the focused child control, including
        ' the symbol editor.
        form.KeyPreview = True
        AddHandler form.KeyDown, AddressOf Form_KeyDown
        ' LoadControl runs after the key handler is attached, so keys pressed during loading
        ' already reach it.
        Widget.LoadControl()
        ' Console text is upper-cased before it is handed over, so typing "alpha" sets "ALPHA".
        HostContext.ReadConsole(Widget, Sub(text) Widget.SymbolList = text.ToUpper())
    End Sub

    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        Widget.DataIn(line)
    End Sub

    ''' <summary>
    ''' Space is suppressed so the focused control does not also act on it, such as typing a blank
    ''' or pressing a button. Esc is not suppressed and still reaches the focused control.
    ''' </summary>
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            e.SuppressKeyPress = True
            Widget.OnSpacebar()
        ElseIf e.KeyCode = Keys.Escape Then
            Widget.OnEsc()
        End If
    End Sub

    ''' <summary>
    ''' The handlers from here on only log.
    ''' </summary>
    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    Private Sub Widget_StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWs
        HostContext.Log("StartGetWs", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_ItemChange(ByVal DateBefor As String, ByVal DateAfter As String) Handles Widget.ItemChange
        HostContext.Log("ItemChange", DateBefor, DateAfter)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    ''' <summary>
    ''' Logs the Color value itself, whereas Host009 logs Color.Name.
    ''' </summary>
    Private Sub Widget_Drag(ByVal Symbol As String, ByVal Color As Color) Handles Widget.Drag
        HostContext.Log("Drag", Symbol, Color)
    End Sub

    Private Sub Widget_DoubleClickColumn(ByVal Symbol As String, ByVal Row As Integer, ByVal Col As Integer) Handles Widget.DoubleClickColumn
        HostContext.Log("DoubleClickColumn", Symbol, Row, Col)
    End Sub

    Private Sub Widget_EnableLoading() Handles Widget.EnableLoading
        HostContext.Log("EnableLoading")
    End Sub

    Private Sub Widget_Disableloading() Handles Widget.Disableloading
        HostContext.Log("Disableloading")
    End Sub
End Class
