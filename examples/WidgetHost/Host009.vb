Imports prjDividendAnalysis

''' <summary>009 prjDividendAnalysis: the dividend history table and yield chart.</summary>
Public Class Host009
    Implements IWidgetSetup

    ''' <summary>
    ''' Bound through WithEvents to the instance that Create assigns.
    ''' </summary>
    Public WithEvents Widget As wcDividendAnalysis

    Public Function Create(ByVal ctx As HostContext) As Control Implements IWidgetSetup.Create
        Widget = New wcDividendAnalysis()
        With Widget
            .URL = ctx.ServiceUrl
            .KeyAuth = HostContext.KeyAuth
            ' Autocomplete gets every symbol, with no filter.
            .ComboBox.AutoCompleteCustomSource.AddRange(ctx.Symbols().ToArray())
            .ComboBoxBgColor = Color.FromArgb(32, 32, 32)
            .ComboBoxForeColor = Color.White
            .ToolStripBgColor = Color.FromArgb(48, 48, 48)
            .ToolStripForeColor = Color.White
            ' True only when the current culture's calendar is ThaiBuddhistCalendar, as it is for
            ' th-TH. A Gregorian culture such as en-US gives False. The value is read once here,
            ' so a later culture change is not seen.
            .IsBuddhistDate = TypeOf Globalization.CultureInfo.CurrentCulture.Calendar Is Globalization.ThaiBuddhistCalendar
        End With
        Return Widget
    End Function

    ''' <summary>
    ''' Runs after Create, and the widget loads its data itself.
    ''' </summary>
    Public Sub Load() Implements IWidgetSetup.Load
        Widget.LoadControl()
    End Sub

    ''' <summary>The widget takes no feed lines.</summary>
    Public Sub DataIn(ByVal line As String) Implements IWidgetSetup.DataIn
    End Sub

    ''' <summary>
    ''' The handlers below only log.
    ''' </summary>
    Private Sub Widget_SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String) Handles Widget.SendErrorMsg
        HostContext.Log("SendErrorMsg", SubName, ErrorMsg)
    End Sub

    Private Sub Widget_StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.StartGetWs
        HostContext.Log("StartGetWs", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String) Handles Widget.LoadComplete
        HostContext.Log("LoadComplete", Symbol, TypeSymbol)
    End Sub

    Private Sub Widget_ItemChange(ByVal Symbol As String, ByVal strInterval As String, ByVal strFromYear As String, ByVal strToYear As String) Handles Widget.ItemChange
        HostContext.Log("ItemChange", Symbol, strInterval, strFromYear, strToYear)
    End Sub

    ''' <summary>
    ''' Logs the name of the colour. A known colour logs as something like "Red", and a colour built
    ''' from ARGB values logs as its hex text, such as "ff202020".
    ''' </summary>
    Private Sub Widget_Drag(ByVal Symbol As String, ByVal Color As Color) Handles Widget.Drag
        HostContext.Log("Drag", Symbol, Color.Name)
    End Sub

    Private Sub Widget_OpenWith(ByVal Symbol As String) Handles Widget.OpenWith
        HostContext.Log("OpenWith", Symbol)
    End Sub

    ''' <summary>
    ''' This widget raises Active rather than the Activated used by the other hosts.
    ''' </summary>
    Private Sub Widget_Active() Handles Widget.Active
        HostContext.Log("Active")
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
