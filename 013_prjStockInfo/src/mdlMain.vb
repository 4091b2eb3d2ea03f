''' <summary>
''' The panel that reports errors to the main application, and the error report itself.
''' </summary>
Module mdlMain

    Public frmMainAppRef As wcStockInfo = Nothing

    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Sub DetectErrorMsg(ByVal strMethodName As String, ByVal ex As Exception, ByVal strExtraMsg As String)
        If frmMainAppRef IsNot Nothing Then
            frmMainAppRef.SendErrorMsgToMainApp(strMethodName, ex.Message & strExtraMsg)
        End If
    End Sub

End Module
