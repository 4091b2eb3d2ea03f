' Date and number-format helpers for the volume-at-price control, with errors reported through the
' main control. Dates are normalised to fixed patterns. When _bIsBuddhistDate is set, the year is
' shifted by 543 for Buddhist-era display or picker values. Most helpers catch their own
' exceptions and pass the method name and exception to DetectErrorMsg. DetectErrorMsg forwards the
' message plus a stack trace only when frmMainAppRef is set. Option Compare Text makes the
' module's string comparisons case-insensitive.
Option Compare Text

Imports System.Globalization
Imports System.Diagnostics.StackTrace
Imports System.Windows.Forms

Module mdlFunctions
    ''' <summary>
    ''' Error sink. While it is Nothing, reported errors are dropped.
    ''' </summary>
    Public frmMainAppRef As wcVolumeAtPrice = Nothing
    Public _DateTimeServer As String = ""
    ''' <summary>
    ''' Switches the date helpers to Buddhist-era handling.
    ''' </summary>
    Public _bIsBuddhistDate As Boolean = False

    ''' <summary>
    ''' Returns strDate as yyyy-MM-dd. Today's date is returned when strDate is empty, unparsable,
    ''' or conversion throws.
    ''' </summary>
    Public Function DateFormatGetWs(ByVal strDate As String) As String
        DateFormatGetWs = Now.ToString("yyyy-MM-dd")

        Try
            If (strDate <> "" AndAlso IsDate(strDate)) Then
                DateFormatGetWs = CDate(strDate).ToString("yyyy-MM-dd")
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try

    End Function

    ''' <summary>
    ''' Formatting with en-US writes a Gregorian year and a literal "/" separator whatever the
    ''' current culture's calendar and separator are.
    ''' </summary>
    Public Function GetDateFromDateTimePicker(ByVal oDateValue As DateTime) As String
        GetDateFromDateTimePicker = ""

        Try
            GetDateFromDateTimePicker = oDateValue.ToString("yyyy/MM/dd")

            If _bIsBuddhistDate = True Then
                Dim en As New CultureInfo("en-US")
                GetDateFromDateTimePicker = Convert.ToDateTime(oDateValue, en).ToString("yyyy/MM/dd", en)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns DateTime.MinValue for empty or unparsable input. In Buddhist mode, the value is
    ''' tried on a throwaway DateTimePicker. A value outside the picker's allowed range throws
    ''' there, and only then are 543 years added.
    ''' </summary>
    Public Function SetDateToDateTimePicker(ByVal strDateValue As String) As DateTime
        SetDateToDateTimePicker = DateTime.MinValue
        Try
            If strDateValue <> "" AndAlso IsDate(strDateValue) Then

                SetDateToDateTimePicker = System.DateTime.Parse(strDateValue)

                If (_bIsBuddhistDate = True) Then
                    Dim bIsSet As Boolean = False

                    Try
                        Dim dtBuddhist As New DateTimePicker
                        dtBuddhist.CustomFormat = "dd/MM/yy"
                        dtBuddhist.Format = DateTimePickerFormat.Custom
                        dtBuddhist.Value = SetDateToDateTimePicker
                        bIsSet = True
                    Catch ex As Exception
                    End Try

                    If bIsSet = False Then
                        SetDateToDateTimePicker = SetDateToDateTimePicker.AddYears(543)
                    End If
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds a numeric format string with as many decimals as strLast has, when it has at least
    ''' two. Example: "12.345" gives "#,##0.000". "12.5", "12" and non-numeric input all give
    ''' "#,##0.00", so every result carries at least two decimals.
    ''' </summary>
    Public Function InitialDecimal(ByVal strLast As String) As String

        Dim bHasDecimal As Boolean
        Dim strTextFormat As String = "#,##0"
        Try
            If strLast <> "" AndAlso IsNumeric(strLast) Then
                If InStr(strLast, ".") > 0 Then
                    Dim strItems() As String = Split(strLast, ".")
                    If strItems.Length >= 2 Then
                        If strItems(1).Length >= 2 Then
                            bHasDecimal = True

                            For intLoop As Integer = 1 To strItems(1).Length
                                If intLoop = 1 Then
                                    strTextFormat = strTextFormat + "."
                                End If
                                strTextFormat = strTextFormat + "0"
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            strTextFormat = "#,##0"
        End Try

        If bHasDecimal = False Then
            strTextFormat = "#,##0.00"
        End If

        Return strTextFormat

    End Function

    ''' <summary>
    ''' Returns the exception's stack trace, with file and line details when symbols are available.
    ''' Returns "" for Nothing.
    ''' </summary>
    Public Function GetErrorLineNumber(ByVal oEx As Exception) As String
        GetErrorLineNumber = ""
        Dim st As System.Diagnostics.StackTrace = Nothing
        Try
            If Not oEx Is Nothing Then
                st = New System.Diagnostics.StackTrace(oEx, True)
                GetErrorLineNumber = st.ToString.Trim
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try
    End Function

    ''' <summary>
    ''' Sends "message, stack trace" to the main control. Any failure while reporting is swallowed,
    ''' so this never throws back into a caller's catch block.
    ''' </summary>
    Public Sub DetectErrorMsg(ByVal strMethodName As String, ByVal oEx As Exception)
        Dim strErrorMessage As String = ""
        Try
            If Not frmMainAppRef Is Nothing Then
                If Not oEx Is Nothing Then
                    strErrorMessage = oEx.Message
                End If
                frmMainAppRef.SendErrorMsgToMainApp(strMethodName, strErrorMessage + ", " + GetErrorLineNumber(oEx))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function CheckBuddhistCalendar() As Boolean
        CheckBuddhistCalendar = False

        Try
            Try
                CheckBuddhistCalendar = _bIsBuddhistDate
            Catch ex As Exception
                CheckBuddhistCalendar = True
            End Try
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try
    End Function

    ''' <summary>
    ''' Formats as dd/MM/yy. In Buddhist mode, Substring(2, 2) keeps the last two digits of the
    ''' four-digit year plus 543. Unparsable input comes back unchanged, so the today default
    ''' survives only when an exception is caught.
    ''' </summary>
    Public Function ConvertShowDate(ByVal strDate As String) As String
        ConvertShowDate = Now.ToString("dd/MM/yy")

        Try
            If CheckBuddhistCalendar() Then
                Dim dteTmp As DateTime
                If DateTime.TryParse(strDate, dteTmp) Then
                    ConvertShowDate = dteTmp.ToString("dd/MM/") & (dteTmp.Year + 543).ToString.Substring(2, 2)
                Else
                    ConvertShowDate = strDate
                End If
            Else
                If IsDate(strDate) Then
                    ConvertShowDate = CDate(strDate).ToString("dd/MM/yy")
                Else
                    ConvertShowDate = strDate
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex)
        End Try
    End Function

End Module
