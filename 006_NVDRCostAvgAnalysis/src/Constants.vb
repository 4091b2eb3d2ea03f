''' <summary>
''' Defines TypeProcess modes and idxCol members numbered from zero, Blank first.
''' </summary>
Public Enum TypeProcess
    NONE
    BETWEEN
    PREVIOUS
End Enum
Public Enum idxCol
    Blank
    Symbol
    Last
    Chg
    PChg
    CostAVG
    PDiff
    AccVal
End Enum
