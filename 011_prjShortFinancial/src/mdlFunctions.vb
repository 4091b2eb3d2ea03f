''' <summary>
''' Shared state and helpers of the statement control and its forms: the control that receives the
''' error reports, the era flag, the value checks used when a reply is parsed and painted, and the
''' decoding of the account-detail parts.
''' </summary>
Module mdlFunctions
    Public frmMainApp As wcShortFinancial = Nothing
    Public bIsBuddhistDate As Boolean = False

    ''' <summary>
    ''' Empty or non-numeric input gives "0". Any other input is returned unchanged.
    ''' </summary>
    Public Function ChkVal(ByVal Value As String) As String
        If Value = "" OrElse Not IsNumeric(Value) Then
            Return "0"
        End If
        Return Value
    End Function

    ''' <summary>
    ''' The text a grid cell shows: a number with two decimals and thousands separators, "N/A" for
    ''' anything that is not a number (Nothing, "", "N/A", "$").
    ''' </summary>
    Public Function ChkMarkVal(ByVal Value As String) As String
        If IsNumeric(Value) Then
            Return Format(CDbl(Value), "#,##0.00")
        End If
        Return "N/A"
    End Function

    ''' <summary>
    ''' True for an infinite value, given as a Double or as text ("Infinity", "∞", with or without a
    ''' minus sign).
    ''' </summary>
    Public Function CheckValueIsInfinity(ByVal Value As Object) As Boolean
        Dim dblValue As Double
        Dim strValue As String = CStr(Value).Trim
        If strValue.TrimStart("-"c) = "∞" Then Return True
        Return Double.TryParse(strValue, dblValue) AndAlso Double.IsInfinity(dblValue)
    End Function

    ''' <summary>
    ''' Reads back one part of the account-detail reply, which the service sends encoded so that its
    ''' separators cannot clash with the reply's own.
    ''' </summary>
    Public Function Decode(ByVal Value As String) As String
        Return New TorneRel.Libraries.EncryptCharacter.EncryptCharacter().Decode(Value)
    End Function

    ''' <summary>
    ''' Every error is swallowed, so reporting never throws. Nothing is sent until frmMainApp is
    ''' set. The text sent is "message, trace", followed by the extra text when there is one.
    ''' </summary>
    Public Sub DetectErrorMsg(ByVal strMethodName As String, ByVal oEx As Exception, ByVal strExtra As String)
        Try
            If Not frmMainApp Is Nothing AndAlso Not oEx Is Nothing Then
                frmMainApp.SendErrorMsgToMainApp(strMethodName, oEx.Message & ", " & New System.Diagnostics.StackTrace(oEx, True).ToString.Trim & If(strExtra <> "", ", " & strExtra, ""))
            End If
        Catch ex As Exception
        End Try
    End Sub
End Module

''' <summary>
''' What a YoY figure is compared with when it is coloured: change is no growth (0).
''' </summary>
Public Enum GrowthColor
    change = 0
End Enum
