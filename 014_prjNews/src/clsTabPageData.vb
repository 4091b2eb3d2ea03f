''' <summary>
''' Holds the view state of one news tab: its name, multimedia type, page position, search and
''' keyword text, date display text and the date filter (mode, start and end dates, previous count
''' and unit). Each property only reads or writes its backing field. Nothing is validated and
''' nothing else changes, so callers must keep the values consistent with each other.
''' </summary>
Public Class clsTabPageData
    ''' <summary>
    ''' DateTime and TextDateTime have no initial value and return Nothing until set, unlike the
    ''' search and keyword fields, which start empty.
    ''' </summary>
    Private oDateTime As String
    Private oTextDateTime As String
    Private oTextSearch As String = ""
    Private oTextKeyword As String = ""
    ''' <summary>
    ''' There is no range check here: TotalPage and CurPageIdx accept any integer, including
    ''' negatives.
    ''' </summary>
    Private oTotalPage As Integer
    Private intCurPageIdx As Integer
    Dim oWhereDate As wcNews.TypeDate '0 between 1 Previous 2 Today
    ''' <summary>
    ''' The count and unit for the previous-period filter are stored as strings, not numbers, and
    ''' both are Nothing until set.
    ''' </summary>
    Dim strPrevnum As String
    Dim strPrevDateType As String
    ''' <summary>
    ''' Both dates default to the day the object is created, as yyyy-MM-dd text formatted with the
    ''' current culture. Callers therefore get strings and must parse them before doing date
    ''' arithmetic.
    ''' </summary>
    Dim strStartDate As String = Now.ToString("yyyy-MM-dd")
    Dim strEndDate As String = Now.ToString("yyyy-MM-dd")
    Private oMultimediaType As wcNews.Multimedia
    Private strTabName As String
    Public Property TabName() As String
        Get
            Return strTabName
        End Get
        Set(ByVal Value As String)
            strTabName = Value
        End Set
    End Property
    Public Property MultimediaType() As wcNews.Multimedia
        Get
            Return oMultimediaType
        End Get
        Set(ByVal Value As wcNews.Multimedia)
            oMultimediaType = Value
        End Set
    End Property
    Public Property EndDate() As String
        Get
            Return strEndDate
        End Get
        Set(ByVal value As String)
            strEndDate = value
        End Set
    End Property
    Public Property StartDate() As String
        Get
            Return strStartDate
        End Get
        Set(ByVal value As String)
            strStartDate = value
        End Set
    End Property
    Public Property PrevDateType() As String
        Get
            Return strPrevDateType
        End Get
        Set(ByVal value As String)
            strPrevDateType = value
        End Set
    End Property
    Public Property Prevnum() As String
        Get
            Return strPrevnum
        End Get
        Set(ByVal value As String)
            strPrevnum = value
        End Set
    End Property
    Public Property WhereDate() As wcNews.TypeDate
        Get
            Return oWhereDate
        End Get
        Set(ByVal Value As wcNews.TypeDate)
            oWhereDate = Value
        End Set
    End Property
    Public Property CurPageIdx() As Integer
        Get
            Return intCurPageIdx
        End Get
        Set(ByVal Value As Integer)
            intCurPageIdx = Value
        End Set
    End Property
    Public Property DateTime() As String
        Get
            Return oDateTime
        End Get
        Set(ByVal Value As String)
            oDateTime = Value
        End Set
    End Property

    Public Property TextDateTime() As String
        Get
            Return oTextDateTime
        End Get
        Set(ByVal Value As String)
            oTextDateTime = Value
        End Set
    End Property

    Public Property TextSearch() As String
        Get
            Return oTextSearch
        End Get
        Set(ByVal Value As String)
            oTextSearch = Value
        End Set
    End Property

    Public Property TextKeyword() As String
        Get
            Return oTextKeyword
        End Get
        Set(ByVal Value As String)
            oTextKeyword = Value
        End Set
    End Property

    Public Property TotalPage() As Integer
        Get
            Return oTotalPage
        End Get
        Set(ByVal Value As Integer)
            oTotalPage = Value
        End Set
    End Property
End Class
