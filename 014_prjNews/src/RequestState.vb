Imports System.Net

''' <summary>
''' Pairs a web request with its response so both travel as one object; each field is Nothing until
''' a caller sets it.
''' </summary>
Public Class RequestState
    ' This class stores the state of the request.

    ' Object that will hold the request string
    Public request As HttpWebRequest = Nothing
    ' response that holds the value of the input
    Public response As HttpWebResponse = Nothing

    Public Sub New()

    End Sub

End Class
