''' <summary>
''' Base form that handles resizing by edge grips, dragging, a close button and a client panel, with
''' a timer doing the actual move and resize work. On mouse move, ContainResizePoint works out which
''' grip band the pointer is in, then sets the resize direction and the cursor. Each tm tick reads
''' the screen cursor. While moving, it places frmResize where the form would land. While resizing,
''' it sets the form's Bounds straight from the cursor and the locked direction, clamped to
''' minWidth/minHeight. Mouse up ends the gesture, fires any ButtonItem under the pointer, or
''' applies frmResize's size and position to the form. When pnlRef is set, form coordinates are
''' treated as pnlRef client coordinates and converted to and from screen coordinates.
''' </summary>
Public Class MasterForm
    Inherits System.Windows.Forms.Form

    Protected DrawingItems As List(Of DrawingItem)
    ''' <summary>
    ''' Buttons hit-tested on mouse up. The list must exist before Load runs CreateButtonClose and
    ''' before any mouse up.
    ''' </summary>
    Protected ListButton As List(Of ButtonItem)
    ''' <summary>
    ''' Width in pixels of the edge band that counts as a resize handle. It is also the inset of
    ''' pnlClient from the left, right and bottom edges.
    ''' </summary>
    Const gripSize As Integer = 4
    ''' <summary>
    ''' Floor applied to the width and height computed during a resize. The left and top edges are
    ''' pinned when they would push the size below it.
    ''' </summary>
    Protected Friend minWidth As Single
    Protected Friend minHeight As Single


    ''' <summary>
    ''' Edge or corner being dragged. None means the pointer is outside every grip band.
    ''' </summary>
    Private Enum ResizeDirections As Integer
        None
        LeftTop
        Top
        RightTop
        Right
        RightBottom
        Bottom
        LeftBottom
        Left
    End Enum

    ''' <summary>
    ''' Height of the top band. pnlClient starts this far down.
    ''' </summary>
    Const TitleHeight As Single = 17
    Private _FormColor As Color
    Private _FontColor As Drawing.Color
    Private _BorderColor As Drawing.Color
    ''' <summary>
    ''' Gates grip hit-testing in MouseMove and the resize branch of tm_Tick.
    ''' </summary>
    Protected Friend userResizable As Boolean

    Public Shadows Property FormColor() As Color
        Get
            Return _FormColor
        End Get
        Set(ByVal value As Color)
            _FormColor = value
        End Set
    End Property

    Public Shadows Property FontColor() As Color
        Get
            Return _FontColor
        End Get
        Set(ByVal value As Color)
            _FontColor = value
        End Set
    End Property
    Public Shadows Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

    Public RectangleLimit As Rectangle
    ''' <summary>
    ''' Read only by CreateButtonClose, which runs on the first Load, so it must be set before then.
    ''' </summary>
    Public doButtonClose As Boolean
    ''' <summary>
    ''' When not empty, MouseMove confines the cursor to it. MouseUp resets it to empty and releases
    ''' the clip.
    ''' </summary>
    Private ClipRectangle As Rectangle
    Private userResizing As Boolean
    ''' <summary>
    ''' Set only while no resize is in progress, so the direction stays fixed for the whole drag.
    ''' </summary>
    Dim userResizeDirection As ResizeDirections
    ''' <summary>
    ''' False until the window handle exists. The mouse handlers exit early while it is false.
    ''' </summary>
    Private doMousedown As Boolean
    ''' <summary>
    ''' When true, mouse move, double-click and the button and gesture parts of mouse up are
    ''' skipped.
    ''' </summary>
    Public Locked As Boolean
    Public doMaximunSize As Boolean
    ''' <summary>
    ''' Opt-in flag that lets a double-click cancel a move or resize.
    ''' </summary>
    Protected doMouseDoubleClick As Boolean
    Private titleFont As Font
    Private rectTitle As Rectangle
    Protected Friend pnlClient As Panel
    ''' <summary>
    ''' When set, the form's Location and Bounds are handled as coordinates inside this panel and
    ''' converted with RectangleToScreen/RectangleToClient.
    ''' </summary>
    Protected Friend pnlRef As Panel
    ''' <summary>
    ''' Scratch rectangle used to convert the cursor's screen point into pnlRef client coordinates.
    ''' </summary>
    Private PointMouseRect As Rectangle
    Protected Friend startLeft As Single
    Protected Friend startTop As Single


    '************************************ Timer *******************************
    Public userMoving As Boolean
    Private currentMousePos As Point
    ''' <summary>
    ''' Screen-space reference point. The move offset and the resize width/height are measured from
    ''' it.
    ''' </summary>
    Private startPos As Point
    ''' <summary>
    ''' Polls the cursor at 150 ms when idle, dropping to 1 ms once a move is being tracked.
    ''' </summary>
    Private WithEvents tm As Timer
    ''' <summary>
    ''' The first tick binds frmResize to this form and hides it, once.
    ''' </summary>
    Private frmInitialized As Boolean
    Private lastSize As Size
    Private lastPoint As Point

    ''' <summary>
    ''' Classifies a point in form coordinates into one of eight grip bands and sets
    ''' userResizeDirection and the cursor to match. It returns True on a grip. Off the grips, it
    ''' returns False after resetting to None and the default cursor. When not resizable, it returns
    ''' False without touching either. Example: Width 200, Height 150, point (198, 100): x &gt; 196
    ''' and 4 &lt; y &lt; 146, so the result is Right with SizeWE. Comparisons are strict, so a
    ''' coordinate exactly equal to gripSize or Width - gripSize matches no band.
    ''' </summary>
    Private Function ContainResizePoint(ByVal x As Single, ByVal y As Single) As Boolean
        ContainResizePoint = True
        If userResizable Then
            If x < gripSize And y < gripSize Then
                userResizeDirection = ResizeDirections.LeftTop
                Me.Cursor = Cursors.SizeNWSE

            ElseIf x > gripSize And x < Me.Width - gripSize And y < gripSize Then
                userResizeDirection = ResizeDirections.Top
                Me.Cursor = Cursors.SizeNS

            ElseIf x > Me.Width - gripSize And y < gripSize Then
                userResizeDirection = ResizeDirections.RightTop
                Me.Cursor = Cursors.SizeNESW

            ElseIf x > Me.Width - gripSize And y > gripSize And y < Me.Height - gripSize Then
                userResizeDirection = ResizeDirections.Right
                Me.Cursor = Cursors.SizeWE

            ElseIf x > Me.Width - gripSize And y > Me.Height - gripSize Then
                userResizeDirection = ResizeDirections.RightBottom
                Me.Cursor = Cursors.SizeNWSE

            ElseIf x > gripSize And x < Me.Width - gripSize And y > Me.Height - gripSize Then
                userResizeDirection = ResizeDirections.Bottom
                Me.Cursor = Cursors.SizeNS

            ElseIf x < gripSize And y > Me.Height - gripSize Then
                userResizeDirection = ResizeDirections.LeftBottom
                Me.Cursor = Cursors.SizeNESW

            ElseIf x < gripSize And y > gripSize And y < Me.Height - gripSize Then
                userResizeDirection = ResizeDirections.Left
                Me.Cursor = Cursors.SizeWE

            Else
                userResizeDirection = ResizeDirections.None
                Me.Cursor = Cursors.Default
                Return False
            End If
        Else
            Return False
        End If
    End Function
    Private Sub MasterForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub
    ''' <summary>
    ''' Handle creation is what enables the mouse handlers.
    ''' </summary>
    Private Sub MasterForm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated
        doMousedown = True
    End Sub


    ''' <summary>
    ''' Adds an "X" ButtonItem wired to ClickClose. Load calls it only once because of bLoad, but
    ''' each direct call adds another button.
    ''' </summary>
    Public Sub CreateButtonClose()
        If doButtonClose Then
            Dim btItem As New ButtonItem()
            With btItem
                .Text = "X"
                .BackColor = Color.Black
                .BorderColor = Color.DimGray
                .FontOfText = New Font("Arial", 6)
                .ForeColor = Color.White
            End With

            ListButton.Add(btItem)
            AddHandler btItem.Click, AddressOf ClickClose
        End If
    End Sub
    Private Sub ClickClose(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Cancels a move or resize in progress: clears both flags, stops the timer, restores its idle
    ''' interval and hides frmResize.
    ''' </summary>
    Protected Overridable Sub MasterForm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        If doMousedown = False Or Locked = True Then Exit Sub
        If doMouseDoubleClick Then
            userMoving = False
            userResizing = False
            tm.Enabled = False
            tm.Interval = 150
            frmResize.Hide()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MasterForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        If Me.Cursor <> Cursors.Default Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MasterForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        ' Hit-testing happens only while not resizing, so dragging past another edge does not
        ' change the locked direction.
        If doMousedown = False Or Locked = True Then Exit Sub
        If userResizable Then
            If userResizing = False Then
                ContainResizePoint(e.X, e.Y)
            End If

        End If

        ' The move cursor replaces whatever resize cursor the hit-test just set.
        If userMoving Then
            Me.Cursor = Cursors.NoMove2D
        End If


        ' The clip is re-applied on every move while a clip rectangle is active.
        If ClipRectangle.IsEmpty = False Then
            Cursor.Clip = ClipRectangle
        End If

    End Sub

    Private Sub MasterForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim i, j As Integer
        ' Cleanup runs before the Locked check, so the cursor clip is released and frmResize
        ' hidden even when the form is locked.
        doShowContextMenu = False
        frmResize.Hide()
        ClipRectangle = New Rectangle
        Cursor.Clip = New Rectangle
        tm.Interval = 150
        If doMousedown = False Or Locked = True Then Exit Sub
        ' Every button is reset to Bump and repainted before the hit test. Only the first button
        ' containing the point is clicked, and the method returns before the gesture-ending code
        ' below.
        For i = 0 To ListButton.Count - 1
            ListButton(i).Style3D = Border3DStyle.Bump
            Invalidate(ListButton(i).Rect)
        Next

        For j = 0 To ListButton.Count - 1
            If ListButton(j).Contains(e.X, e.Y) Then
                ListButton(j).doClick()
                Exit Sub
            End If
        Next

        ' The move ends by taking frmResize's size and position. With pnlRef set, frmResize's
        ' screen bounds are converted into pnlRef client coordinates first.
        If userMoving Then
            Cursor = Cursors.Default
            Me.Size = frmResize.Size
            If pnlRef Is Nothing Then
                Me.Location = New Point(frmResize.Left, frmResize.Top)
            Else
                Me.Location = New Point(pnlRef.RectangleToClient(frmResize.Bounds).Left, pnlRef.RectangleToClient(frmResize.Bounds).Top)
            End If

            userResizing = False
            userMoving = False
            tm.Enabled = False
        ElseIf userResizing Then
            Cursor = Cursors.Default
            userResizing = False
            userMoving = False
            tm.Enabled = False
        End If

    End Sub

    Private Sub MasterForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawFormLayout(e.Graphics)
        DrawMasterButton(e.Graphics)
    End Sub

    ''' <summary>
    ''' The locals startLeft/startTop hide the fields of the same name, so each tick recomputes
    ''' them.
    ''' </summary>
    Private Sub tm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm.Tick
        currentMousePos = Cursor.Position
        Dim startLeft, startTop As Single
        If Not frmInitialized Then
            With frmResize
                .currentOwner = Me
                .Hide()
            End With
            frmInitialized = True
        End If

        ' The new position is the form's screen top-left plus the cursor's displacement from
        ' startPos. Example: form at (100,50), startPos (120,60), cursor (150,90) gives lastPoint
        ' (130,80). With pnlRef, Me.Bounds is in panel coordinates, so it is converted to screen
        ' first.
        If userMoving Then
            If pnlRef Is Nothing Then
                startLeft = Me.Left
                startTop = Me.Top
            Else

                startLeft = pnlRef.RectangleToScreen(Me.Bounds).Left
                startTop = pnlRef.RectangleToScreen(Me.Bounds).Top
            End If

            lastPoint.X = startLeft + currentMousePos.X - startPos.X
            lastPoint.Y = startTop + currentMousePos.Y - startPos.Y
            frmResize.Location = lastPoint
            frmResize.currentOwner = Me
            frmResize.Show()
            tm.Interval = 1
        ElseIf userResizing And userResizable Then
            Dim currentMGvLeft, currentMGvTop As Single
            If pnlRef Is Nothing Then
                startLeft = currentMousePos.X
                startTop = currentMousePos.Y
                currentMGvLeft = currentMousePos.X
                currentMGvTop = currentMousePos.Y
            Else
                PointMouseRect.X = currentMousePos.X
                PointMouseRect.Y = currentMousePos.Y
                PointMouseRect.Width = Me.Width
                PointMouseRect.Height = Me.Height
                currentMGvLeft = pnlRef.RectangleToClient(PointMouseRect).X
                currentMGvTop = pnlRef.RectangleToClient(PointMouseRect).Y
            End If
            Select Case userResizeDirection
                ' Width and height grow as the cursor moves left of and above startPos. Below the
                ' minimum, the left or top edge is pinned so the opposite edge stays put. Example:
                ' Left 100, Width 300, minWidth 120 gives X = 280.
                Case ResizeDirections.LeftTop
                    lastSize.Width = startPos.X - currentMousePos.X
                    lastSize.Height = startPos.Y - currentMousePos.Y
                    If lastSize.Width < minWidth Then
                        lastPoint.X = Me.Left + Me.Width - minWidth
                        lastSize.Width = minWidth
                    Else
                        lastPoint.X = currentMGvLeft
                    End If
                    If lastSize.Height < minHeight Then
                        lastPoint.Y = Me.Top + Me.Height - minHeight
                        lastSize.Height = minHeight
                    Else
                        lastPoint.Y = currentMGvTop
                    End If
                Case ResizeDirections.Top
                    lastSize.Width = Me.Width
                    lastSize.Height = startPos.Y - currentMousePos.Y
                    lastPoint.X = Me.Left
                    If lastSize.Height < minHeight Then
                        lastPoint.Y = Me.Top + Me.Height - minHeight
                        lastSize.Height = minHeight
                    Else
                        lastPoint.Y = currentMGvTop
                    End If
                Case ResizeDirections.RightTop
                    ' Only the top edge moves with the cursor here. The left edge stays at Me.Left
                    ' while the width follows the cursor's distance right of startPos.
                    lastSize.Width = currentMousePos.X - startPos.X
                    lastSize.Height = startPos.Y - currentMousePos.Y
                    If lastSize.Width < minWidth Then
                        lastSize.Width = minWidth
                    End If
                    lastPoint.X = Me.Left
                    If lastSize.Height < minHeight Then
                        lastPoint.Y = Me.Top + Me.Height - minHeight
                        lastSize.Height = minHeight
                    Else
                        lastPoint.Y = currentMGvTop
                    End If
                Case ResizeDirections.Right
                    lastSize.Width = currentMousePos.X - startPos.X
                    lastSize.Height = Me.Height
                    If lastSize.Width < minWidth Then
                        lastSize.Width = minWidth
                    End If
                    lastPoint.X = Me.Left
                    lastPoint.Y = Me.Top
                Case ResizeDirections.RightBottom
                    ' The top-left corner stays fixed and only the size follows the cursor,
                    ' floored at the minimums.
                    lastSize.Width = currentMousePos.X - startPos.X
                    lastSize.Height = currentMousePos.Y - startPos.Y
                    If lastSize.Width < minWidth Then
                        lastSize.Width = minWidth
                    End If
                    If lastSize.Height < minHeight Then
                        lastSize.Height = minHeight
                    End If
                    lastPoint.X = Me.Left
                    lastPoint.Y = Me.Top

                Case ResizeDirections.Bottom
                    lastSize.Width = Me.Width
                    lastSize.Height = currentMousePos.Y - startPos.Y
                    lastPoint.X = Me.Left
                    If lastSize.Height < minHeight Then
                        lastSize.Height = minHeight
                    End If
                    lastPoint.Y = Me.Top
                Case ResizeDirections.LeftBottom
                    ' The left edge follows the cursor, pinned as in LeftTop when the width hits
                    ' minWidth. The top stays fixed.
                    lastSize.Width = startPos.X - currentMousePos.X
                    lastSize.Height = currentMousePos.Y - startPos.Y
                    If lastSize.Width < minWidth Then
                        lastSize.Width = minWidth
                        lastPoint.X = Me.Left + Me.Width - minWidth
                    Else
                        lastPoint.X = currentMGvLeft
                    End If
                    If lastSize.Height < minHeight Then
                        lastSize.Height = minHeight
                    End If
                    lastPoint.Y = Me.Top
                Case ResizeDirections.Left
                    lastSize.Width = startPos.X - currentMousePos.X
                    lastSize.Height = Me.Height
                    If lastSize.Width < minWidth Then
                        lastSize.Width = minWidth
                        lastPoint.X = Me.Left + Me.Width - minWidth
                    Else
                        lastPoint.X = currentMGvLeft
                    End If
                    lastPoint.Y = Me.Top
            End Select
            ' Size.IsEmpty is true only when both dimensions are zero. In that case the bounds are
            ' left unchanged.
            If Not lastSize.IsEmpty Then
                Me.Bounds = New Rectangle(lastPoint, lastSize)
            End If
        End If
    End Sub

    Private Sub MasterForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizepnlClient()
    End Sub


    ''' <summary>
    ''' Lays pnlClient inside the grip border and under the title band. Example: a 300×200 form
    ''' gives bounds (4, 17, 292, 179).
    ''' </summary>
    Private Sub ResizepnlClient()
        If pnlClient IsNot Nothing Then
            With pnlClient
                .Bounds = New Rectangle(New Point(gripSize, TitleHeight), New Size(Me.Width - gripSize * 2, Me.Height - gripSize - TitleHeight))
            End With
        End If
    End Sub
    ''' <summary>
    ''' Makes the Load body run only once.
    ''' </summary>
    Dim bLoad As Boolean

    Protected Overridable Sub MasterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not bLoad Then
            ResizepnlClient()
            CreateButtonClose()
            bLoad = True
        End If
    End Sub

    ''' <summary>
    ''' Cleared at the start of every mouse up.
    ''' </summary>
    Protected doShowContextMenu As Boolean

    Private Const SizeButon As Integer = 14
End Class
