''' <summary>
''' Holds a rectangle, its colours, font, 3D border style and caption, and paints them onto a
''' supplied Graphics in order: background fill, plain border, 3D border, then centred text; an
''' empty rectangle draws nothing.
''' </summary>
Public Class DrawingItem
    Public Rect As Rectangle
    Public Text As String
    Public ForeColor As Color
    Public BackColor As Color
    Public BorderColor As Color
    Public FontOfText As Font
    Public Style3D As Border3DStyle
    Public Sub Draw(ByVal gDC As Graphics)
        If Rect.IsEmpty = False Then
            Using p As New Pen(BorderColor)
                Using sf As New StringFormat
                    Dim tS As SizeF
                    Using bb As New SolidBrush(BackColor)
                        gDC.FillRectangle(bb, Rect)
                    End Using
                    gDC.DrawRectangle(p, Rect)
                    ControlPaint.DrawBorder3D(gDC, Rect, Style3D)
                    tS = gDC.MeasureString(Text, FontOfText, Rect.Width)
                    Using tb As New SolidBrush(ForeColor)
                        ' The measured text size centres the caption on the rectangle's midpoint:
                        ' a 100×20 rectangle at (0,0) with text measuring 40×10 draws from (30,5).
                        gDC.DrawString(Text, FontOfText, tb, Rect.Left + (Rect.Width / 2) - (tS.Width / 2), Rect.Top + (Rect.Height / 2) - (tS.Height / 2), sf)
                    End Using
                End Using
            End Using
        End If
    End Sub


End Class
