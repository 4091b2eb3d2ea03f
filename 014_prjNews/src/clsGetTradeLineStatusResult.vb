''' <summary>
''' GetTradeLineStatusResult wraps a status flag, a message and a list of code/command/description
''' rows. data starts as Nothing and status starts as False.
''' </summary>
Public Class GetTradeLineStatusItem
    Public status_code As String = ""
    Public cmd As String = ""
    Public description As String = ""
End Class
Public Class GetTradeLineStatusResult
    Public msg As String = ""
    Public data As List(Of GetTradeLineStatusItem) = Nothing
    Public status As Boolean = False
    Public timestamp As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
End Class
