''' <summary>
''' Column Index
''' </summary>
Public Enum col
    ''' <summary>
    ''' None takes value 0, so the grid columns are numbered from 1.
    ''' </summary>
    None
    No
    Symbol
    Last
    Chg
    PChg
    AccVal
    CostAvg
End Enum

''' <summary>
''' Ranking Mode of Sort column
''' </summary>
Public Enum enumRankingMode
    None
    ModeNetBuy
    ModeNetSell
End Enum

''' <summary>
''' Type of Mode
''' </summary>
Public Enum enumModeType
    None
    Previous
    Between
End Enum
