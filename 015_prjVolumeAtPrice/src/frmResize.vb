' Paints a one-pixel blue outline around the form and records in formResizing whether a user
' resize is under way. A click or mouse release clears userMoving on currentOwner, and a release
' also hides the form.
Imports System.Windows.Forms
Imports System.Drawing

Public Class frmResize
    Public formResizing As Boolean

    Public Event CancelMoving()
    Private Sub frmResize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        currentOwner.userMoving = False
    End Sub
    Private Sub frmResize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.Hide()
        currentOwner.userMoving = False
    End Sub
    ''' <summary>
    ''' Both the click and the mouse-up handler dereference this, so it must be assigned before the
    ''' form can receive either.
    ''' </summary>
    Public currentOwner As MasterForm
    Private Sub frmResize_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Width - 1 and Height - 1 keep the right and bottom edges inside the drawable area.
        Dim Rect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

        Dim g As Graphics = e.Graphics

        g.DrawRectangle(Pens.Blue, Rect)
    End Sub
    Private Sub frmResize_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        formResizing = True
    End Sub

    Private Sub frmResize_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        formResizing = False
    End Sub
End Class
