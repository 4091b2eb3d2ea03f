''' <summary>
''' Stores one point's integer x and y coordinates with a decimal volume.
''' </summary>
Public Class clsVolumeItem

    Private decVolume As Decimal
    Public Property y() As Integer
        Get
            Return inty
        End Get
        Set(ByVal value As Integer)
            inty = value
        End Set
    End Property

    Private intx As Integer
    Public Property x() As Integer
        Get
            Return intx
        End Get
        Set(ByVal value As Integer)
            intx = value
        End Set
    End Property

    Private inty As Integer
    Public Property Volume() As Decimal
        Get
            Return decVolume
        End Get
        Set(ByVal value As Decimal)
            decVolume = value
        End Set
    End Property
    ''' <summary>
    ''' Doubles are narrowed to Integer by Visual Basic's rounding conversion, which rounds halves
    ''' to even: x 2.5 stores 2, and 3.5 stores 4.
    ''' </summary>
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal Vol As Double)
        Me.x = x
        Me.y = y
        Me.Volume = Vol
    End Sub
End Class
