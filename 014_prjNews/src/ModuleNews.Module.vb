' Shared state and helpers for the news module: display settings (Buddhist-year dates, the main
' form, premium-news category colours) plus memory trimming, date formatting and error forwarding.
' GetNewsForeColor reads dictPRPremiumNewsCatId, and CheckDisplayDate reads _booBudistDate, so
' both must be filled in before those helpers are called. Failures in CheckDisplayDate and
' GetNewsForeColor go to DetectErrorMsg. DetectErrorMsg uses GetErrorLineNumber for detail and
' hands the message to frmMainApp, doing nothing while that form is unset.
Imports efinTools.Utillities.WebBrowser
Module ModuleNews
    Public doAddSourceToTreeView As Boolean
    Public dictIndustry As New Dictionary(Of String, List(Of String))
    Public strSectorPreFix As String = ""
    Public _booBudistDate As Boolean = False
    Public oGlobalCulture As New System.Globalization.CultureInfo("en-GB")
    Public frmMainApp As wcNews = Nothing
    Public frmOptionsNews As DialogOptions
    Public strWebBrowserHeader As String = Nothing
    
    Public strPRPremiumNewsHeadlineFormat As String = "{0}"
    Public strPRPremiumNewsTabName As String = ""
    Public strFixNotReadNews As String = "ไม่มีสิทธิ์ในการอ่านข่าว"
    Public bSupportPRPremiumNews As Boolean = False
    ''' <summary>
    ''' Maps a premium-news category id to the colour used for it; GetNewsForeColor matches against
    ''' its keys exactly after trimming.
    ''' </summary>
    Public dictPRPremiumNewsCatId As New Dictionary(Of String, System.Drawing.Color)

    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal hProcess As System.IntPtr, _
                    ByVal dwMinimumWorkingSetSize As Integer, _
                    ByVal dwMaximumWorkingSetSize As Integer) As Integer

    Public Sub ReleaseMemory()
        Try
            ' Finalizers are waited on after the first collection, so objects they release can be
            ' reclaimed before the working set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both limits asks Windows to trim the process working set; any
                ' exception here is ignored.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetNewsForeColor(ByVal strCategoryId As String) As clsNewsForeColorItem
        Dim oResult As clsNewsForeColorItem = Nothing
        Dim strCategoryTmp As String() = Nothing
        Try
            ' The input is a semicolon-separated id list, and the first trimmed id found in the
            ' dictionary wins. For "A; B" with only "B" as a key, the result has cat_id "B"; if no
            ' id matches or the input is empty, Nothing is returned.
            If strCategoryId <> "" Then
                strCategoryTmp = Split(strCategoryId, ";")
                For i As Integer = 0 To UBound(strCategoryTmp)
                    If strCategoryTmp(i).Trim <> "" Then
                        If dictPRPremiumNewsCatId.ContainsKey(strCategoryTmp(i).Trim) Then
                            oResult = New clsNewsForeColorItem
                            With oResult
                                .cat_id = strCategoryTmp(i).Trim
                                .color = dictPRPremiumNewsCatId(.cat_id)
                                .result = True
                            End With
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
        Return oResult
    End Function
    Public Function GetErrorLineNumber(ByVal oEx As Exception) As String
        Dim strResult As String = ""
        Dim strStackTrace As Diagnostics.StackTrace = Nothing
        Try

            ' Passing True asks for file and line information where symbols are available; on any
            ' failure the result stays "".
            strStackTrace = New Diagnostics.StackTrace(oEx, True)
            strResult = strStackTrace.ToString.Trim
        Catch ex As Exception

        End Try
        Return strResult
    End Function
    Public Function CheckDisplayDate(ByVal strDateTime As String) As String
        Dim strDateDisplay As String = ""
        Dim dateParse As Date = Nothing
        Try
            ' The raw input is the fallback: if CDate cannot parse it, the catch leaves this
            ' unformatted value to be returned.
            strDateDisplay = strDateTime
            If _booBudistDate = True Then
                ' In Buddhist mode 543 is added to the year before formatting, so "2020-01-15"
                ' gives "15/01/63" instead of "15/01/20".
                strDateDisplay = CDate(strDateTime).AddYears(543).ToString("dd/MM/yy")
            Else
                strDateDisplay = CDate(strDateTime).ToString("dd/MM/yy")
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString & ", strDateTime : " & strDateTime, ex)
        End Try
        Return strDateDisplay
    End Function
    
    Public Sub DetectErrorMsg(ByVal strMethodName As String, Optional ByVal oEx As Exception = Nothing, Optional ByVal strErrorMsg As String = "")
        Try
            ' Nothing is reported until frmMainApp is assigned. When an exception is supplied, its
            ' message plus stack trace replaces any strErrorMsg passed in.
            If frmMainApp Is Nothing = False Then
                If Not oEx Is Nothing Then
                    strErrorMsg = oEx.Message & ", " & GetErrorLineNumber(oEx)
                End If
                frmMainApp.SendErrorMsgToMainApp(strMethodName, strErrorMsg)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Module
