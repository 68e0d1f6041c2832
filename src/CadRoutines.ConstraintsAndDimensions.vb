' Drives Solid Edge through late-bound COM objects for a cam design program. It adds 2D relations
' to a sketch through its Relations2d collection, adds named distance and length dimensions
' through a Profile's Dimensions collection, deletes the last 3D relation of an assembly, and
' writes cam path settings onto a part as custom properties. Each routine receives the document,
' sketch or assembly as Object and keeps no state between calls. ProcessCustomInfoPath writes the
' path-level values, then calls ProcessCustomInfoSegment once per segment, so segment keys share
' the caller's prefix plus a running index.
Imports System.IO
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgeGeometry
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart
Imports SolidEdgeDraft

Partial Module CadRoutines


#Region "ConstraintInterfaces"

    '''<summary>Adds tangent constraint between the two entities.</summary>
    '============================================================================
    Private Sub ConstraintTangentCI(objPart As Object, objSketchAI As Object, _
    objEntity1 As Object, objEntity2 As Object)
        '============================================================================
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

        ' The sketch arrives as Object, so Relations2d is resolved by late binding at run time,
        ' and an object without that member raises an error here.
        Dim Relations2d As SolidEdgeFrameworkSupport.Relations2d
        Relations2d = objSketchAI.Relations2d

        Dim myRel As Object
        ' No Try surrounds AddTangent, so any relation Solid Edge refuses raises an exception
        ' straight to the caller.
        myRel = Relations2d.AddTangent(objEntity1, objEntity2)


    End Sub

    ''' <summary>
    ''' Adds a concentric relation between two sketch entities through the sketch's Relations2d;
    ''' unlike the tangent and perpendicular routines it is public and handles its own failures.
    ''' </summary>
    Public Sub ConstraintConcentricCI(objPart As Object, mySketch As Object, _
    objEntity1 As Object, objEntity2 As Object, blnEntity2IsCircle As Boolean)
        '===========================================================================

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

        Dim Relations2d As SolidEdgeFrameworkSupport.Relations2d
        Relations2d = mySketch.Relations2d

        ' Any exception from AddConcentric is caught and dropped, so the caller cannot tell
        ' whether the relation was created.
        Try
            Dim myRel As Object
            myRel = Relations2d.AddConcentric(objEntity1, objEntity2)
        Catch ex As Exception
            Dim err As Exception = ex
        End Try


    End Sub

    '''<summary>Adds perpendicular constraint between the two entities.</summary>
    '============================================================================
    Private Sub ConstraintPerpendicularCI(objPart As Object, objSketchAI As Object, _
    objEntity1 As Object, objEntity2 As Object)
        '============================================================================
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If
        ' Follows the tangent routine's pattern: late-bound Relations2d, and errors from
        ' AddPerpendicular reach the caller.
        Dim Relations2d As SolidEdgeFrameworkSupport.Relations2d
        Relations2d = objSketchAI.Relations2d

        Dim myRel As Object
        myRel = Relations2d.AddPerpendicular(objEntity1, objEntity2)

    End Sub


    '============================================================================
    Private Sub ConstraintMiddleCI(objPart As Object, objSketchAI As Object, _
    objEntity1 As Object, objEntity2 As Object)
        '============================================================================
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

    End Sub

    '============================================================================
    Private Sub ConstraintPierceCI(objPart As Object, objSketchAI As Object, _
    objEntity1 As Object, objEntity2 As Object)
        '============================================================================
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

    End Sub

#End Region


#Region "DimensionInterfaces"

    Public Sub ciAddDimensionAtAngle(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, _
 blnEntity2IsLine As Boolean, X As Double, Y As Double, Z As Double, strName As String)

        If objEntity1 Is Nothing Then
            Exit Sub
        End If

        If objEntity2 Is Nothing Then
            Exit Sub
        End If

    End Sub


    Public Sub ciAddDimensionTwoLineAngle(objPart As Object, mySketch As Object, _
            objEntity1 As Object, objEntity2 As Object, _
            X As Double, Y As Double, Z As Double, strName As String)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

    End Sub


    Public Sub ciAddDiameterDimension(objPart As Object, mySketch As Object, _
            objEntity1 As Object, X As Double, Y As Double, Z As Double, strName As String)

        If objEntity1 Is Nothing Then
            Exit Sub
        End If


    End Sub


    '''<summary>Adds a distance dimension between the two entities.</summary>
    Public Sub ciAddHorizontalDimension(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, blnEntity2IsLine As Boolean, X As Double, Y As Double, z As Double, strName As String)

        ' Or evaluates both tests, which is harmless here because each is only a Nothing check;
        ' either missing entity skips the dimension entirely.
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

        ' Assigning the Object to a Profile variable converts it at run time, outside the Try, so
        ' a sketch that is not a Profile raises InvalidCastException to the caller.
        Dim mySketchProf As SolidEdgePart.Profile
        mySketchProf = mySketch

        Dim myDims As SolidEdgeFrameworkSupport.Dimensions
        myDims = mySketchProf.Dimensions

        Dim myDim As SolidEdgeFrameworkSupport.Dimension


        Try
            ' A dimension is created only when the first entity is a Line2d and the second is a
            ' Line2d or a reference axis; any other pairing falls through and the routine ends
            ' without adding one.
            If TypeOf objEntity1 Is SolidEdgeFrameworkSupport.Line2d Then
                Dim line1 As SolidEdgeFrameworkSupport.Line2d
                line1 = objEntity1


                If TypeOf objEntity2 Is SolidEdgeFrameworkSupport.Line2d Then
                    Dim line2 As SolidEdgeFrameworkSupport.Line2d
                    line2 = objEntity2

                    ' Both objects are passed with zero coordinates and False for their key-point
                    ' flags.
                    myDim = myDims.AddDistanceBetweenObjects _
                    (objEntity1, 0.0, 0.0, 0.0, False, objEntity2, 0.0, 0.0, 0.0, False)
                    ' ExposeName gives the new dimension the caller's name, and the same strName
                    ' is applied whichever branch created it.
                    myDim.ExposeName = strName
                ElseIf TypeOf objEntity2 Is SolidEdgePart.RefAxis Then

                    ' The reference-axis branch makes the identical call; only the type test on
                    ' the second entity differs.
                    myDim = myDims.AddDistanceBetweenObjects(objEntity1, 0.0, 0.0, 0.0, False, objEntity2, 0.0, 0.0, 0.0, False)
                    myDim.ExposeName = strName

                End If
            End If
        Catch ex As Exception
            ' Failures from either AddDistanceBetweenObjects call or from ExposeName land here and
            ' are discarded, so a dimension may exist without its name.
            Dim err As Exception = ex

        End Try

    End Sub

    ''' <summary>
    ''' Adds a length dimension on a single entity and names it; there is no Try, so errors from
    ''' AddLength or ExposeName reach the caller.
    ''' </summary>
    Public Sub ciAddFreeLengthHorizontalDimension(objPart As Object, mySketch As Object, objEntity As Object, X As Double, Y As Double, z As Double, strName As String)
        If objEntity Is Nothing Then
            Exit Sub
        End If

        Dim mySketchProf As SolidEdgePart.Profile
        mySketchProf = mySketch

        Dim myDims As SolidEdgeFrameworkSupport.Dimensions
        myDims = mySketchProf.Dimensions

        Dim myDim As SolidEdgeFrameworkSupport.Dimension


        myDim = myDims.AddLength(objEntity)

        myDim.ExposeName = strName

    End Sub


    Public Sub ciAddVerticalDimension(objPart As Object, mySketch As Object, _
            objEntity1 As Object, objEntity2 As Object, blnEntity2IsLine As Boolean, X As Double, Y As Double, z As Double, strName As String)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then
            Exit Sub
        End If

        ' The Profile conversion sits outside the Try, so a sketch of another type raises
        ' InvalidCastException to the caller, while errors inside the type tests below are
        ' swallowed.
        Dim mySketchProf As SolidEdgePart.Profile
        mySketchProf = mySketch

        Dim myDims As SolidEdgeFrameworkSupport.Dimensions
        myDims = mySketchProf.Dimensions

        Try
            If TypeOf objEntity1 Is SolidEdgeFrameworkSupport.Line2d Then
                Dim line1 As SolidEdgeFrameworkSupport.Line2d
                line1 = objEntity1

                If TypeOf objEntity2 Is SolidEdgeFrameworkSupport.Line2d Then
                    Dim line2 As SolidEdgeFrameworkSupport.Line2d
                    line2 = objEntity2

                    Dim myDim As Object
                End If
            End If
        Catch ex As Exception
            Dim err As Exception = ex
        End Try

    End Sub

    Public Sub ciAddFreeLengthVerticalDimension(objPart As Object, mySketch As Object, objEntity As Object, X As Double, Y As Double, z As Double, strName As String)
        If objEntity Is Nothing Then
            Exit Sub
        End If

        Dim mySketchProf As SolidEdgePart.Profile
        mySketchProf = mySketch

        Dim myDims As SolidEdgeFrameworkSupport.Dimensions
        myDims = mySketchProf.Dimensions

        ' Assigning to a Line2d variable converts the entity at run time, so an entity of another
        ' type raises InvalidCastException here.
        Dim myLine As SolidEdgeFrameworkSupport.Line2d
        myLine = objEntity

    End Sub

    Public Sub ciChangeDimensionName(objDimension As Object, strName As String)


    End Sub

#End Region

#Region "AssyRoutines"
    ''' <summary>
    ''' Returns Nothing on every call and leaves Pass as the caller supplied it, so callers get no
    ''' relation object back.
    ''' </summary>
    Public Function MateCoincident(ByVal objPart As Object, ByVal objAssy As Object, ByVal strAssyName As String, _
    ByVal strPlaneName1 As String, ByVal strPlaneName2 As String, ByVal dblDistance As Double, ByRef Pass As Boolean) As Object


        Return Nothing

    End Function
#End Region

#Region "SavingStates"
    '=====================================================================================
    Public Sub SaveStates(objCAD As Object, objCadPart As Object, ByRef Pass As Boolean)
        '=====================================================================================
        'This acts as a place holder

        Pass = True

    End Sub

    Public Sub RestoreStates(ByVal objCAD As Object, ByVal objCadPart As Object)
        '=============================================================================

        'This acts as a place holder

    End Sub
#End Region

#Region "Coloring"

    ''' <summary>
    ''' Returns Nothing for any part, so callers receive no origin object.
    ''' </summary>
    Public Function GetOrigin(objPart As Object) As Object
        Return Nothing
    End Function

    Private Sub ChangePartColor(objPart As Object, mColor As System.Drawing.Color)
    End Sub

#End Region

#Region "Assembly Routines"

    Public Sub AddCadBeltOrChainMatesDELETE(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, _
ByVal dblXm As Double, ByVal dblYm As Double, ByVal PlaneDistanceMeters As Double, _
ByVal strPart1 As String, ByVal strTrailer1 As String, _
ByVal strPart2 As String, ByVal strTrailer2 As String)

    End Sub
    Public Sub AddCadRackToGearMatesDELETE(ByVal objAssy As Object, ByVal dblPitchDia As Double, ByVal dblCD As Double, ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strPart2 As String)

    End Sub

    Public Sub AddCadBevelGearMatesDELETE(ByVal objAssy As Object, ByVal intTeeth1 As Integer, ByVal intTeeth2 As Integer, ByVal dblShaftAngle As Double, ByVal strPart1 As String, ByVal strPart2 As String)

    End Sub

    Public Sub AddCadGearMatesDELETE(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, _
ByVal XDistanceMeters As Double, ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal sngRotationRAD As Single, _
ByVal strPart1 As String, ByVal strTrailer1 As String, _
ByVal strPart2 As String, ByVal strTrailer2 As String)

    End Sub

    Public Sub AddCadPlanetToCarrierGearMateDELETE(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal intPlanet As Integer, ByVal intNumOfPlanets As Integer, _
                                          ByVal sngPreRotate As Single, ByVal XDistanceMeters As Double, ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, _
                                          ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strSun As String, _
       ByVal strTrailer2 As String, ByVal strCarrier As String, ByVal strTrailer3 As String, ByRef sngReturnAngle As Single, ByVal isRing As Boolean)




    End Sub

    ''' <summary>
    ''' AddCadShaftMate and AddCadNoneMate return at once without reading or changing objAssy.
    ''' </summary>
    Public Sub AddCadShaftMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strTrailer1 As String, _
    ByVal strPart2 As String, ByVal strTrailer2 As String)

    End Sub

    Public Sub AddCadNoneMate(ByVal objAssy As Object, ByVal PlaneDistanceMeters As Double, ByVal strPart As String, ByVal strTrailer As String)


    End Sub


    ''' <summary>
    ''' The relation removed is chosen by its position in the assembly's Relations3d collection, not
    ''' by looking up strPart.
    ''' </summary>
    Public Sub UnfixPartCad(ByVal objCadAssy As Object, ByVal strPart As String)
        '==================================================================================
        Dim myRels As SolidEdgeAssembly.Relations3d
        ' Relations3d is read outside the Try, so an object without that member raises an error to
        ' the caller.
        myRels = objCadAssy.Relations3d

        Try
            Dim myFix As SolidEdgeAssembly.GroundRelation3d
            ' Item(Count) picks the last relation in the collection, which assumes the ground
            ' relation was the most recently added; if that relation is not a GroundRelation3d the
            ' conversion fails and nothing is deleted.
            myFix = myRels.Item(myRels.Count)
            myFix.Delete()
        Catch ex As Exception
            ' An empty collection, a last relation of another type or a failed Delete all end here
            ' silently, so the part may still be fixed after the call.
            Dim err As Exception = ex
        End Try
    End Sub
#End Region

#Region "CustomProperties"
    ''' <summary>
    ''' Writes one custom property per CamPath setting, each named PreString plus a fixed label,
    ''' then hands every segment to ProcessCustomInfoSegment. Numeric values are passed as they are,
    ''' while Boolean and enum settings are turned to text with ToString first. The two arguments
    ''' after each name are always an empty string and 0.0, and Action is forwarded unchanged.
    ''' myUnits is only used at segment level, where it formats distances.
    ''' </summary>
    Public Sub ProcessCustomInfoPath(myPath As CamPath, objCadPart As Object, myUnits As String, _
   PreString As String, strPostString As String, Action As String)
        '=============================================================================

        SetCustomInfo(objCadPart, PreString & "Arm Length", "", myPath.Arm_Length, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Heavy Stud", "", myPath.Heavy_Stud.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Conjugate Follower Angle", "", myPath.Conjugate_Follower_Angle, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Conjugate Follower Center Distance ", "", myPath.Conjugate_Follower_Center_Distance, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Conjugate Master CamPath", "", myPath.Conjugate_Master_CamPath, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Contact Width", "", myPath.Contact_Width, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Crowned Follower", "", myPath.Crowned_Follower.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Dual Follower Separation", "", myPath.Dual_Follower_Separation, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "External Forces", "", myPath.External_Forces, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Flip Quadrant", "", myPath.Flip_Quadrant.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Follower Size", "", myPath.Follower_Size_Dimensional, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Follower Type", "", myPath.Follower_Type.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Friction Coefficient", "", myPath.Friction_Coefficient, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Heavy Stud", "", myPath.Heavy_Stud.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity Follower", "", myPath.Modulus_of_Elasticity_Follower, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity Path", "", myPath.Modulus_of_Elasticity_Path, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Name Path", "", myPath.Name_Path, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Clearance", "", myPath.Path_Clearance, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Closed", "", myPath.Path_Closed.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Depth", "", myPath.Path_Depth, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Segments Continuous", "", myPath.Path_Segments_Continuous.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Surface", "", myPath.Path_Surface, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Path Type", "", myPath.Path_Type, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Pivot X", "", myPath.Pivot_X, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Pivot Y", "", myPath.Pivot_Y, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Reaction Arm Length", "", myPath.Reaction_Arm_Length, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Spring Compresses", "", myPath.Spring_Compresses.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Spring Compression At Cam Zero", "", myPath.Spring_Compression_At_Cam_Zero, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Spring Rating", "", myPath.Spring_Rating, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Translating Offset", "", myPath.Translating_Offset, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Weight of Accelerated Elements", "", myPath.Weight_of_Accelerated_Elements, 0.0, Action)

        Dim mySeg As CamPathSegment
        ' intCount starts at zero and is incremented before use, so the first segment is numbered
        ' 1; being a Short, it overflows beyond 32767 segments.
        Dim intCount As Short
        For Each mySeg In myPath.colSegments
            intCount = intCount + 1
            ' Each segment's prefix is the path prefix plus its index and a period; for example,
            ' PreString "Cam1 " gives "Cam1 2.Start Angle" for the second segment, which keeps the
            ' keys of different segments distinct.
            ProcessCustomInfoSegment(myPath, mySeg, objCadPart, myUnits, PreString & intCount.ToString & ".", strPostString, Action)
        Next

    End Sub

    ''' <summary>
    ''' Writes one segment's settings under the prefix built by the path routine. Distances use
    ''' myUnits as the format string, while formatted angles get four decimals and a "deg" suffix,
    ''' so 12.5 becomes "12.5000deg". The terminal and constant velocity groups are written for
    ''' every segment, with "N/A" text when the segment has another motion type, so each segment
    ''' carries the same set of keys.
    ''' </summary>
    Public Sub ProcessCustomInfoSegment(myPath As CamPath, mySeg As CamPathSegment, objCadPart As Object, _
    myUnits As String, PreString As String, strPostString As String, Action As String)

        '============================================================================
        SetCustomInfo(objCadPart, PreString & "Motion Type", "", mySeg.enmMotionType.ToString, 0.0, Action)
        ' Start and end angles use plain ToString, so unlike the formatted arm angles below they
        ' keep full precision and carry no unit suffix.
        SetCustomInfo(objCadPart, PreString & "Start Angle", "", mySeg.dblStartAngle.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "End Angle", "", mySeg.dblEndAngle.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Start Offset", "", Format(mySeg.dblStartOffset, myUnits), 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "End Offset", "", Format(mySeg.dblEndOffset, myUnits), 0.0, Action)
        ' The arm angles are computed from the segment together with the whole path, which is why
        ' myPath is passed down to this routine.
        SetCustomInfo(objCadPart, PreString & "Start Arm Angle", "", Format(mySeg.dblStartArmAngle(myPath), "0.0000") & "deg", 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "End Arm Angle", "", Format(mySeg.dblEndArmAngle(myPath), "0.0000") & "deg", 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "N", "", mySeg.dblN.ToString, 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "Start Truncation Coef", "", Format(mySeg.dblStartTruncationCoef, "0.0000") & "deg", 0.0, Action)
        SetCustomInfo(objCadPart, PreString & "End Truncation Coef", "", Format(mySeg.dblEndTruncationCoef, "0.0000") & "deg", 0.0, Action)

        ' Each case compares intFullMotion with a FullMotion member's GetHashCode and writes that
        ' member's name; a value matching none of the three writes no Full Motion property.
        Select Case mySeg.intFullMotion
            Case FullMotion.Full_Motion.GetHashCode
                SetCustomInfo(objCadPart, PreString & "Full Motion", "", FullMotion.Full_Motion.ToString, 0.0, Action)
            Case FullMotion.Acceleration_Only.GetHashCode
                SetCustomInfo(objCadPart, PreString & "Full Motion", "", FullMotion.Acceleration_Only.ToString, 0.0, Action)
            Case FullMotion.Deceleration_Only.GetHashCode
                SetCustomInfo(objCadPart, PreString & "Full Motion", "", FullMotion.Deceleration_Only.ToString, 0.0, Action)
        End Select

        ' The segment's TV object is read only in this branch; other motion types never touch it.
        If mySeg.enmMotionType = SegmentType.Terminal_Velocity Then
            SetCustomInfo(objCadPart, PreString & "Angle Coef TV", "", Format(mySeg.TV.dblTV_AngleCoef, "0.00000"), 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Displacement Coef TV", "", Format(mySeg.TV.dblTV_DisplacementCoef, "0.00000"), 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Motion Type TV", "", mySeg.TV.Motion_Type.ToString, 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Start Angle TV", "", Format(mySeg.TV.dblTVStartAngle, "0.0000") & "deg", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Start Offset TV", "", Format(mySeg.TV.dblTVStartOffset, myUnits), 0.0, Action)
        Else
            SetCustomInfo(objCadPart, PreString & "Angle Coef TV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Displacement Coef TV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Motion Type TV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Start Angle TV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Start Offset TV", "", "N/A", 0.0, Action)

        End If

        ' The segment's CV object is read only when the motion type is constant velocity.
        If mySeg.enmMotionType = SegmentType.Constant_Velocity Then
            SetCustomInfo(objCadPart, PreString & "Symmetry CV", "", mySeg.CV.a_Symmetry.ToString, 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Time At CV", "", Format(mySeg.CV.dblTimeAtCV, "0.0000") & "sec", 0.0, Action)
            ' A translating follower gets its velocity in the distance format plus "/sec", for
            ' example "2.500/sec" with myUnits "0.000"; any other follower type is shown as
            ' degrees per second.
            If myPath.Follower_Type = FollowerType.Translating Then
                SetCustomInfo(objCadPart, PreString & "Velocity CV", "", Format(mySeg.CV.dblVelocityCV, myUnits) & "/sec", 0.0, Action)
            Else
                SetCustomInfo(objCadPart, PreString & "Velocity CV", "", Format(mySeg.CV.dblVelocityCV, "0.0000") & "deg/sec", 0.0, Action)
            End If
            SetCustomInfo(objCadPart, PreString & "Motion Type CV", "", mySeg.CV.Motion_Type.ToString, 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Acceleration Angle CV", "", Format(mySeg.CV.dblAccelerationAngle, "0.0000") & "deg", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Acceleration Displacement CV", "", Format(mySeg.CV.dblAccelerationDisplacement, myUnits), 0.0, Action)
        Else
            SetCustomInfo(objCadPart, PreString & "Symmetry CV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Time At CV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Velocity CV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Motion Type CV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Acceleration Angle CV", "", "N/A", 0.0, Action)
            SetCustomInfo(objCadPart, PreString & "Acceleration Displacement CV", "", "N/A", 0.0, Action)
        End If

    End Sub
#End Region


End Module
