''' <summary>
''' Settings shared by the ranking control and its settings dialog: which optional groups the host
''' supports, the names it shows them under and the limits of the period box.
''' </summary>
Module mdlMain

    Public bIsSupportDRGroup As Boolean = False
    Public bIsSupportDRxGroup As Boolean = False
    Public bIsSupportSETTHSIChangeName As Boolean = False
    Public bIsSupportSET50FF As Boolean = False
    Public bIsSupportSET100FF As Boolean = False

    Public oSymbolSET50FFList As New List(Of String)
    Public oSymbolSET100FFList As New List(Of String)

    Public strSETTHSIUseName As String = "SETTHSI"
    Public strSET50FFUseName As String = "SET50FF"
    Public strSET100FFUseName As String = "SET100FF"
    Public strSetExcludeDW As String = "SETNODW"
    Public strDW As String = "DW"

    ''' <summary>
    ''' Limits of the period box, in trading days.
    ''' </summary>
    Public dblPeriodMininum As Double = 1
    Public dblPeriodMaxinum As Double = 250

End Module
