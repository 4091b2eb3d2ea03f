''' <summary>
''' Does the host platform's part for one VB widget: shows it in a form, gives it what the platform
''' would (server URL, key, symbol lists), calls its load method, relays the stand-in feed to its
''' DataIn and writes its events to the console.
''' Usage: WidgetHost.exe part [serverUrl], e.g. WidgetHost.exe 005 http://127.0.0.1:8790/
''' </summary>
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("usage: WidgetHost part [serverUrl]")
            Return
        End If
        Dim ctx As New HostContext(If(args.Length > 1, args(1), "http://127.0.0.1:8790/"))
        Dim setup As IWidgetSetup = HostContext.SetupFor(args(0))
        Application.EnableVisualStyles()
        Dim form As New Form With {.Text = "Widget " & args(0), .Width = 900, .Height = 600}
        Dim widget As Control = setup.Create(ctx)
        widget.Dock = DockStyle.Fill
        form.Controls.Add(widget)
        AddHandler form.Shown, Sub()
                                   setup.Load()
                                   ctx.StartFeed(form, AddressOf setup.DataIn)
                               End Sub
        Application.Run(form)
    End Sub

End Module

''' <summary>What the host does for one widget.</summary>
Public Interface IWidgetSetup
    ''' <summary>Creates the widget and gives it what the platform would before its load call.</summary>
    Function Create(ByVal ctx As HostContext) As Control
    ''' <summary>The widget's load call.</summary>
    Sub Load()
    ''' <summary>Relays one feed line.</summary>
    Sub DataIn(ByVal line As String)
End Interface

''' <summary>The platform's side: server addresses, key, the market's symbol lists, the feed, the console log.</summary>
Public Class HostContext

    Public Const KeyAuth As String = "YOUR_KEY_AUTH"

    Public ReadOnly ServerUrl As String
    ''' <summary>Fields of market.csv: Symbol;Secnum;Market;Type;Sector;SectorNo;Industry;IndustryNo;BoardLot;ListedShares;IPO;Par;Groups.</summary>
    Public ReadOnly Securities As New List(Of String())
    Private WithEvents feedTimer As Timer
    Private feedNext As Integer = -1
    Private feedTarget As Action(Of String)

    Public Sub New(ByVal serverUrl As String)
        Me.ServerUrl = If(serverUrl.EndsWith("/"), serverUrl, serverUrl & "/")
        Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            For Each line As String In client.DownloadString(Me.ServerUrl & "market").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If Not line.StartsWith("#") Then Securities.Add(line.Trim().Split(";"c))
            Next
        End Using
    End Sub

    Public Shared Function SetupFor(ByVal part As String) As IWidgetSetup
        Return CType(Activator.CreateInstance(Type.GetType("WidgetHost.Host" & part, True)), IWidgetSetup)
    End Function

    ''' <summary>URL of the market-data web service.</summary>
    Public ReadOnly Property ServiceUrl() As String
        Get
            Return ServerUrl & "Service.asmx"
        End Get
    End Property

    ''' <summary>Symbols of the market that pass the filter (fields as in Securities).</summary>
    Public Function Symbols(Optional ByVal filter As Func(Of String(), Boolean) = Nothing) As List(Of String)
        Return Securities.Where(Function(f) filter Is Nothing OrElse filter(f)).Select(Function(f) f(0)).ToList()
    End Function

    Public Function InGroup(ByVal group As String) As List(Of String)
        Return Symbols(Function(f) f(12).Split(","c).Contains(group, StringComparer.OrdinalIgnoreCase))
    End Function

    ''' <summary>Writes a widget event to the console.</summary>
    Public Shared Sub Log(ByVal name As String, ParamArray values As Object())
        Console.WriteLine("[event] " & name & "(" & String.Join(", ", values.Select(Function(v) If(v Is Nothing, "", v.ToString()))) & ")")
    End Sub

    ''' <summary>Hands each line typed on the console, trimmed, to handle on the owner's (UI) thread.</summary>
    Public Shared Sub ReadConsole(ByVal owner As Control, ByVal handle As Action(Of String))
        Dim reader As New Threading.Thread(Sub()
                                               Dim line As String = Console.ReadLine()
                                               Do While line IsNot Nothing
                                                   owner.BeginInvoke(handle, line.Trim())
                                                   line = Console.ReadLine()
                                               Loop
                                           End Sub) With {.IsBackground = True}
        reader.Start()
    End Sub

    ''' <summary>Polls the stand-in feed every half second on the UI thread and relays each line.</summary>
    Public Sub StartFeed(ByVal owner As Control, ByVal target As Action(Of String))
        feedTarget = target
        feedTimer = New Timer With {.Interval = 500}
        feedTimer.Start()
    End Sub

    Private Sub feedTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles feedTimer.Tick
        Try
            Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                Dim lines As String() = client.DownloadString(ServerUrl & "feed" & If(feedNext < 0, "", "?from=" & feedNext)).Split(ControlChars.Lf)
                feedNext = CInt(lines(0))
                For i As Integer = 1 To lines.Length - 1
                    If lines(i) <> "" Then feedTarget(lines(i))
                Next
            End Using
        Catch ex As Exception
            Console.WriteLine("feed: " & ex.Message)
        End Try
    End Sub

End Class
