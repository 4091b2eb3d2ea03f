''' <summary>
''' Five graph kinds numbered 1 to 5; the default zero matches none.
''' </summary>
Public Enum enumGraphType
    Gainer = 1
    Loser = 2
    Volume = 3
    Gainer_Loser = 4
    Value = 5
End Enum
