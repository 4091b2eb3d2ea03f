Imports prjNetProfitAnalysis

''' <summary>010 prjNetProfitAnalysis: the quarterly net-profit chart and table of one symbol.</summary>
Public Class Host010
    Implements IWidgetSetup

    ''' <summary>
    ''' Bound through WithEvents to the instance that Create assigns.
    ''' </summary>
    Public WithEvents Widget As wcNetProfitAnalysis

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New wcNetProfitAnalysis()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            ' Keeps every row whose third field is "SET" or "mai", whatever its type in the fourth
            ' field.
            .oListOfSymbolSetMai = ctx.Symbols(Function(f) f(2) = "SET" OrElse f(2) = "mai")
            ' Inside the With block, this reads back the property that was just set. Autocomplete
            ' therefore offers only SET and mai symbols.
            .ComboBox.AutoCompleteCustomSource.AddRange(.oListOfSymbolSetMai.ToArray())
            .NormalColor = Color.Yellow
            ' Data depth is given as a count of years.
            .MaxDataYear = 8
            ' The starting symbol is set before Load, so the first load shows it.
            .SymbolList = "ALPHA"
        End With
        Return Widget
    End Function

    ''' <summary>
    ''' Runs after Create and starts the widget's own loading.
    ''' </summary>
    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    ''' <summary>
    ''' Feed lines are dropped. The widget receives nothing from the host's feed.
    ''' </summary>
    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
    End Sub

    ''' <summary>
    ''' The handlers below only log.
    ''' </summary>
    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    ''' <summary>
    ''' Logs the Color value itself, not its name.
    ''' </summary>
    Private Sub Widget_Drag(ByVal Symbol As String, ByVal Color As Color) Handles Widget.Drag
        HostContext.Log("Drag", Symbol, Color)
    End Sub

    Private Sub Widget_ItemChange(ByVal Symbol As String) Handles Widget.ItemChange
        HostContext.Log("ItemChange", Symbol)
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

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    ''' <summary>
    ''' Logs the new state of the fiscal toggle.
    ''' </summary>
    Private Sub Widget_ShowFiscal(ByVal bShowFiscal As Boolean) Handles Widget.ShowFiscal
        HostContext.Log("ShowFiscal", bShowFiscal)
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

    Private Sub Widget_MouseLeaveColumn(ByVal bTooltimActive As Boolean) Handles Widget.MouseLeaveColumn
        HostContext.Log("MouseLeaveColumn", bTooltimActive)
    End Sub
End Class
