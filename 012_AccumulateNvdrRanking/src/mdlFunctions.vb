''' <summary>
''' Shared helpers that turn raw strings and enum values into display text. Each one falls back to a
''' default instead of failing: "0", the input unchanged, or an empty string.
''' </summary>
Module mdlFunctions

    ''' <summary>
    ''' Returns the input when it is non-empty and numeric, otherwise "0"; for example "12.5" stays
    ''' "12.5", while "abc" or "" becomes "0".
    ''' </summary>
    Public Function ChkVal(ByVal strRet As String) As String
        Dim strValue As String = ""
        strValue = "0"

        Try

            If strRet <> "" Then
                If IsNumeric(strRet) Then
                    strValue = strRet
                End If
            End If

        Catch ex As Exception

        End Try

        Return strValue
    End Function

    Public Function ConvertShowDate(ByVal strDate As String) As String
        Dim strConvertDate As String = ""

        Try

            ' Text that IsDate accepts under the current culture is reformatted as
            ' day/month/two-digit year, and anything else is returned as given.
            If (IsDate(strDate)) Then
                strConvertDate = CDate(strDate).ToString("dd/MM/yy")
            Else
                strConvertDate = strDate
            End If

        Catch ex As Exception

        End Try

        Return strConvertDate
    End Function

    Public Function GetModeTypeName(ByVal oModeType As enumModeType) As String
        Dim strName As String = ""

        Try

            ' Only Previous and Between have names; None or any other value returns an empty
            ' string.
            Select Case oModeType
                Case enumModeType.Previous
                    strName = "Previous"
                Case enumModeType.Between
                    strName = "Between"
            End Select

        Catch ex As Exception

        End Try

        Return strName
    End Function

    Public Function GetRankingModeName(ByVal oTypeMode As enumRankingMode) As String
        Dim strModeName As String = ""
        strModeName = ""

        Try
            ' Only the net buy and net sell modes are named; None or any other value returns an
            ' empty string.
            Select Case oTypeMode
                Case enumRankingMode.ModeNetBuy
                    strModeName = "Net Buy"
                Case enumRankingMode.ModeNetSell
                    strModeName = "Net Sell"
            End Select

        Catch ex As Exception

        End Try

        Return strModeName
    End Function

End Module
