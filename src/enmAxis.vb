''' <summary>
''' Gives X, Y and Z the indexes 0, 1 and 2, which other enums reuse.
''' </summary>
Public Enum enmAxis
    X = 0
    Y = 1
    Z = 2
End Enum
