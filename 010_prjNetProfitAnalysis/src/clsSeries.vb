''' <summary>
''' One bar of the net-profit chart: a year's value in one quarter, or (as clsGroup) a whole year.
''' clsAxis sets Left, Top, Width, Height and Color before the bar draws itself.
''' </summary>
Public Class clsSeries
    Public Property Name As String = ""
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Color As Color
    Public Property FiscalYearEnd As String = ""
    Public Property ValueCons As Double
    Public Property ValueComp As Double

    ''' <summary>The consolidated or the company value.</summary>
    Default Public ReadOnly Property Item(ByVal Type As DisplayValue) As Double
        Get
            If Type = DisplayValue.Comp Then Return ValueComp
            Return ValueCons
        End Get
    End Property

    ''' <summary>
    ''' Fills the bar's rectangle: flat with a darker edge in 2D; in 3D shaded across its width like
    ''' a rounded column, so the bar keeps the rectangle that clicks are tested against.
    ''' A bar under one pixel high or wide draws nothing.
    ''' </summary>
    Public Sub DrawSeries(ByVal g As Graphics, ByVal bMode3D As Boolean)
        If Width < 1 OrElse Height < 1 Then Return
        Dim rct As New RectangleF(Left, Top, Width, Height)
        If bMode3D Then
            Using br As New Drawing2D.LinearGradientBrush(New RectangleF(Left - 1, Top, Width + 2, Height), Color, Color, Drawing2D.LinearGradientMode.Horizontal)
                Dim blend As New Drawing2D.ColorBlend(3)
                blend.Colors = New Color() {ControlPaint.Dark(Color), ControlPaint.LightLight(Color), ControlPaint.Dark(Color)}
                blend.Positions = New Single() {0.0F, 0.35F, 1.0F}
                br.InterpolationColors = blend
                g.FillRectangle(br, rct)
            End Using
        Else
            Using br As New SolidBrush(Color), pen As New Pen(ControlPaint.Dark(Color))
                g.FillRectangle(br, rct)
                g.DrawRectangle(pen, Left, Top, Width - 1, Height - 1)
            End Using
        End If
    End Sub
End Class
