''' <summary>
''' Holds one trade-line row for the news bar as public fields. Strings start empty, the condition
''' is LessThan, price and volume are 0, img_idx is -1 and display is True. The timestamp is the
''' creation time, formatted with oGlobalCulture.
''' </summary>
Public Class NewsBarTradeLineItem
    Public title As String = ""
    Public id As String = ""
    Public active As String = ""
    Public account_id As String = ""
    Public broker_id As String = ""
    Public side As String = ""
    Public trade_line_condition_id As enumConditions = enumConditions.LessThan
    Public symbol As String = ""
    Public price As Double = 0
    Public vol As Integer = 0
    Public timestamp As String = Now.ToString("yyyy-MM-dd HH:mm:ss", oGlobalCulture)
    Public user_id As String = ""
    Public status As String = ""
    Public service_id As String = ""
    Public lang As String = ""
    Public img_idx As Integer = -1
    Public service_name As String = ""
    Public msg As String = ""
    Public display As Boolean = True
End Class
