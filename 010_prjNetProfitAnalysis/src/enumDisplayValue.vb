''' <summary>
''' Which net profit a bar and the table show. The values index the "consolidated,company" pair of
''' each quarter in the reply and the items of cboValueType.
''' </summary>
Public Enum DisplayValue
    Cons = 0
    Comp = 1
End Enum
