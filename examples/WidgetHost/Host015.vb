Imports prjVolumeAtPrice

''' <summary>015 prjVolumeAtPrice: the volume-at-price chart of a SET symbol or a TFEX series.</summary>
Public Class Host015
    Implements IWidgetSetup

    Public WithEvents Widget As wcVolumeAtPrice

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        ' TFEX series names come from the server's tfex list. Lines starting with "#" are skipped,
        ' empty lines are dropped, and only the text before the first ";" is kept.
        Dim series As New List(Of String)
        Using client As New Net.WebClient
            For Each line As String In client.DownloadString(ctx.ServerUrl & "tfex").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If Not line.StartsWith("#") Then series.Add(line.Split(";"c)(0))
            Next
        End Using
        Widget = New wcVolumeAtPrice()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            .PanelToolbar.Visible = True
            ' The SET symbols are every market symbol.
            .SymbolListSet = ctx.Symbols()
            .SymbolListTfex = series
            ' Both lists hold the SET symbols first and the series after them.
            .ComboBox.AutoCompleteCustomSource.AddRange(.SymbolListSet.Concat(series).ToArray())
            .ComboBox.Items.AddRange(.SymbolListSet.Concat(series).ToArray())
            ' Maps Secnum (field 1) to symbol (field 0). ToDictionary throws ArgumentException if
            ' two rows share a Secnum.
            .dictSymbolSecnum = ctx.Securities.ToDictionary(Function(f) f(1), Function(f) f(0))
            .arrListOfSymbolDRx = ctx.Symbols(Function(f) f(3) = "DRx")
            ' SET data is allowed 90 historical days and TFEX data 30, each with its own wording
            ' type.
            .ActiveSET = New clsPermission With {.Permission = enumPermission.Usable, .GroupPricePermission = enumPermission.Usable, .HistoricalDay = 90, .WordingType = "ATO/C"}
            .ActiveTFEX = New clsPermission With {.Permission = enumPermission.Usable, .GroupPricePermission = enumPermission.Usable, .HistoricalDay = 30, .WordingType = "MP"}
            .ToolStripBgColor = Color.FromArgb(48, 48, 48)
            .ToolStripForeColor = Color.White
            .ComboBoxBgColor = Color.White
            .ComboBoxForeColor = Color.Black
            .TextBoxBgColor = Color.White
            .TextBoxForeColor = Color.Black
            .HeaderColor = Color.DimGray
            .FontHeaderColor = Color.White
            .CurDate = Date.Today.ToString("yyyy/MM/dd")
            ' A two-week window: it starts 14 days before today and ends today, both written as
            ' yyyy/MM/dd.
            .StartDate = Date.Today.AddDays(-14).ToString("yyyy/MM/dd")
            .EndDate = Date.Today.ToString("yyyy/MM/dd")
            .Interval = 0
            ' ALPHA is the symbol shown first.
            .SymbolList = "ALPHA"
        End With
        ' The toolbar takes about 1,250 pixels; the platform gives the widget that much room.
        AddHandler Widget.ParentChanged, Sub() If Widget.Parent IsNot Nothing Then Widget.Parent.Width = Math.Max(Widget.Parent.Width, 1280)
        ' The ParentChanged handler above runs when Program adds the widget to its 900-pixel form.
        ' That form then becomes Max(900, 1280) = 1280 pixels wide, while a wider parent keeps its
        ' width.
        Return Widget
    End Function

    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        Widget.DataIn(line)
    End Sub

    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    Private Sub Widget_Drag(ByVal Symbol As String, ByVal Color As Color) Handles Widget.Drag
        ' Name gives the colour's name for the log.
        HostContext.Log("Drag", Symbol, Color.Name)
    End Sub

    Private Sub Widget_ItemChange(ByVal strSymbol As String, ByVal strTypeMode As String, ByVal strInterval As String, ByVal strStartDate As String, ByVal strEndDate As String) Handles Widget.ItemChange
        ' All five settings that the event passes are logged.
        HostContext.Log("ItemChange", strSymbol, strTypeMode, strInterval, strStartDate, strEndDate)
    End Sub

    Private Sub Widget_StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWs
        HostContext.Log("StartGetWs", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    Private Sub Widget_EnableLoading() Handles Widget.EnableLoading
        HostContext.Log("EnableLoading")
    End Sub

    Private Sub Widget_Disableloading() Handles Widget.Disableloading
        HostContext.Log("Disableloading")
    End Sub
End Class
