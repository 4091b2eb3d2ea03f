''' <summary>
''' Holds a ranking period's display name and its value as two strings, both starting empty and both
''' returned trimmed; ToString gives only the name, so a list shows the name while the value stays
''' available.
''' </summary>
Public Class clsRankingPeriod

    Private strPeriodName As String
    Private strPeriodValue As String

    Public Sub New()
        strPeriodName = ""
        strPeriodValue = ""
    End Sub

    Public Property PeriodName() As String
        Get
            Return strPeriodName.Trim
        End Get
        Set(ByVal value As String)
            strPeriodName = value
        End Set
    End Property

    Public Property PeriodValue() As String
        Get
            Return strPeriodValue.Trim
        End Get
        Set(ByVal value As String)
            strPeriodValue = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return PeriodName
    End Function
End Class
