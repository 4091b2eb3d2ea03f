Imports prjShortFinancial

''' <summary>
''' 011 prjShortFinancial: the short financial statement with its trend column, year filter, row picker (Setting),
''' account detail (double-click an underlined row label) and financial detail (double-click a year header). The
''' package mode (ModeSpecialData 1 Basic, 2 Superior, 3 Silver, 4 Gold, 5 Platinum) comes from the environment
''' variable PACKAGE (default 5). A line typed on the host's console: "setting" opens the row picker
''' (ShowFormSetting, the platform's menu), anything else is a symbol for the widget's SymbolList.
''' </summary>
Public Class Host011
    Implements IWidgetSetup

    ''' <summary>
    ''' Bound through WithEvents to the instance that Create assigns.
    ''' </summary>
    Public WithEvents Widget As wcShortFinancial

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New wcShortFinancial()
        ' The symbol list is fetched once, so the check list and the autocomplete source hold the
        ' same symbols.
        Dim symbols As List(Of String) = ctx.Symbols()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            .CheckAutoCompleteSymbolLists = symbols
            .ComboBox.AutoCompleteCustomSource.AddRange(symbols.ToArray())
            ' If(...) replaces only an unset variable with "5". A variable set to an empty or
            ' non-numeric value makes CInt throw. CInt also rounds, so "2.6" gives 3.
            .ModeSpecialData = CInt(If(Environment.GetEnvironmentVariable("PACKAGE"), "5"))
            .DisplayTrendGraph = True
            ' The maximum and default column counts are both 5.
            .MaxColumn = 5
            .DefaultColumn = 5
            .FontName = "Arial"
            .FontSize = 9
            .BgColor = Color.Black
            .GridColor = Color.DimGray
            .HeaderBgColor = Color.FromArgb(40, 40, 60)
            .SubHeaderBgColor = Color.FromArgb(30, 30, 30)
            .FontHeaderColor = Color.White
            .ValueColor = Color.White
            .UpColor = Color.Lime
            .DownColor = Color.Red
            .NoChgColor = Color.Yellow
            ' Starting symbol, shown by the first LoadControl.
            .SymbolList = "ALPHA"
        End With
        Return Widget
    End Function

    ''' <summary>
    ''' Loads the widget first, then starts reading the console.
    ''' </summary>
    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
        HostContext.ReadConsole(Widget, Sub(text)
                                            ' Compares after upper-casing, so "setting" and
                                            ' "Setting" both open the row picker.
                                            If text.ToUpper() = "SETTING" Then
                                                Widget.ShowFormSetting()
                                            Else
                                                ' Any other line becomes the symbol in capitals, so
                                                ' "alpha" is set as "ALPHA".
                                                Widget.SymbolList = text.ToUpper()
                                            End If
                                        End Sub)
    End Sub

    ''' <summary>The widget takes no feed lines.</summary>
    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
    End Sub

    ''' <summary>
    ''' The handlers below only log their arguments.
    ''' </summary>
    Private Sub Widget_Active() Handles Widget.Active
        HostContext.Log("Active")
    End Sub

    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    ''' <summary>
    ''' This widget spells the event StartGetWS, and it is logged with that spelling.
    ''' </summary>
    Private Sub Widget_StartGetWS(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWS
        HostContext.Log("StartGetWS", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_ItemChanged(ByVal Symbol As String, ByVal strFromYear As String, ByVal strToYear As String) Handles Widget.ItemChanged
        HostContext.Log("ItemChanged", Symbol, strFromYear, strToYear)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    Private Sub Widget_Drag(ByVal strSymbol As String, ByVal Color As Color) Handles Widget.Drag
        HostContext.Log("Drag", strSymbol, Color)
    End Sub

    ''' <summary>
    ''' The column comes before the row here, the reverse of Host006's order. It is logged as
    ''' received.
    ''' </summary>
    Private Sub Widget_DoubleClickColumn(ByVal Symbol As String, ByVal col As Integer, ByVal row As Integer) Handles Widget.DoubleClickColumn
        HostContext.Log("DoubleClickColumn", Symbol, col, row)
    End Sub

    ''' <summary>
    ''' Loading start and end are logged only, and the host shows no indicator of its own.
    ''' </summary>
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
