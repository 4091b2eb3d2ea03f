''' <summary>
''' What the platform allows for one market (ActiveSET, ActiveTFEX): the Between mode, the grouping
''' by price, the most days of history, and the wording of the auction / market-price volume.
''' </summary>
Public Class clsPermission
    Public Permission As enumPermission
    Public GroupPricePermission As enumPermission
    Public HistoricalDay As Integer
    Public WordingType As String = ""
End Class
