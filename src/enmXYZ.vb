''' <summary>
''' Repeats the enmAxis values, so X, Y and Z convert between both enums unchanged.
''' </summary>
Public Enum enmXYZ
    X = enmAxis.X
    Y = enmAxis.Y
    Z = enmAxis.Z
End Enum
