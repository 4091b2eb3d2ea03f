''' <summary>
''' A group of the net-profit chart: a quarter holding one series per year (compare by quarter), or
''' a year drawn as one bar from its own summed values (compare by year).
''' </summary>
Public Class clsGroup
    Inherits clsSeries

    Public Property ListSeries As New List(Of clsSeries)

    ''' <summary>Draws the group's own bar (compare by year).</summary>
    Public Sub DrawGroupSeries(ByVal g As Graphics, ByVal bMode3D As Boolean)
        DrawSeries(g, bMode3D)
    End Sub
End Class
