' Gives a drawn button item a hit test and a click event, and defines a data record for one price
' entry on a graph. ButtonItem hit-tests against the Rect it inherits, and doClick lets code raise
' its Click event directly. clsGraphItem only stores values: a price and its start/end range, a
' display string, accumulated, buy and sell volumes, and left/right positions.
Option Compare Text

Partial Public Class ButtonItem
    Inherits DrawingItem

    ''' <summary>
    ''' Returns True only when (x, y) lies inside the inherited Rect; no offset is applied, so the
    ''' point must use the same coordinates as Rect.
    ''' </summary>
    Public Function Contains(ByVal x As Integer, ByVal y As Integer)
        If Rect.Contains(x, y) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Raises Click synchronously with this item as sender; if nothing has subscribed, the call
    ''' does nothing.
    ''' </summary>
    Public Sub doClick()
        RaiseEvent Click(Me, New System.EventArgs)
    End Sub

    Public Event Click As System.EventHandler
End Class

''' <summary>
''' Performs no validation, so any value is stored as given, including a StartPrice above EndPrice
''' or negative volumes.
''' </summary>
Public Class clsGraphItem

    Private dblStartPrice As Decimal
    Private dblEndPrice As Decimal
    Private dblPrice As Decimal
    ''' <summary>
    ''' Holds text apart from Price and is never derived from it, so whoever sets Price must also
    ''' set this.
    ''' </summary>
    Private dblPriceShow As String
    Private dblAccVol As Decimal
    Private dblBuyVol As Decimal
    Private dblSellVol As Decimal
    ''' <summary>
    ''' Left and Right are Double, while prices and volumes are Decimal.
    ''' </summary>
    Private dblLeft As Double
    Private dblRight As Double
    'Nhận thêm tổng KL tạiATO/ATC
    Private dblAtoCVol As Double

    Public Property PriceShow() As String
        Get
            Return dblPriceShow
        End Get
        Set(ByVal value As String)
            dblPriceShow = value
        End Set
    End Property


    Public Property EndPrice() As Decimal
        Get
            Return dblEndPrice
        End Get
        Set(ByVal value As Decimal)
            dblEndPrice = value
        End Set
    End Property


    Public Property StartPrice() As Decimal
        Get
            Return dblStartPrice
        End Get
        Set(ByVal value As Decimal)
            dblStartPrice = value
        End Set
    End Property

    Public Property AtoCVol() As Decimal
        Get
            Return dblAtoCVol
        End Get
        Set(ByVal value As Decimal)
            dblAtoCVol = value
        End Set
    End Property

    Public Property Left() As Double
        Get
            Return dblLeft
        End Get
        Set(ByVal value As Double)
            dblLeft = value
        End Set
    End Property

    Public Property Right() As Double
        Get
            Return dblRight
        End Get
        Set(ByVal value As Double)
            dblRight = value
        End Set
    End Property


    Public Property Price() As Decimal
        Get
            Return dblPrice
        End Get
        Set(ByVal value As Decimal)
            dblPrice = value
        End Set
    End Property

    Public Property AccVol() As Decimal
        Get
            Return dblAccVol
        End Get
        Set(ByVal value As Decimal)
            dblAccVol = value
        End Set
    End Property

    Public Property BuyVol() As Decimal
        Get
            Return dblBuyVol
        End Get
        Set(ByVal value As Decimal)
            dblBuyVol = value
        End Set
    End Property

    Public Property SellVol() As Decimal
        Get
            Return dblSellVol
        End Get
        Set(ByVal value As Decimal)
            dblSellVol = value
        End Set
    End Property
End Class
