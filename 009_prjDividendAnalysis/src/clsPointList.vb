Imports System.Drawing
''' <summary>
''' Points for one chart, with its size and the colour and font settings.
''' </summary>
Public Class clsPointList
    Dim oList As New List(Of clsPoint)
    Dim sngWidth As Single
    Dim sngHeight As Single
    Dim oRect As Rectangle
    Public wcDividend As wcDividendAnalysis
    Public m_GridColor As Color = Color.DimGray
    Public m_FontName As String = "Arial"
    Public m_FontSize As Integer = 10
    Public m_SymbolList As String = ""
    Public m_UpColor As Color = Color.Lime
    Public m_NoChgColor As Color = Color.Yellow
    Public m_DownColor As Color = Color.Red
    Public m_Point_Width As Single
    Public m_Point_Height As Single
    Public m_LineColor As Color = ColorTranslator.FromHtml("#333333")
    Public m_NormalColor As Color = Color.Yellow
    Public m_PointColor As Color = Color.Gray
    Public m_HiLightColor As Color = Color.DimGray
    Public strSymbollistFullName As String
    Property List() As List(Of clsPoint)
        Get
            Return oList
        End Get
        Set(ByVal value As List(Of clsPoint))
            oList = value
        End Set
    End Property
    Property Width() As Single
        Get
            Return sngWidth
        End Get
        Set(ByVal value As Single)
            sngWidth = value
        End Set
    End Property
    Property Height() As Single
        Get
            Return sngHeight
        End Get
        Set(ByVal value As Single)
            sngHeight = value
        End Set
    End Property

    ''' <summary>
    ''' bMax is an Integer, so each accepted yield is rounded half to even: 3.7 becomes 4 and 2.5
    ''' becomes 2. Later values are compared with that rounded maximum. An empty list, or one with
    ''' no positive yield, gives 0.
    ''' </summary>
    Public Function GetMaxPercent() As Single
        Try
            Dim bMax As Integer = 0
            For Each oPoint As clsPoint In oList
                If oPoint.PDividend > bMax Then
                    bMax = oPoint.PDividend
                End If
            Next
            Return bMax
        Catch ex As System.Exception
            Throw New ArgumentException("Function GetMaxPercent " & ex.Message)
        End Try
    End Function
End Class
