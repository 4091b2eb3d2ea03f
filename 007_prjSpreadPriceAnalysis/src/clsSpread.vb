''' <summary>
''' One price band of the spread table: prices from Min up to but not including Max move in steps of
''' Spread.
''' </summary>
Public Class clsSpread
    Private dblMax As Double
    Private dblMin As Double
    Private dblSpread As Double

    Public Property Max() As Double
        Get
            Return dblMax
        End Get
        Set(ByVal value As Double)
            dblMax = value
        End Set
    End Property

    Public Property Min() As Double
        Get
            Return dblMin
        End Get
        Set(ByVal value As Double)
            dblMin = value
        End Set
    End Property

    Public Property Spread() As Double
        Get
            Return dblSpread
        End Get
        Set(ByVal value As Double)
            dblSpread = value
        End Set
    End Property

End Class
