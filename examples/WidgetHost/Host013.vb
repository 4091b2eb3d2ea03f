Imports prjStockInfo

''' <summary>013 prjStockInfo: the one-symbol quote panel.</summary>
Public Class Host013
    Implements IWidgetSetup

    Public WithEvents Widget As wcStockInfo

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        ' Field 3 is the security type, so common holds the rows typed "CS". It is built once as a
        ' list because it is walked for the industry maps and indexed for the first symbol.
        Dim common = ctx.Securities.Where(Function(f) f(3) = "CS").ToList()
        Widget = New wcStockInfo()
        With Widget
            .Url = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            .FontName = "Tahoma"
            .FontSize = 10
            .BgColor = Color.Black
            .GridColor = Color.DimGray
            .HeaderBgColor = Color.FromArgb(32, 32, 48)
            .SubHeaderBgColor = Color.FromArgb(48, 48, 72)
            .FontHeaderColor = Color.Gainsboro
            .UpColor = Color.Lime
            .DownColor = Color.Red
            .NoChgColor = Color.Yellow
            .CeilingColor = Color.Cyan
            .FloorColor = Color.HotPink
            .PrevColor = Color.Yellow
            .AvgColor = Color.White
            .VolumeColor = Color.White
            .ValueColor = Color.White
            .NormalColor = Color.White
            .RemarkColor = Color.Silver
            .FlashColor = Color.SteelBlue
            ' The feed's volumes are in shares: show them as they come.
            .DisplayVolume = True
            ' Only rows whose IPO field (10) is above zero get an IPO entry. CDbl throws on a
            ' field that is not numeric, so every row must carry a number there.
            For Each f As String() In ctx.Securities.Where(Function(x) CDbl(x(10)) > 0)
                .dictIPO(f(0)) = CSng(f(10))
            Next
            For Each f As String() In common
                ' The market field (2) decides the map: "SET" rows fill dictIndustry, and any
                ' other market fills dictIndustryMAI, mapping industry name (6) to its number (7).
                ' The indexer overwrites, so the many stocks of one industry leave a single entry.
                If f(2) = "SET" Then .dictIndustry(f(6)) = f(7) Else .dictIndustryMAI(f(6)) = f(7)
                ' Maps sector name (4) to sector number (5), giving one entry per sector however
                ' many stocks share it.
                .dictSector(f(4)) = f(5)
            Next
            .oListOfSymbolDRx = ctx.Symbols(Function(f) f(3) = "DRx")
            ' The pick list is every market symbol, then the fixed index names, then the industry
            ' and sector names. Distinct only merges the three name sets with each other, not with
            ' the symbols.
            Dim names As New List(Of String)(ctx.Symbols())
            names.AddRange(New String() {"SET", "MAI", "SET50", "SET100", "SETHD", "SSET", "SETCLMV", "SETTHSI", "SETWB", "SET50FF", "SET100FF"})
            names.AddRange(.dictIndustry.Keys.Concat(.dictIndustryMAI.Keys).Concat(.dictSector.Keys).Distinct())
            ' The same array feeds both the autocomplete source and the drop-down items, so typing
            ' and picking offer the same names.
            .ComboBox.AutoCompleteCustomSource.AddRange(names.ToArray())
            .ComboBox.Items.AddRange(names.ToArray())
            ' The first "CS" row's symbol is the starting symbol. With no such row, common(0)
            ' throws ArgumentOutOfRangeException.
            .SymbolList = common(0)(0)
        End With
        Return Widget
    End Function

    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
        ' The platform hands the Space bar and Esc of the panel's window to the panel.
        Dim form As Form = Widget.FindForm()
        ' With KeyPreview on, the form's KeyDown runs before the focused child control gets the
        ' key.
        form.KeyPreview = True
        AddHandler form.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                     ' Space goes to the panel only while the symbol combo is
                                     ' hidden, so a space typed into the combo still reaches it.
                                     ' SuppressKeyPress stops the focused control from also
                                     ' receiving the key.
                                     If e.KeyCode = Keys.Space AndAlso Not Widget.ComboBox.Visible Then
                                         Widget.OnSpacebar()
                                         e.SuppressKeyPress = True
                                     End If
                                     ' Esc is always passed on and never suppressed.
                                     If e.KeyCode = Keys.Escape Then Widget.OnEsc()
                                 End Sub
    End Sub

    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
        Widget.DataIn(line)
    End Sub

    Private Sub Widget_Activated() Handles Widget.Activated
        HostContext.Log("Activated")
    End Sub

    Private Sub Widget_Drag(ByVal Symbol As String, ByVal Color As Color) Handles Widget.Drag
        ' Here the Color itself is logged, so its ToString form (Color [Name]) appears, unlike the
        ' hosts that log Color.Name.
        HostContext.Log("Drag", Symbol, Color)
    End Sub

    ''' <summary>
    ''' This widget's event passes row and column as Byte.
    ''' </summary>
    Private Sub Widget_DoubleClickColumn(ByVal Symbol As String, ByVal Row As Byte, ByVal Col As Byte) Handles Widget.DoubleClickColumn
        HostContext.Log("DoubleClickColumn", Symbol, Row, Col)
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

    Private Sub Widget_MouseOverColumn(ByVal strColumn As String) Handles Widget.MouseOverColumn
        HostContext.Log("MouseOverColumn", strColumn)
    End Sub

    Private Sub Widget_MouseLeaveColumn(ByVal bTooltimActive As Boolean) Handles Widget.MouseLeaveColumn
        HostContext.Log("MouseLeaveColumn", bTooltimActive)
    End Sub

    Private Sub Widget_EnableLoading() Handles Widget.EnableLoading
        HostContext.Log("EnableLoading")
    End Sub

    Private Sub Widget_Disableloading() Handles Widget.Disableloading
        HostContext.Log("Disableloading")
    End Sub
End Class
