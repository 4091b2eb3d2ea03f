''' <summary>
''' Holds the state of one news tab (its tab page, list view, byte index, create flag, ID, news
''' count and caption), each exposed through a get/set property over a private field without
''' validation or side effects.
''' </summary>
Public Class clsNewTab

    Private oTabPage As System.Windows.Forms.TabPage
    Private oIndex As Byte
    Private oCreate As Boolean = False
    Private oID As String

    Private oListView As ListView

    Private intNewsNumber As Integer

    Private strTabText As String = ""

    Public Property TabText As String
        Get
            ' Trimming happens on read, not on write, so the stored caption keeps any surrounding
            ' spaces while callers always see it trimmed; for example, setting " Sports " returns
            ' "Sports".
            Return strTabText.Trim
        End Get
        Set(ByVal strValue As String)
            strTabText = strValue
        End Set
    End Property

    Public Property NewsNumber As Integer
        Get
            Return intNewsNumber
        End Get
        Set(ByVal intValue As Integer)
            intNewsNumber = intValue
        End Set
    End Property

    Public Property TabPage() As System.Windows.Forms.TabPage
        Get
            TabPage = oTabPage
        End Get
        Set(ByVal oPage As System.Windows.Forms.TabPage)
            oTabPage = oPage
        End Set
    End Property

    Public Property ListView() As ListView
        Get
            ListView = oListView
        End Get
        Set(ByVal oValue As ListView)
            oListView = oValue
        End Set
    End Property

    ''' <summary>
    ''' Byte limits the index to 0 through 255, so converting a larger number to pass in raises an
    ''' overflow.
    ''' </summary>
    Public Property Index() As Byte
        Get
            Index = oIndex
        End Get
        Set(ByVal bytIndex As Byte)
            oIndex = bytIndex
        End Set
    End Property

    Public Property Create() As Boolean
        Get
            Create = oCreate
        End Get
        Set(ByVal bCreate As Boolean)
            oCreate = bCreate
        End Set
    End Property

    Public Property ID() As String
        Get
            ID = oID
        End Get
        Set(ByVal strID As String)
            oID = strID
        End Set
    End Property
End Class
