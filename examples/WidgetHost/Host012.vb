Imports AccumulateNvdrRanking

''' <summary>012 AccumulateNvdrRanking: the NVDR accumulation ranking table.</summary>
Public Class Host012
    Implements IWidgetSetup

    ''' <summary>
    ''' Declared WithEvents, so every Handles clause below is bound to whatever instance this field
    ''' holds; the assignment in Create is what wires them to the new widget.
    ''' </summary>
    Public WithEvents Widget As ucAccumulateNvdrRanking

    ''' <summary>
    ''' Program calls this before the form is shown and calls Load only from the form's Shown event,
    ''' so every property set here is in place before LoadControl runs.
    ''' </summary>
    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New ucAccumulateNvdrRanking()
        With Widget
            .Url = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            ' Periods are separated by "|" and each is "label;value", so "1 Month;20" pairs the
            ' label 1 Month with 20.
            .RankingPeriods = "1 Day;1|5 Days;5|1 Month;20|3 Months;60|6 Months;120|1 Year;240"
            ' A one-month window ending today. AddMonths clamps to the last day of the month, so
            ' the 31st steps back to the 30th or earlier of the month before.
            .StartDate = DateTime.Today.AddMonths(-1).ToString("yyyy/MM/dd")
            .EndDate = DateTime.Today.ToString("yyyy/MM/dd")
            .FontName = "Tahoma"
            .FontSize = 10
            .BgColor = Color.Black
            .GridColor = Color.FromArgb(64, 64, 64)
            .HeaderBgColor = Color.FromArgb(32, 32, 48)
            .FontHeaderColor = Color.White
            .SortHeaderBgColor = Color.FromArgb(0, 0, 96)
            .ValueColor = Color.White
            .UpColor = Color.Lime
            .DownColor = Color.Red
            .NoChgColor = Color.Yellow
            .CeilingColor = Color.Cyan
            .FloorColor = Color.HotPink
            .FlashColor = Color.Gray
            .Flash = True
            ' Mono's tool strip gives a ToolStripTextBox its TextBox's size, not the designer's (the boxes came 1 px wide).
            For Each box As ToolStripTextBox In .MyTextBoxs
                ' A height of 0 sets no minimum height, so only the width is forced, to 79 pixels.
                box.TextBox.MinimumSize = New Size(79, 0)
            Next
        End With
        Return Widget
    End Function

    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        ' Each feed line goes to the widget unchanged, on the UI thread, because the feed timer
        ' ticks there.
        Widget.DataIn(line)
    End Sub

    Private Sub Widget_Drag(ByVal strSymbol As String, ByVal oColor As Color) Handles Widget.Drag
        ' Logs the colour's Name rather than the Color value, so the console shows a plain name
        ' such as Lime.
        HostContext.Log("Drag", strSymbol, oColor.Name)
    End Sub

    Private Sub Widget_OpenWith(ByVal strSymbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", strSymbol)
    End Sub

    Private Sub Widget_DoubleClickColumn(ByVal strSymbol As String, ByVal Row As Integer, ByVal Col As Integer, ByVal strColName As String) Handles Widget.DoubleClickColumn
        HostContext.Log("DoubleClickColumn", strSymbol, Row, Col, strColName)
    End Sub

    Private Sub Widget_MouseOverColumn(ByVal strColumn As String) Handles Widget.MouseOverColumn
        ' An empty column name is not logged, so moving over no column adds no console line.
        If strColumn <> "" Then HostContext.Log("MouseOverColumn", strColumn)
    End Sub

    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    Private Sub Widget_StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWs
        HostContext.Log("StartGetWs", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_ItemChanged() Handles Widget.ItemChanged
        ' The event carries no arguments, so the new settings are read back from the widget's
        ' properties at the moment it fires.
        HostContext.Log("ItemChanged", Widget.SaveRankingMode, Widget.SaveRankingPeriod, Widget.SaveRankingModeType, Widget.StartDate, Widget.EndDate)
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal strMethodName As String, ByVal strErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", strMethodName, strErrorMsg)
    End Sub

    Private Sub Widget_SetDescription(ByVal strRet As String) Handles Widget.SetDescription
        HostContext.Log("SetDescription", strRet)
    End Sub
End Class
