Imports prjSpreadPriceAnalysis

''' <summary>
''' 007 prjSpreadPriceAnalysis: three lists of the symbols that moved exactly N1, N2 or N3 price steps from the
''' baseline. The exclusion lists are the market's DRs (DR, DRx), derivative warrants, warrants and ETFs.
''' </summary>
Public Class Host007
    Implements IWidgetSetup

    ''' <summary>
    ''' Bound through WithEvents to the instance that Create assigns.
    ''' </summary>
    Public WithEvents Widget As wcSpreadPriceAnalysis

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New wcSpreadPriceAnalysis()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            ' DR and DRx symbols share a single list. AddRange is called on the widget's lists
            ' directly, so they must already exist once its constructor has run.
            .oSymbolsDR.AddRange(ctx.Symbols(Function(f) f(3) = "DR" OrElse f(3) = "DRx"))
            .oSymbolsDW.AddRange(ctx.Symbols(Function(f) f(3) = "DW"))
            .oSymbolsW.AddRange(ctx.Symbols(Function(f) f(3) = "W"))
            .oSymbolsETF.AddRange(ctx.Symbols(Function(f) f(3) = "ETF"))
            ' Only colours are set: no fonts or grid settings, unlike Host006.
            .BgColor = Color.Black
            .UpColor = Color.Lime
            .DownColor = Color.Red
            .NoChgColor = Color.Yellow
            .CeilingColor = Color.Cyan
            .FloorColor = Color.Magenta
        End With
        Return Widget
    End Function

    ''' <summary>
    ''' Runs after Create, and it is the only place the widget's loading starts.
    ''' </summary>
    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    ''' <summary>
    ''' Feed lines are forwarded unchanged.
    ''' </summary>
    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        Widget.DataIn(line)
    End Sub

    ''' <summary>
    ''' The handlers below only log their arguments.
    ''' </summary>
    Private Sub Widget_OpenHelpManual() Handles Widget.OpenHelpManual
        HostContext.Log("OpenHelpManual")
    End Sub

    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    ''' <summary>
    ''' Logs time, the three spreads, the continue flag and the display mode, in the order the event
    ''' delivers them.
    ''' </summary>
    Private Sub Widget_ItemChange(ByVal Time As Single, ByVal Spread1 As Single, ByVal Spread2 As Single, ByVal Spread3 As Single, ByVal bContinueCount As Boolean, ByVal DisplayStyle As enumDisplayMode) Handles Widget.ItemChange
        HostContext.Log("ItemChange", Time, Spread1, Spread2, Spread3, bContinueCount, DisplayStyle)
    End Sub

    Private Sub Widget_StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWs
        HostContext.Log("StartGetWs", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_EnableLoading() Handles Widget.EnableLoading
        HostContext.Log("EnableLoading")
    End Sub

    Private Sub Widget_Disableloading() Handles Widget.Disableloading
        HostContext.Log("Disableloading")
    End Sub

    Private Sub Widget_MouseOverColumn(ByVal strColumn As String) Handles Widget.MouseOverColumn
        HostContext.Log("MouseOverColumn", strColumn)
    End Sub

    ''' <summary>
    ''' The flag is logged under the parameter name as declared.
    ''' </summary>
    Private Sub Widget_MouseLeaveColumn(ByVal bTooltimActive As Boolean) Handles Widget.MouseLeaveColumn
        HostContext.Log("MouseLeaveColumn", bTooltimActive)
    End Sub
End Class
