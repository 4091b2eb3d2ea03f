' Shared helpers for formatting numbers and time strings, plus an error path that forwards
' failures to the main viewer form. ChkVal and CheckFormatTime catch their own exceptions and pass
' them to DetectErrorMsg. DetectErrorMsg builds a message from the exception text and, through
' GetErrorLineNumber, its stack trace, then hands it to frmMainAppRef.SendErrorMsgToMainApp.
' frmMainAppRef must be assigned first; while it is Nothing, errors are dropped.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Diagnostics

Module mdlFunctions
    ''This module is for storing common codes of various screen definitions
#Region "Public Declaration: Module Variable"
    Public frmMainAppRef As wcSpreadPriceAnalysis = Nothing 'Stores reference to Main Viewer Form for Error Handling
#End Region
#Region "Public Function: For General Use"
    Public Function ChkVal(ByVal Value As String) As String
        Try
            ' Empty or non-numeric input becomes "0.00". Otherwise "1234.5" becomes "1,234.50",
            ' with separators following the current culture.
            If Value = "" OrElse Not IsNumeric(Value) Then
                Value = "0.00"
            Else
                Value = Format(CDbl(Value), "#,##0.00")
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
        Return Value
    End Function

    Public Function CheckFormatTime(ByVal txt As String) As String
        ' A parseable time is first normalised to 24-hour form, so "2:05:09 PM" becomes
        ' "14:05:09".
        If txt <> "" Then
            If (IsDate(txt)) Then
                txt = CDate(txt).ToString("HH:mm:ss")
            End If
        End If
        Dim strTime As String = txt
        Try
            ' InStr is 1-based, so a marker at the very start of txt is left in place.
            If (InStr(txt, "AM") > 1) Then
                strTime = Trim(txt.Replace("AM", ""))
            End If

            If (InStr(txt, "PM") > 1) Then
                strTime = Trim(txt.Replace("PM", ""))
            End If

            ' Any hour other than "00" is forced to "00", so "14:05:09" becomes "00:05:09". Input
            ' with fewer than three colon parts throws, and the error is reported while the partly
            ' processed strTime is returned.
            Dim arrTime = Split(strTime, ":")
            Dim getHour = arrTime(0)
            If (getHour <> "00") Then
                strTime = Trim("00" & ":" & arrTime(1) & ":" & arrTime(2))
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
        Return strTime
    End Function
#End Region
#Region "Public Sub: Start: Error Handling"
    'To send error msg to the Main Viewer Form
    Public Sub DetectErrorMsg(ByVal strMethodName As String, Optional oEx As Exception = Nothing, Optional strErrorMsg As String = "")
        Try
            If Not frmMainAppRef Is Nothing Then
                ' A supplied exception's message and stack trace replace any strErrorMsg passed
                ' in. The empty catch below keeps reporting from throwing back to callers.
                If Not oEx Is Nothing Then
                    strErrorMsg = oEx.Message & ", " & GetErrorLineNumber(oEx)
                End If
                Call frmMainAppRef.SendErrorMsgToMainApp(strMethodName, strErrorMsg)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''Return the stack trace of the exception, including error lines
    Private Function GetErrorLineNumber(ByVal oEx As Exception) As String
        Dim strStackTrace As String = ""
        Dim stackTrace As StackTrace = Nothing
        Try
            ''Get the stack trace information of exception object
            stackTrace = New StackTrace(oEx, True)
            ''Return error line information
            strStackTrace = stackTrace.ToString().Trim()
        Catch ex As Exception

        End Try
        ' Empty if building the trace failed.
        Return strStackTrace
    End Function
#End Region

End Module
