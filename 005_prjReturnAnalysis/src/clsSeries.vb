' Models one chart bar: it stores a value, a price, a lot size, a name with its own box, a colour
' and the bar's rectangle, and paints that rectangle onto a Graphics surface the caller supplies.
' Set Left, Top, Width, Height and Color before calling DrawSeries, because both the gradient and
' the rectangle come from them. The name box properties are only stored here.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math

Public Class clsSeries

    Private m_BoardLot As Integer
    Public Property BoardLot() As Integer
        Get
            BoardLot = m_BoardLot
        End Get
        Set(ByVal Value As Integer)
            ' A lot size of zero or less is stored as 1. For example, setting -5 stores 1. Until
            ' the first set, the field keeps its default of 0.
            If Value <= 0 Then Value = 1

            m_BoardLot = Value
        End Set
    End Property

    Private m_value As Double
    Public Property Value() As Double
        Get
            Value = CDbl(m_value)
        End Get
        Set(ByVal Value As Double)
            m_value = Value
        End Set
    End Property

    Private m_price As Double
    Public Property ExcPrice() As Double
        Get
            ExcPrice = m_price
        End Get
        Set(ByVal Value As Double)
            m_price = Value
        End Set
    End Property

    Private m_color As Color
    Public Property Color() As Color
        Get
            Color = m_color
        End Get
        Set(ByVal Value As Color)
            m_color = Value
        End Set
    End Property


    Private m_name As String
    Public Property Name() As String
        Get
            Name = m_name
        End Get
        Set(ByVal Value As String)
            m_name = Value
        End Set
    End Property

    Private m_height As Single
    Public Property Height() As Single
        Get
            Height = m_height
        End Get
        Set(ByVal Value As Single)
            m_height = Value
        End Set
    End Property

    Private m_width As Single
    Public Property Width() As Single
        Get
            Width = m_width
        End Get
        Set(ByVal Value As Single)
            m_width = Value
        End Set
    End Property

    Private m_left As Single
    Public Property Left() As Single
        Get
            Left = m_left
        End Get
        Set(ByVal Value As Single)
            m_left = Value
        End Set
    End Property

    Private m_top As Single
    Public Property Top() As Single
        Get
            Top = m_top
        End Get
        Set(ByVal Value As Single)
            m_top = Value
        End Set
    End Property
    ''' <summary>
    ''' Has no setter. DrawSeries uses it only to build the grid pen.
    ''' </summary>
    Private m_GridColor As Color = Color.WhiteSmoke

    Private m_NameLeft As Single
    Public Property NameLeft() As Single
        Get
            NameLeft = m_NameLeft
        End Get
        Set(value As Single)
            m_NameLeft = value
        End Set
    End Property

    Private m_NameTop As Single
    Public Property NameTop() As Single
        Get
            NameTop = m_NameTop
        End Get
        Set(value As Single)
            m_NameTop = value
        End Set
    End Property

    Private m_NameWidth As Single
    Public Property NameWidth() As Single
        Get
            NameWidth = m_NameWidth
        End Get
        Set(value As Single)
            m_NameWidth = value
        End Set
    End Property

    Private m_NameHeight As Single
    Public Property NameHeight() As Single
        Get
            NameHeight = m_NameHeight
        End Get
        Set(value As Single)
            m_NameHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Paints only the bar rectangle. Name, Value and the name box are not drawn.
    ''' </summary>
    Public Sub DrawSeries(ByRef g As Graphics)
        Try
            ' The gradient axis runs horizontally along the top edge, from the bar's left edge to
            ' its right edge. CInt rounds the Single coordinates, so a Left of 10.6 becomes 11.
            Dim x As New Point(CInt(Left), CInt(Top))
            Dim y As New Point(CInt(Left + Width), CInt(Top))

            Dim bGrad As New LinearGradientBrush(x, y, Color.Black, Color)
            Dim bFill As New SolidBrush(Color.Chocolate)
            Dim gridPen As New Pen(m_GridColor, 2)
            ' A focus of 0.5 puts the full Color at the midpoint and black at both edges. For Left
            ' 0 and Width 100, x=0 is black, x=50 is Color and x=100 is black again.
            bGrad.SetBlendTriangularShape(0.5)

            Dim rect As Rectangle = _
            New Rectangle(CInt(Left), CInt(Top), CInt(Width), CInt(Height))
            g.FillRectangle(bGrad, rect)

            ' Releases the GDI+ resources held by the brushes and pen.
            bGrad.Dispose()
            bFill.Dispose()
            gridPen.Dispose()
            rect = Nothing
        Catch ex As Exception
            ' Callers receive an ApplicationException whose message is prefixed with the method
            ' name.
            Throw New ApplicationException(" DrawSeries " & ex.Message)
        End Try
    End Sub

End Class
