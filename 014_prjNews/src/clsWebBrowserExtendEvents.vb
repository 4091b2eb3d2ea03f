Imports System.Runtime.InteropServices

''' <summary>
''' The event interface of the browser's ActiveX control that clsExtendedWebBrowser connects to.
''' </summary>
<ComImport(), Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface DWebBrowserEvents2
End Interface

''' <summary>
''' The sink that clsExtendedWebBrowser attaches to the control's DWebBrowserEvents2 connection point.
''' </summary>
Public Class clsWebBrowserExtendEvents
    Private browser As clsExtendedWebBrowser

    Public Sub New(ByVal browser As clsExtendedWebBrowser)
        Me.browser = browser
    End Sub
End Class
