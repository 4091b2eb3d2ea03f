''' <summary>
''' MasterForm's frame: its lists, timer and close button, the title area and buttons it paints, and
''' the mouse press that starts a move (title area) or a resize (edge bands).
''' </summary>
Partial Class MasterForm

    Public Sub New()
        InitializeComponent()
        DrawingItems = New List(Of DrawingItem)
        ListButton = New List(Of ButtonItem)
        tm = New Timer With {.Interval = 150}
        doButtonClose = True
        userResizable = True
        minWidth = 150
        minHeight = 60
    End Sub

    ''' <summary>Background, border and the title text in the title area.</summary>
    Protected Sub DrawFormLayout(ByVal g As Graphics)
        g.Clear(If(FormColor.IsEmpty, BackColor, FormColor))
        Using p As New Pen(If(BorderColor.IsEmpty, Color.DimGray, BorderColor))
            g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
        End Using
        If titleFont Is Nothing Then titleFont = Font
        rectTitle = New Rectangle(gripSize, 0, Width - gripSize * 2 - (SizeButon + 2) * ListButton.Count, CInt(TitleHeight))
        Using b As New SolidBrush(If(FontColor.IsEmpty, ForeColor, FontColor)), sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            g.DrawString(Text, titleFont, b, rectTitle, sf)
        End Using
    End Sub

    ''' <summary>Lays the buttons out from the right end of the title area and draws them.</summary>
    Protected Sub DrawMasterButton(ByVal g As Graphics)
        For i As Integer = 0 To ListButton.Count - 1
            With ListButton(i)
                .Rect = New Rectangle(Width - gripSize - (i + 1) * (SizeButon + 2), CInt((TitleHeight - SizeButon) / 2), SizeButon, SizeButon)
                If .Style3D = 0 Then .Style3D = Border3DStyle.Bump
                .Draw(g)
            End With
        Next
    End Sub

    ''' <summary>
    ''' A press on a button sinks it (mouse-up clicks it); on an edge band it starts a resize, with
    ''' startPos at the screen corner opposite the dragged edges; in the title area it starts a move,
    ''' with startPos at the pointer. The timer then follows the mouse until mouse-up.
    ''' </summary>
    Private Sub MasterForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If doMousedown = False Or Locked = True Or e.Button <> MouseButtons.Left Then Exit Sub
        For Each b As ButtonItem In ListButton
            If b.Contains(e.X, e.Y) Then
                b.Style3D = Border3DStyle.Sunken
                Invalidate(b.Rect)
                Exit Sub
            End If
        Next
        Dim screen As Rectangle = If(pnlRef Is Nothing, Bounds, pnlRef.RectangleToScreen(Bounds))
        If ContainResizePoint(e.X, e.Y) Then
            Dim fromLeft As Boolean = userResizeDirection = ResizeDirections.Left OrElse userResizeDirection = ResizeDirections.LeftTop OrElse userResizeDirection = ResizeDirections.LeftBottom
            Dim fromTop As Boolean = userResizeDirection = ResizeDirections.Top OrElse userResizeDirection = ResizeDirections.LeftTop OrElse userResizeDirection = ResizeDirections.RightTop
            startPos = New Point(If(fromLeft, screen.Right, screen.Left), If(fromTop, screen.Bottom, screen.Top))
            userResizing = True
        ElseIf e.Y < TitleHeight Then
            startPos = Cursor.Position
            frmResize.currentOwner = Me
            frmResize.Size = Size
            userMoving = True
        Else
            Exit Sub
        End If
        ClipRectangle = RectangleLimit
        tm.Enabled = True
    End Sub

End Class
