''' <summary>
''' Numbers four sketch element kinds from one, so zero names no member.
''' </summary>
Public Enum SElineType
    Line = 1
    Arc = 2
    Spline = 3
    Circle = 4
End Enum
