' Provides shared helpers for the dividend chart: the scale top and pixel mapping used by
' clsPointList.Draw, date and number normalising, and error reporting that forwards to the
' wcDividendAnalysis held in frmMainApp. The module-level fields are shared by every caller.
Imports System.Globalization
Imports System.Reflection
Imports System.Diagnostics

Module mdlFunctions
    Public frmMainApp As wcDividendAnalysis = Nothing
    Public bDisplayNewCalculate As Boolean = False
    Public bIsBuddhistDate As Boolean = False


    ''' <summary>
    ''' Adds 1 (undone from 100 up), then returns the next multiple of 5 strictly above the result:
    ''' 1 gives 5, 4 gives 10, 99 gives 100, and 0 or less gives 1.
    ''' </summary>
    Public Function CalCulateMaxScale(Optional ByVal sngVal As Integer = 0) As Double
        Try
            If Not IsNumeric(sngVal) Then
                sngVal = 0
            End If

            sngVal = CDbl(CDbl(sngVal).ToString("#,##0")) + 1
            If sngVal >= 100 Then
                sngVal = sngVal - 1
            End If
            If sngVal > 1 Then
                For i As Integer = 1 To 10
                    If (sngVal + i) Mod 5 = 0 Then
                        Dim dblVal As Double = sngVal + i
                        CalCulateMaxScale = dblVal
                        Exit For
                    End If
                Next
            Else
                CalCulateMaxScale = 1
            End If
        Catch ex As System.Exception
            Throw New ArgumentException("Function CalCulateMaxScale " & ex.Message)
        End Try
    End Function

    Public Function NormalizeFormatDate(ByVal strDate As String) As String
        NormalizeFormatDate = ""
        If IsDate(strDate) = True Then
            NormalizeFormatDate = CDate(strDate).ToString("dd/MM/yy")
        End If
    End Function

    ''' <summary>
    ''' Expects year-month-day text joined by "-"; the parts build a Gregorian date that is then
    ''' written with Culture, whose own calendar decides the year shown.
    ''' </summary>
    Public Function NormalizeFormatDate(ByVal strDate As String, ByVal Culture As CultureInfo) As String
        NormalizeFormatDate = ""
        If IsDate(strDate) Then
            Dim strDates() As String
            Dim myDate As DateTime
            strDates = strDate.Split(CChar("-"))
            myDate = New DateTime(CInt(strDates(0)), CInt(strDates(1)), CInt(strDates(2)), New CultureInfo("en-US").Calendar)
            NormalizeFormatDate = myDate.ToString("dd/MM/yy", Culture)
        End If
    End Function

    ''' <summary>
    ''' Empty or non-numeric text becomes "0"; anything else is returned unchanged.
    ''' </summary>
    Public Function ChkVal(ByVal Value As String) As String
        ChkVal = ""
        If Value = "" OrElse Not IsNumeric(Value) = True Then
            ChkVal = 0
        Else
            ChkVal = Value
        End If
    End Function

    ''' <summary>
    ''' Returns the offset from the plot's top: gHeight minus the value's share of it, so 2.5 on a
    ''' scale of 10 in a 200-pixel plot gives 150.
    ''' </summary>
    Public Function Cal_y_Point(ByVal Percent As Single, ByVal MaxScale As Single, ByVal gHeight As Single) As Double
        Try
            Dim sngRatio As Single = (Percent) * (gHeight) / MaxScale
            Dim sngTempY As Single = gHeight - sngRatio
            Return sngTempY
        Catch ex As System.Exception
            Throw New ArgumentException("Function Cal_y_Point" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns X repeated once per character of strX, e.g. ("10", "0") gives "00".
    ''' </summary>
    Public Function PackString(ByVal strX As String, ByVal X As String) As String
        Try
            Dim strTemp As String = ""
            For i As Integer = 1 To Len(strX)
                strTemp = strTemp & X
            Next
            PackString = strTemp
        Catch ex As System.Exception
            Throw New ArgumentException("Function PackString " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the method name, message and stack trace to the main app when frmMainApp is set; any
    ''' failure here is swallowed.
    ''' </summary>
    Public Sub DetectErrorMsg(ByVal strMethodName As String, ByVal oEx As Exception)
        Dim strErrormsg As String = ""
        Try
            If Not oEx Is Nothing Then
                strErrormsg = oEx.Message
            End If
            If Not frmMainApp Is Nothing Then
                frmMainApp.SendErrorMsgToMainApp(strMethodName, strErrormsg & ", " & GetErrorLineNumber(oEx))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' File and line details appear in the trace only where debug symbols are available; Nothing or
    ''' a failure gives "".
    ''' </summary>
    Public Function GetErrorLineNumber(ByVal oEx As Exception) As String
        GetErrorLineNumber = ""
        Dim trace As StackTrace = Nothing
        Try
            If Not oEx Is Nothing Then
                trace = New StackTrace(oEx, True)
                GetErrorLineNumber = trace.ToString.Trim
            End If
        Catch ex As System.Exception
        End Try
    End Function
End Module
