''' <summary>
''' How the chart groups the bars: one group per quarter with a bar per year, or one bar per year.
''' The values follow the items of cboCompareBy.
''' </summary>
Public Enum CompareBy
    Quarter = 0
    Year = 1
End Enum
