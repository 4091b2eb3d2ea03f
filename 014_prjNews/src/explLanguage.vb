Namespace Global.efin
    Public Class clsEnum
        ''' <summary>
        ''' News language asked for, in the order of Language: all, English, Thai.
        ''' </summary>
        Public Enum explLanguage
            explAll
            explEng
            explTh
        End Enum
    End Class
End Namespace
