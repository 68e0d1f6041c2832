''' <summary>
''' Ties I, J and K to enmAxis, so each equals its axis index.
''' </summary>
Public Enum enmIJK
    I = enmAxis.X
    J = enmAxis.Y
    K = enmAxis.Z
End Enum
