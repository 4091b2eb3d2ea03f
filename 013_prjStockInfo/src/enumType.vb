' Named integer codes numbered in declaration order from zero, so reordering members changes their
' values.
Option Strict Off

Public Enum enumType
    SYMBOL = 0
    SECTOR
    INDUSTRY
    ''' <summary>
    ''' Brackets let the reserved word Set be used as a member name.
    ''' </summary>
    [SET]
    SET50
    SET100
    MAI
    SETHD
    INDUSTRYMAI
    SSET
    SETCLMV
    SETTHSI
    SETWB
    SET50FF
    SET100FF
End Enum
