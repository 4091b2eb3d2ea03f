' Extends the WinForms WebBrowser so a host gets navigation and new-window requests with their
' full arguments and can veto them. CreateSink connects a clsWebBrowserExtendEvents sink to the
' browser's DWebBrowserEvents2 connection point and hands that sink this control.
' OnNavigatingExtended and OnNewWindowExtended wrap the raw arguments in cancelable event-args
' objects, raise the public events, and pass the handlers' Cancel choice back by reference.
' WndProc raises WBWantsToClose when a parent-notify message carries the destroy code.
Imports System.Security.Cryptography



Public Class clsExtendedWebBrowser
    Inherits WebBrowser
    ''' <summary>
    ''' Holds the live connection to the ActiveX event source; DetachSink uses it to disconnect, and
    ''' a value of Nothing means no connection is open.
    ''' </summary>
    Private cookie As AxHost.ConnectionPointCookie
    Private wevents As clsWebBrowserExtendEvents

    Public Delegate Sub WebBrowserNavigatingExtendedEventHandler(ByVal sender As Object, ByVal e As clsWebBrowserNavigator)
    Public Delegate Sub WebBrowserNewWindowExtendedEventHandler(ByVal sender As Object, ByVal e As clsWebBrowserNewWindow)

    ''' <summary>
    ''' The base sink is created first, so ActiveXInstance exists before the extra connection point
    ''' is attached to it.
    ''' </summary>
    Protected Overrides Sub CreateSink()
        MyBase.CreateSink()
        wevents = New clsWebBrowserExtendEvents(Me)
        cookie = New AxHost.ConnectionPointCookie(ActiveXInstance, wevents, GetType(DWebBrowserEvents2))
    End Sub

    ''' <summary>
    ''' Disconnects the extra sink before the base teardown; the Nothing check keeps a second call
    ''' from disconnecting twice.
    ''' </summary>
    Protected Overrides Sub DetachSink()
        If cookie IsNot Nothing Then
            cookie.Disconnect()
            cookie = Nothing
        End If
        MyBase.DetachSink()
    End Sub

#Region "NavigatingExtended"
    Public Event NavigatingExtended As WebBrowserNavigatingExtendedEventHandler
    Public Event NewWindowExtended As WebBrowserNewWindowExtendedEventHandler

    ''' <summary>
    ''' Protected Friend lets the event sink in the same assembly call this. Handlers set e.Cancel,
    ''' and that value is copied into the ByRef Cancel for the caller.
    ''' </summary>
    Protected Friend Overloads Sub OnNavigatingExtended(ByVal Url As String, ByVal Frame As String, ByVal Postdata As Byte(), ByVal Headers As String, ByRef Cancel As Boolean)
        Dim wb As New clsWebBrowserNavigator(Url, Frame, Postdata, Headers)
        RaiseEvent NavigatingExtended(Me, wb)
        Cancel = wb.Cancel
    End Sub

    ''' <summary>
    ''' Same pattern as OnNavigatingExtended: the flags and context URL travel inside a
    ''' clsWebBrowserNewWindow, and the handlers' Cancel is returned through the ByRef argument.
    ''' </summary>
    Protected Friend Overloads Sub OnNewWindowExtended(ByVal Url As String, ByRef Cancel As Boolean, ByVal Flags As NWMF, ByVal UrlContext As String)
        Dim wb As New clsWebBrowserNewWindow(Url, UrlContext, Flags)
        RaiseEvent NewWindowExtended(Me, wb)
        Cancel = wb.Cancel
    End Sub

#End Region
    Public Event WBWantsToClose()

    Private Const WM_PARENTNOTIFY As Integer = &H210
    Private Const WM_DESTROY As Integer = 2

    ''' <summary>
    ''' Parent-notify messages go to DefWndProc rather than the base WndProc; every other message
    ''' takes the normal base path.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_PARENTNOTIFY
                If Not Me.DesignMode Then
                    ' The whole WParam is compared with the destroy code, and nothing is raised in
                    ' the designer.
                    If m.WParam = WM_DESTROY Then
                        RaiseEvent WBWantsToClose()
                    End If
                End If
                DefWndProc(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

End Class

''' <summary>
''' Cancelable event data for one navigation; values are fixed at construction and exposed
''' read-only.
''' </summary>
Public Class clsWebBrowserNavigator
    Inherits System.ComponentModel.CancelEventArgs

    Public Sub New(ByVal url As String, ByVal frame As String, ByVal postdata As Byte(), ByVal headers As String)
        m_Url = url
        m_Frame = frame
        m_Postdata = postdata
        m_Headers = headers
    End Sub
    Private m_Url As String = ""
    Private m_Frame As String = ""
    Private m_Postdata As Byte() = Nothing
    Private m_Headers As String = ""

    Public ReadOnly Property Url() As String
        Get
            Return m_Url
        End Get
    End Property

    Public ReadOnly Property Frame() As String
        Get
            Return m_Frame
        End Get
    End Property

    Public ReadOnly Property Headers() As String
        Get
            Return m_Headers
        End Get
    End Property

    ''' <summary>
    ''' Returns the post body as text with line breaks and NUL characters removed, while
    ''' PostdataByte keeps the raw bytes.
    ''' </summary>
    Public ReadOnly Property Postdata() As String
        Get
            Return PostdataToString(m_Postdata)
        End Get
    End Property
    Public ReadOnly Property PostdataByte() As Byte()
        Get
            Return m_Postdata
        End Get
    End Property

    ''' <summary>
    ''' Maps each byte to the character with the same code, so multi-byte encodings are not
    ''' recombined. For example, bytes 61 3D 31 0D 0A 00 become "a=1" once CR, LF and NUL are
    ''' stripped. Nothing or an empty array gives "".
    ''' </summary>
    Private Function PostdataToString(ByVal p As Byte()) As String
        Dim ret As String = ""
        Dim i As Integer = 0
        If p Is Nothing OrElse p.Length = 0 Then Return ""
        For i = 0 To p.Length - 1
            ret += ChrW(p(i))
        Next
        ret = Replace(ret, vbCr, "")
        ret = Replace(ret, vbLf, "")
        ret = Replace(ret, ControlChars.NullChar, "")
        If ret = vbNullString Then ret = ""
        Return ret
    End Function

End Class

''' <summary>
''' Cancelable event data for a new-window request, carrying the target URL, the context URL and the
''' NWMF flags.
''' </summary>
Public Class clsWebBrowserNewWindow
    Inherits System.ComponentModel.CancelEventArgs

    Public Sub New(ByVal url As String, ByVal urlcontext As String, ByVal flags As NWMF)
        m_Url = url
        m_UrlContext = urlcontext
        m_Flags = flags
    End Sub

    Private m_Url As String = ""
    Private m_UrlContext As String = ""
    Private m_Flags As NWMF

    Public ReadOnly Property Url() As String
        Get
            Return m_Url
        End Get
    End Property

    Public ReadOnly Property UrlContext() As String
        Get
            Return m_UrlContext
        End Get
    End Property

    Public ReadOnly Property Flags() As NWMF
        Get
            Return m_Flags
        End Get
    End Property
End Class
