Imports System.Reflection
Imports StandIn.Server
Imports WidgetHost

''' <summary>
''' Shared pieces of the widget tests: one stand-in server in this process, widgets built through the
''' WidgetHost's setup classes and shown in a form, and a loop that pumps window messages until a
''' condition holds.
''' </summary>
Public Module TestHost

    Private oServer As StandInServer
    Private oContext As HostContext

    Public ReadOnly Property Server() As StandInServer
        Get
            If oServer Is Nothing Then
                oServer = StandInServer.Start(0)
                ' Tests give the widgets their feed lines themselves; the tape stays still so that
                ' the replies do not move while a test compares them.
                oServer.Feed.Stop()
                oContext = New HostContext(oServer.BaseUrl)
            End If
            Return oServer
        End Get
    End Property

    Public ReadOnly Property Context() As HostContext
        Get
            Dim s = Server
            Return oContext
        End Get
    End Property

    ''' <summary>Builds the widget of a part the way the WidgetHost does, shows it and calls its load method.</summary>
    Public Function Show(Of T As IWidgetSetup)(ByRef setup As T, Optional ByVal load As Boolean = True) As Form
        setup = CType(HostContext.SetupFor(GetType(T).Name.Substring(4)), T)
        Dim form As New Form With {.Width = 900, .Height = 600}
        Dim widget As Control = setup.Create(Context)
        widget.Dock = DockStyle.Fill
        form.Controls.Add(widget)
        form.Show()
        Application.DoEvents()
        If load Then setup.Load()
        Return form
    End Function

    ''' <summary>Pumps window messages until the condition holds; False after the timeout.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 10000) As Boolean
        Dim until As DateTime = DateTime.Now.AddMilliseconds(timeoutMs)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < until
        Return condition()
    End Function

    ''' <summary>Pumps window messages for a while.</summary>
    Public Sub Pump(ByVal ms As Integer)
        WaitFor(Function() False, ms)
    End Sub

    ''' <summary>A private field or property of the widget's own code.</summary>
    Public Function Peek(ByVal target As Object, ByVal name As String) As Object
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim t As Type = target.GetType()
        Do While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, flags)
            If f Is Nothing Then f = t.GetField("_" & name, flags)
            If f IsNot Nothing Then Return f.GetValue(target)
            Dim p As PropertyInfo = t.GetProperty(name, flags)
            If p IsNot Nothing Then Return p.GetValue(target, Nothing)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(target.GetType().Name, name)
    End Function

    ''' <summary>Calls a private method of the widget's own code.</summary>
    Public Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

End Module
