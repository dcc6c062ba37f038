''' <summary>
''' Codes 1 to 5 for how a series is drawn, from line to scatter.
''' </summary>
Public Enum GraphType
    Line = 1
    Bar = 2
    CumulativeLine = 3
    CumulativeBar = 4
    Scatter = 5
End Enum
