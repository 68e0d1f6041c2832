''' <summary>
''' Rotary axes A, B and C take the X, Y, Z indexes; U is 3.
''' </summary>
Public Enum enmRotary
    A = enmAxis.X
    B = enmAxis.Y
    C = enmAxis.Z
    U = 3
End Enum
