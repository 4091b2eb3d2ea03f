''' <summary>
''' Pairs an enumRankingMode value with a display name, starting as None and an empty string; the
''' name is returned trimmed, and ToString uses that trimmed name so lists display it.
''' </summary>
Public Class clsRankingMode
    Private oRankingMode As enumRankingMode
    Private strRankingModeName As String

    Public Sub New()
        oRankingMode = enumRankingMode.None
        strRankingModeName = ""
    End Sub

    Public Property RankingMode() As enumRankingMode
        Get
            Return oRankingMode
        End Get
        Set(ByVal value As enumRankingMode)
            oRankingMode = value
        End Set
    End Property

    Public Property RankingModeName() As String
        Get
            ' Trimming happens on read, so the stored field keeps whatever padding the setter was
            ' given.
            Return strRankingModeName.Trim
        End Get
        Set(ByVal value As String)
            strRankingModeName = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return RankingModeName
    End Function
End Class
