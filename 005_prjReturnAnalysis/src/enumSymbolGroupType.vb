''' <summary>
''' Names symbol group kinds with explicit integer values; 8 and 9 are skipped, and the default zero
''' matches no member.
''' </summary>
Public Enum enumSymbolGroupType
    _SET = 1
    _INDUSTRY = 2
    _SECTOR = 3
    _SET50 = 4
    _SET100 = 5
    _WARRANT = 6
    _MAI = 7
    _SETHD = 10
    _SETNODW = 11
    _DW = 12
    _SSET = 13
    _SETCLMV = 14
    _SETTHSI = 15
    _SETWB = 16
    _SET50FF = 17
    _SET100FF = 18
    _DR = 19
    _DRx = 20
    _ETF = 21
    _LI_ETF = 22
End Enum
