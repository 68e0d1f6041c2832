''' <summary>
''' Many members share a value, so converting a number back to a name cannot tell them apart.
''' For example, igLineEnd, igArcStart, igSplineStart, igLeft, igProfileClosed and seFastPattern
''' are all 1.
''' </summary>
Public Enum SEconst
    '-----------------------------------------------------
    ' Values for keypoint indexes into LineAry2
    '-----------------------------------------------------
    igLineStart = 0
    igLineEnd = 1
    '-----------------------------------------------------
    ' Values for keypoint indexes into ArcAry7/12
    '-----------------------------------------------------
    igArcStart = igLineEnd
    ''' <summary>
    ''' Arc and spline keypoints run 1 to 2, while line keypoints run 0 to 1.
    ''' </summary>
    igArcEnd = 2
    '-----------------------------------------------------
    ' Values for keypoint indexes into SplineAry20
    '-----------------------------------------------------
    igSplineStart = igLineEnd
    igSplineEnd = igArcEnd
    '-----------------------------------------------------
    ' Miscellaneous values
    '-----------------------------------------------------
    igClosed = 47
    '-----------------------------------------------------
    ' Follower from Bearing Side inward
    '-----------------------------------------------------
    igLeft = igLineEnd
    igRight = igArcEnd
    igBoth = 6
    igSymmetric = 3
    '-----------------------------------------------------
    ' Geom3D orientation of profile(assuming normal "K" upwards)
    '-----------------------------------------------------
    igProfileClosed = igLineEnd
    igGeom2dOrientClockwise = igLineStart
    '-----------------------------------------------------
    ' Pattern types
    '-----------------------------------------------------
    sePatternFixedOffset = igArcEnd
    seFastPattern = igLineEnd


End Enum
