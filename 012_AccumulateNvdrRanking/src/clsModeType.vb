''' <summary>
''' Pairs an enumModeType value with a display name, both starting as None and an empty string;
''' ToString returns the name, so a list control showing the object shows that name.
''' </summary>
Public Class clsModeType

    Private oModeType As enumModeType
    Private strModeTypeName As String

    Public Sub New()
        oModeType = enumModeType.None
        strModeTypeName = ""
    End Sub

    Public Property ModeType() As enumModeType
        Get
            Return oModeType
        End Get
        Set(ByVal value As enumModeType)
            oModeType = value
        End Set
    End Property

    Public Property ModeTypeName() As String
        Get
            Return strModeTypeName
        End Get
        Set(ByVal value As String)
            strModeTypeName = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return ModeTypeName
    End Function
End Class
