''' <summary>
''' Creates a wcShortFinancial control on load and adds it to this form's controls.
''' </summary>
Public Class frmFinanState

    Private Sub frmFinanState_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim wc As New wcShortFinancial
        Me.Controls.Add(wc)
    End Sub
End Class
