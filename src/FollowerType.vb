''' <summary>
''' Names the two follower motions; Translating is the default zero value.
''' </summary>
Public Enum FollowerType
    Translating
    Oscillating
End Enum
