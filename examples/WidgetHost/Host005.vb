Imports prjReturnAnalysis

''' <summary>005 prjReturnAnalysis: the ranking chart.</summary>
Public Class Host005
    Implements IWidgetSetup

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whatever instance Create stores
    ''' here. Load and DataIn dereference it directly, so they rely on Create having run first.
    ''' </summary>
    Public WithEvents Widget As wcReturnAnalysis

    ''' <summary>
    ''' Sets every property before the control is returned, so the widget's first
    ''' LoadControlReturnAnalysis call sees the finished lists and modes.
    ''' </summary>
    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New wcReturnAnalysis()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            .AutoCompleteSymbolList = ctx.Symbols()
            ' The SET list needs two fields to match: the third field must be "SET" and the fourth
            ' must be "CS". The mai list tests only the third field. So a SET row of type "W" goes
            ' only into the warrant list, while every mai row goes into the mai list whatever its
            ' type.
            .SymbolSETList = ctx.Symbols(Function(f) f(2) = "SET" AndAlso f(3) = "CS")
            .SymbolMAIList = ctx.Symbols(Function(f) f(2) = "mai")
            ' Each type list filters on the fourth field alone, so it mixes symbols from every
            ' market.
            .SymbolWARRANTList = ctx.Symbols(Function(f) f(3) = "W")
            .SymbolDWList = ctx.Symbols(Function(f) f(3) = "DW")
            .SymbolDRList = ctx.Symbols(Function(f) f(3) = "DR")
            .SymbolDRxList = ctx.Symbols(Function(f) f(3) = "DRx")
            .SymbolETFList = ctx.Symbols(Function(f) f(3) = "ETF")
            .SymbolLI_ETFList = ctx.Symbols(Function(f) f(3) = "LI_ETF")
            ' These index-group lists come from HostContext.InGroup by group name, not from the
            ' security fields.
            .SymbolSET50List = ctx.InGroup("SET50")
            .SymbolSET100List = ctx.InGroup("SET100")
            .SymbolSETHDList = ctx.InGroup("SETHD")
            .SymbolsSETList = ctx.InGroup("sSET")
            .SymbolSETCLMVList = ctx.InGroup("SETCLMV")
            .SymbolSETTHSIList = ctx.InGroup("SETTHSI")
            .SymbolSETWBList = ctx.InGroup("SETWB")
            .SymbolSET50FFList = ctx.InGroup("SET50FF")
            .SymbolSET100FFList = ctx.InGroup("SET100FF")
            ' "ALL SECTOR" comes first. After it come the distinct fifth fields of the CS rows, in
            ' the order they first appear. Rows with sectors A, B, A give {"ALL SECTOR", "A",
            ' "B"}.
            .SectorList = {"ALL SECTOR"}.Concat(ctx.Securities.Where(Function(f) f(3) = "CS").Select(Function(f) f(4)).Distinct()).ToList()
            ' Built from the seventh field of the CS rows, with no leading catch-all entry, unlike
            ' SectorList.
            .IndustryList = ctx.Securities.Where(Function(f) f(3) = "CS").Select(Function(f) f(6)).Distinct().ToList()
            ' One string, with the pairs joined by "|". Rows (A, X), (A, X) and (B, Y) give
            ' "A;X|B;Y". Distinct runs on the joined text, so one sector paired with two different
            ' sixth-field values appears twice.
            .MainSectorList = String.Join("|", ctx.Securities.Where(Function(f) f(3) = "CS").Select(Function(f) f(4) & ";" & f(5)).Distinct())
            .IsSupportDRGroup = True
            .IsSupportDRxGroup = True
            .SupportSETWB = True
            ' The starting mode, symbol group and graph type are fixed here, before Load.
            .Mode = wcReturnAnalysis.enumMode.Intraday
            .SymbolGroupTemp = enumSymbolGroupType._SET
            .GraphType = enumGraphType.Gainer
        End With
        Return Widget
    End Function

    ''' <summary>
    ''' Called after Create has placed the widget, and it starts the widget's own loading.
    ''' </summary>
    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControlReturnAnalysis()
    End Sub

    ''' <summary>
    ''' Each feed line is passed to the widget unchanged.
    ''' </summary>
    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        Widget.DataIn(line)
    End Sub

    ''' <summary>
    ''' This handler and those below only log the event name and its arguments, and they change no
    ''' widget state.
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

    Private Sub Widget_DoubleClickGraph(ByVal Symbol As String) Handles Widget.DoubleClickGraph
        HostContext.Log("DoubleClickGraph", Symbol)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub
End Class
