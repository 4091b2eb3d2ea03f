''' <summary>
''' Holds a URL, a message, a counter that starts at 1 and a not_request flag. The timestamp is
''' read-only and fixed when the object is created.
''' </summary>
Public Class RssFeedProblemItem
    Public url As String = ""
    Public no As Integer = 1
    Public ReadOnly Property timestamp As String
        Get
            Return _timestamp
        End Get
    End Property
    Private _timestamp As String = Now.ToString("yyyy-MM-dd HH:mm:ss", oGlobalCulture)
    Public msg As String = ""
    Public not_request As Boolean = True
End Class
