''' <summary>
''' Mono's DateTimePicker raises no CloseUp: when its calendar closes it gives the focus back to the picker. There the
''' picked date is taken as CloseUp takes it under .NET.
''' </summary>
Partial Class wcVolumeAtPrice

    Private Sub dtpStartDate_GotFocus(sender As Object, e As EventArgs) Handles dtpStartDate.GotFocus
        If Type.GetType("Mono.Runtime") IsNot Nothing Then dtpStartDate_CloseUp(sender, e)
    End Sub

    Private Sub dtpEndDate_GotFocus(sender As Object, e As EventArgs) Handles dtpEndDate.GotFocus
        If Type.GetType("Mono.Runtime") IsNot Nothing Then dtpEndDate_CloseUp(sender, e)
    End Sub

End Class
