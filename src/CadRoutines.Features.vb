' Adds Solid Edge part features from sketches and curve data: an extruded cut or protrusion, a
' circular or linear pattern of one feature, a sketch line, and a swept protrusion built from
' guide curves. Every depth and coordinate is multiplied by mUnits before it reaches Solid Edge.
' Several routines report a failure in a message box and return Nothing, so callers must check for
' Nothing. ExtrudeSketchCI also stores the part's first model in the module-level objBaseModel,
' which stays set after the call. CreateLoft3dCI relies on CreateSplineCI, CreatePlaneBy3Points
' and DrawSketch from the same module, and it creates splines, a plane and a sketch before it
' builds the sweep.
Option Strict Off
Option Explicit On

Imports SolidEdgeGeometry
Imports SolidEdgePart
Imports System.Runtime.InteropServices
Imports SolidEdgeFrameworkSupport
Imports System.Math
Imports SolidEdgeFramework

Partial Module CadRoutines

    ''' <summary>
    ''' Builds one extruded feature from a sketch and returns it, or returns Nothing. When mIsCut is
    ''' True it adds a cutout to the first model, and otherwise it adds a protrusion through the
    ''' document's Models collection. The extrusion side comes from which depths are nonzero. The
    ''' distance is (dblDepth1 + dblDepth2) * mUnits + 0.000001, so two zero depths still give a
    ''' distance of 0.000001 rather than zero.
    ''' </summary>
    Private Function ExtrudeSketchCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal mIsCut As Boolean, ByVal blnFlip As Boolean, _
    ByVal blnDirRev As Boolean, ByVal intSESide As Short, ByVal blnThroughAll As Boolean, ByVal dblDepth1 As Double, _
    ByVal dblDepth2 As Double, ByVal mUnits As Double, ByVal strName As String) As Object

        Dim objExtrude As Object = Nothing

        Dim objProfile As SolidEdgePart.Profile
        Dim lngReturn As Long

        ' A missing sketch skips all work and falls through to return Nothing.
        If objSketch Is Nothing Then
            'Sketch does not exist
        Else
            ' Ending the profile also validates it. A nonzero result means the outline is not
            ' closed, so the user is told and no feature is created.
            lngReturn = objSketch.[End](ValidationCriteria:=SEconst.igLineEnd)
            If lngReturn <> 0 Then
                MessageBox.Show("Profile for the extruded protrusion feature is not closed.", "EvroRixSE", MessageBoxButtons.OK)
                Return Nothing
            End If

            objProfile = objSketch
            ' Assigns the module-level objBaseModel, which other routines in the module can see
            ' after this call. Models are 1-based, so Item(1) is the first model.
            objBaseModel = objPart.Models.Item(1)

            If mIsCut Then
                If Not (blnThroughAll) Then
                    Try
                        ' For cuts, only the case where dblDepth1 is zero and dblDepth2 is nonzero
                        ' uses igLeft; every other case uses igRight. For example, depths 0 and 5
                        ' with mUnits 0.001 give igLeft and a distance of 0.005001.
                        If dblDepth1 = 0 And dblDepth2 = 0 Then
                            objExtrude = objBaseModel.ExtrudedCutouts.AddFinite(objProfile, intSESide, SolidEdgePart.FeaturePropertyConstants.igRight, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                        ElseIf dblDepth1 <> 0 And dblDepth2 <> 0 Then
                            objExtrude = objBaseModel.ExtrudedCutouts.AddFinite(objProfile, intSESide, SolidEdgePart.FeaturePropertyConstants.igRight, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                        ElseIf dblDepth1 <> 0 Then
                            objExtrude = objBaseModel.ExtrudedCutouts.AddFinite(objProfile, intSESide, SolidEdgePart.FeaturePropertyConstants.igRight, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                        ElseIf dblDepth2 <> 0 Then
                            objExtrude = objBaseModel.ExtrudedCutouts.AddFinite(objProfile, intSESide, SolidEdgePart.FeaturePropertyConstants.igLeft, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                        End If
                    Catch ex As Exception
                        ' A failed cut is reported here and not rethrown, so objExtrude stays
                        ' Nothing and the naming step below is skipped.
                        MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
                    End Try
                Else
                    Try
                        ' A through-all cut ignores both depths and mUnits.
                        objExtrude = objBaseModel.ExtrudedCutouts.AddThroughAll(objProfile, intSESide, 6)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
                    End Try
                End If
            Else
                ' A protrusion picks the side from the depths, with or without a base model.
                Dim objDoc As SolidEdgePart.PartDocument = objPart
                ' The array has two slots, but only slot 0 is filled, and the count passed to
                ' Solid Edge is 1. This branch has no Try, so a Solid Edge error from the
                ' protrusion call propagates to the caller.
                Dim aryProfiles(1) As Object
                aryProfiles(0) = objSketch
                ' For protrusions, both depths zero or both nonzero give igSymmetric. Only
                ' dblDepth1 gives igRight, and only dblDepth2 gives igLeft. For example, depths 2
                ' and 3 with mUnits 0.01 give a symmetric distance of 0.050001.
                If dblDepth1 = 0 And dblDepth2 = 0 Then
                    objExtrude = objDoc.Models.AddFiniteExtrudedProtrusion(1, aryProfiles, SolidEdgePart.FeaturePropertyConstants.igSymmetric, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                ElseIf dblDepth1 <> 0 And dblDepth2 <> 0 Then
                    objExtrude = objDoc.Models.AddFiniteExtrudedProtrusion(1, aryProfiles, SolidEdgePart.FeaturePropertyConstants.igSymmetric, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                ElseIf dblDepth1 <> 0 Then
                    objExtrude = objDoc.Models.AddFiniteExtrudedProtrusion(1, aryProfiles, SolidEdgePart.FeaturePropertyConstants.igRight, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                ElseIf dblDepth2 <> 0 Then
                    objExtrude = objDoc.Models.AddFiniteExtrudedProtrusion(1, aryProfiles, SolidEdgePart.FeaturePropertyConstants.igLeft, (dblDepth1 + dblDepth2) * mUnits + 0.000001)
                End If
            End If

            If objExtrude IsNot Nothing Then
                ' Naming the feature and hiding its sketch are best effort. Any error is
                ' swallowed, so the feature is still returned.
                Try
                    objExtrude.Name = strName
                    objProfile.Visible = False
                Catch ex As Exception
                End Try
            End If
        End If

        Return objExtrude

    End Function

    ''' <summary>
    ''' Draws a 2D circular pattern on a new profile on the third reference plane, then patterns the
    ''' first feature of colFeatures along it. The new pattern is named strName and returned. A
    ''' failure in the pattern call is shown in a message box, and the method returns Nothing.
    ''' </summary>
    Private Function PatternCircularCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection, ByVal strAxis As String, ByVal objAxis As Object, _
                                       ByVal intTeeth As Short, ByVal dblSpacing As Double, ByVal strName As String) As Object
        Dim objProfile As SolidEdgePart.Profile
        Dim objProfilePatterns As CircularPatterns2d
        Dim objArcPos As Double
        Dim objProfPattern As CircularPattern2d
        Dim objcolPats() As Object
        Dim objCirPattern As SolidEdgePart.Pattern
        Dim objModel As SolidEdgePart.Model
        ' RefPlanes is indexed from 1, so index 3 is the third reference plane. A new profile set
        ' is added on every call.
        objProfile = objPart.ProfileSets.Add.Profiles.Add(objPart.RefPlanes(3))
        objProfilePatterns = objProfile.CircularPatterns2d
        objArcPos = 0.1
        ' The arc is centred at the origin, and intTeeth and dblSpacing are passed straight
        ' through to AddByArc.
        objProfPattern = objProfilePatterns.AddByArc(0, 0, 0, objArcPos, dblSpacing, 0, 2, intTeeth, dblSpacing)
        ReDim objcolPats(1)
        ' Collection is 1-based, so this takes the first feature. An empty collection raises an
        ' error here, before the Try.
        objcolPats(0) = colFeatures(1)
        objModel = objPart.Models(1)

        Try
            objCirPattern = objModel.Patterns.Add(1, objcolPats, objProfile, 1)
            objCirPattern.Name = strName
            Return objCirPattern
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Works like PatternCircularCI but lays out a rectangular 2D pattern on the third reference
    ''' plane. The pattern call is not wrapped in a Try, so a failure propagates to the caller.
    ''' </summary>
    Private Function PatternLinearCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection, ByVal strAxis As String, ByVal objAxis As Object, _
                                     ByVal intTeeth As Short, ByVal dblSpacing As Double, ByVal strName As String) As Object
        Dim objProfile As SolidEdgePart.Profile
        Dim objProfilePatterns As RectangularPatterns2d
        Dim objProfPattern As RectangularPattern2d
        Dim objcolPats() As Object
        Dim objModel As SolidEdgePart.Model
        Dim objLinearPattern As SolidEdgePart.Pattern
        objProfile = objPart.ProfileSets.Add.Profiles.Add(objPart.RefPlanes(3))
        objProfilePatterns = objProfile.RectangularPatterns2d
        ' The fourth argument is the spacing times the count. For example, a spacing of 0.02 with
        ' 5 teeth passes 0.1.
        objProfPattern = objProfilePatterns.Add(0, 0, 0.01, dblSpacing * intTeeth, PI, 1, 1, intTeeth, 0, dblSpacing)
        ReDim objcolPats(1)
        ' Only the first feature of the 1-based collection is patterned.
        objcolPats(0) = colFeatures(1)
        objModel = objPart.Models(1)

        objLinearPattern = objModel.Patterns.Add(1, objcolPats, objProfile, 1)
        If Not objLinearPattern Is Nothing Then
            objLinearPattern.Name = strName
        End If

        Return objLinearPattern

    End Function


    ''' <summary>
    ''' Returns Nothing when there is no sketch. Otherwise the result depends on which coordinates
    ''' differ. Identical endpoints give no line. Equal X and Y with different Z draw the line in
    ''' the X-Z plane. Any other case draws it in the X-Y plane and ignores Z.
    ''' </summary>
    Private Function CreateLineCI(ByVal Part As Object, ByVal objBaseSketch As Object, ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, _
        ByVal objStartPoint As Object, ByVal Xe As Double, ByVal Ye As Double, ByVal Ze As Double, ByVal objEndPoint As Object, _
        ByVal mUnits As Double, ByVal Construction As Boolean) As Object

        '**************************************************************************************************************************************
        ' Purpose : This function creates a new Line on the provided sketch
        ' Inputs  : Part
        '         : objBaseSketch - SolidEdge sketch to be drawn upon
        '         : Xs, Ys, Zs    - X, Y and Z values of the starting point
        '         : Xe, Ye, Ze    - X, Y and Z values of the End point
        '         : Construction  - Construction (True/False) Curve
        ' Outputs : Line2d object that was created
        ' Date   :  10 April 2020
        '***************************************************************************************************************************************
        Dim objCAD As SolidEdgeFramework.Application = GetCAD(True, False)

        Dim doc As SolidEdgePart.PartDocument = Part

        Dim objNewSketch As SolidEdgePart.Profile = objBaseSketch
        Dim objLine2d As SolidEdgeFrameworkSupport.Line2d

        If objNewSketch Is Nothing Then
            Return Nothing
        Else

            objLine2d = Nothing
            ' For example, (1, 2, 0) to (1, 2, 5) with mUnits 0.001 goes to the X-Z branch, giving
            ' 2D points (0.001, 0) and (0.001, 0.005). The start and end point objects are not
            ' consulted.
            If Xs = Xe And Ys = Ye Then
                If Zs = Ze Then
                    'Do nothing, The part is 2d.
                Else
                    'The part is 3d, draw the sketch on the surface.

                    objLine2d = objNewSketch.SketchLines.AddByTwoPoints(objCAD.TransientGeometry.CreatePoint2d(Xs * mUnits, Zs * mUnits), objCAD.TransientGeometry.CreatePoint2d(Xe * mUnits, Ze * mUnits))


                End If
            Else
                'create a line between the two points.
                objLine2d = objNewSketch.Lines2d.AddBy2Points(Xs * mUnits, Ys * mUnits, Xe * mUnits, Ye * mUnits)

            End If
        End If
        ' ConstructionCI receives whatever line resulted, including Nothing when all three
        ' coordinates match.
        ConstructionCI(objLine2d, Construction)
        ' Drops the local reference to the application object obtained from GetCAD before
        ' returning.
        objCAD = Nothing
        Return objLine2d
    End Function

    ''' <summary>
    ''' Turns every guide curve into a named spline and builds a rectangular sketch on a plane
    ''' through the curves' start points. When IsSingleSurface is False, it sweeps that sketch along
    ''' the first three splines and returns the feature. When it is True, it asks the user to make
    ''' the sweep-cut by hand and returns Nothing.
    ''' </summary>
    Public Function CreateLoft3dCI(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal myPath As PathCI, ByVal myLoft As LoftCI, _
                      ByVal mUnits As Double, ByVal Is2d As Boolean, ByVal strCurveName As String, ByVal intPath As Short, _
                      ByVal intSeg As Short, ByVal myCamAxis As enmAxis) As Object

        Dim i As Short

        ' VB array bounds are inclusive, so this holds exactly one slot per guide curve. Curves
        ' fill the slots in collection order.
        Dim objCurveSS(myLoft.colGuideCurves.Count - 1) As SolidEdgePart.KeyPointCurve
        i = 0
        For Each myCurveCI As GuideCurveCI In myLoft.colGuideCurves
            ' Flattens each curve into x, y, z triplets. A curve with 4 points gives 12 values,
            ' with point j's X at index j * 3.
            Dim txCI(myCurveCI.Length * 3 - 1) As Double 'x1, y1, z2, x2, y2, z2, .... xn, yn, zn.
            Dim j As Short
            For j = 0 To myCurveCI.Length - 1
                txCI(j * 3 + 0) = myCurveCI.X(j) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                txCI(j * 3 + 1) = myCurveCI.Y(j) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                txCI(j * 3 + 2) = myCurveCI.Z(j) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
            Next
            ' Spline names join the curve name, path, segment and curve index. For example, "C",
            ' path 1, segment 0 and curve 2 give "C1.0.2".
            objCurveSS(i) = CreateSplineCI(objCadPart, Nothing, txCI, mUnits, False, False, False, 0.0!, strCurveName & intPath.ToString & "." & intSeg.ToString & "." & i.ToString)
            i += 1
        Next
        Dim objPlane As Object = Nothing


        Select Case myCamAxis
            Case enmAxis.X
                objPlane = GetPlaneObjectByName(objCadPart, strPlane(objCadPart, 1))
            Case enmAxis.Y
                objPlane = GetPlaneObjectByName(objCadPart, strPlane(objCadPart, 1))

            Case enmAxis.Z
                objPlane = GetPlaneObjectByName(objCadPart, strPlane(objCadPart, 2))
        End Select
        ' Both branches build the same plane and box sketch. Only this branch creates a solid
        ' feature.
        If myLoft.IsSingleSurface = False Then


            ' Holds the first point of each of up to three non-construction curves, with Z
            ' negated. Rows with no matching curve stay at zero.
            Dim txPoints(2, 2) As Double

            i = 0
            For Each myCurveCI As GuideCurveCI In myLoft.colGuideCurves
                If Not myCurveCI.isConstruction Then
                    txPoints(i, 0) = myCurveCI.X(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints(i, 1) = myCurveCI.Y(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints(i, 2) = -myCurveCI.Z(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    i += 1
                End If
                If i = 3 Then Exit For
            Next
            ' This plane replaces the one chosen by the axis selection above.
            objPlane = CreatePlaneBy3Points(objCadPart, txPoints, "PlaneName", mUnits)

            ' Holds up to four start points, without negating Z, as flat triplets. Point k starts
            ' at index k * 3.
            Dim txPoints2(11) As Double

            i = 0
            For Each myCurveCI As GuideCurveCI In myLoft.colGuideCurves
                If Not myCurveCI.isConstruction Then
                    txPoints2(i * 3 + 0) = myCurveCI.X(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints2(i * 3 + 1) = myCurveCI.Y(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints2(i * 3 + 2) = myCurveCI.Z(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    i += 1
                End If
                If i = 4 Then Exit For
            Next

            Dim myBoxCI As New SketchCI
            Dim myColBoxLine As New Collection
            ' BoxX is the XZ distance between the first and third points, using signed
            ' coordinates. For example, (3, _, 4) and (0, _, 0) give Sqrt(9 + 16) = 5.
            Dim BoxX As Double = Sqrt((txPoints2(0) - txPoints2(6)) ^ 2 + (txPoints2(2) - txPoints2(8)) ^ 2)
            ' This is the Y of the first start point minus the Y of the second. For example, 10
            ' and 4 give a height of 6. A negative result draws the box below the origin.
            Dim BoxY As Double = txPoints2(1) - txPoints2(4)

            ' The four lines run counter-clockwise, from the origin up to (0, BoxY), across to
            ' (BoxX, BoxY), down, and back to the origin. Each line ends where the next begins, so
            ' the outline closes.
            Dim Box1 As New LineCI
            Box1.Xs = 0.0
            Box1.Ys = 0.0
            Box1.Xe = 0.0
            Box1.Ye = BoxY
            myColBoxLine.Add(Box1)

            Dim Box2 As New LineCI
            Box2.Xs = 0.0
            Box2.Ys = BoxY
            Box2.Xe = BoxX
            Box2.Ye = BoxY
            myColBoxLine.Add(Box2)

            Dim Box3 As New LineCI
            Box3.Xs = BoxX
            Box3.Ys = BoxY
            Box3.Xe = BoxX
            Box3.Ye = 0.0
            myColBoxLine.Add(Box3)

            Dim Box4 As New LineCI
            Box4.Xs = BoxX
            Box4.Ys = 0.0
            Box4.Xe = 0.0
            Box4.Ye = 0.0
            myColBoxLine.Add(Box4)

            myBoxCI.Entities = myColBoxLine
            myBoxCI.SketchName = strCurveName & "-" & intPath.ToString & "." & intSeg.ToString

            Dim Sketch1 As SolidEdgePart.Profile
            Dim NewPlane As Object = Nothing
            Sketch1 = DrawSketch(objCadPart, myBoxCI.Entities, -99, objPlane, NewPlane, myBoxCI.SketchName, Nothing, mUnits, 0.0!)

            Dim mydoc As SolidEdgePart.PartDocument = objCadPart

            ' The spine uses the first three splines, so at least three guide curves are required.
            ' Fewer curves make objCurveSS(2) fail.
            Dim aryMySpineCurves(2) As Object
            aryMySpineCurves(0) = objCurveSS(0)
            aryMySpineCurves(1) = objCurveSS(1)
            aryMySpineCurves(2) = objCurveSS(2)

            Dim maryMyUsageForSpine(2) As Long

            maryMyUsageForSpine(0) = (57 * 3)
            maryMyUsageForSpine(1) = (57 * 3)
            maryMyUsageForSpine(2) = (57 * 3)

            Dim maryMySweptProfiles(0) As Object
            maryMySweptProfiles(0) = Sketch1

            Dim maryMySecProfileNormalUsage(0) As Long
            maryMySecProfileNormalUsage(0) = 48

            Dim mnormalFlip2(0) As Object
            mnormalFlip2(0) = 0

            ' The swept feature is returned to the caller.
            Dim objSweptFeature As SolidEdgePart.Model = mydoc.Models.AddSweptProtrusion(3, aryMySpineCurves, maryMyUsageForSpine, 1, maryMySweptProfiles _
                                                                    , maryMySecProfileNormalUsage, mnormalFlip2, 0, SolidEdgePart.FeaturePropertyConstants.igLeft _
                                                                    , 44, 0.0, Nothing, 44, 0.0, Nothing)
            Return objSweptFeature


        Else

            ' Same plane construction as the other branch, with the first point's Z negated.
            Dim txPoints2(2, 2) As Double

            i = 0
            For Each myCurveCI As GuideCurveCI In myLoft.colGuideCurves
                If Not myCurveCI.isConstruction Then
                    txPoints2(i, 0) = myCurveCI.X(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints2(i, 1) = myCurveCI.Y(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints2(i, 2) = -myCurveCI.Z(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    i += 1
                End If
                If i = 3 Then Exit For
            Next
            objPlane = CreatePlaneBy3Points(objCadPart, txPoints2, "PlaneName", mUnits)

            Dim txPoints3(11) As Double

            i = 0
            For Each myCurveCI As GuideCurveCI In myLoft.colGuideCurves
                If Not myCurveCI.isConstruction Then
                    txPoints3(i * 3 + 0) = myCurveCI.X(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints3(i * 3 + 1) = myCurveCI.Y(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    txPoints3(i * 3 + 2) = myCurveCI.Z(0) 'x1, y1, z2, x2, y2, z2 ,.... xn, yn, zn.
                    i += 1
                End If
                If i = 4 Then Exit For
            Next

            Dim myBoxCI As New SketchCI
            Dim myColBoxLine As New Collection
            ' The same width and height as the other branch, computed from the first and second
            ' start points.
            Dim BoxX As Double = Sqrt((txPoints3(0) - txPoints3(6)) ^ 2 + (txPoints3(2) - txPoints3(8)) ^ 2)
            Dim BoxY As Double = txPoints3(1) - txPoints3(4)

            Dim Box1 As New LineCI
            Box1.Xs = 0.0
            Box1.Ys = 0.0
            Box1.Xe = 0.0
            Box1.Ye = BoxY
            myColBoxLine.Add(Box1)

            Dim Box2 As New LineCI
            Box2.Xs = 0.0
            Box2.Ys = BoxY
            Box2.Xe = BoxX
            Box2.Ye = BoxY
            myColBoxLine.Add(Box2)

            Dim Box3 As New LineCI
            Box3.Xs = BoxX
            Box3.Ys = BoxY
            Box3.Xe = BoxX
            Box3.Ye = 0.0
            myColBoxLine.Add(Box3)

            Dim Box4 As New LineCI
            Box4.Xs = BoxX
            Box4.Ys = 0.0
            Box4.Xe = 0.0
            Box4.Ye = 0.0
            myColBoxLine.Add(Box4)

            myBoxCI.Entities = myColBoxLine
            myBoxCI.SketchName = strCurveName & "-" & intPath.ToString & "." & intSeg.ToString

            Dim Sketch1 As SolidEdgePart.Profile
            Dim NewPlane As Object = Nothing
            Sketch1 = DrawSketch(objCadPart, myBoxCI.Entities, -99, objPlane, NewPlane, myBoxCI.SketchName, Nothing, mUnits, 0.0!)

            Dim mydoc As SolidEdgePart.PartDocument = objCadPart
            Dim mymodel As SolidEdgePart.Model = mydoc.Models.Item(1)

            ' The swept protrusions collection is read, but no sweep is added in this branch.
            Dim swtpro As SolidEdgePart.SweptProtrusions = mymodel.SweptProtrusions


            ' The sweep-cut is left to the user. Their sketch and the splines created above remain
            ' in the part.
            MessageBox.Show("MANUAL INTERVENTION REQUIRED." & vbCr & "Sweep-cut using CurveSS-1.0.0, 1.0.1 and 1.0.2 and Sketch2", "EvroRixSE", System.Windows.Forms.MessageBoxButtons.OK)

        End If
        ' Reached only on the single-surface path, so that path always yields Nothing.
        Return Nothing

    End Function

    ''' <summary>
    ''' Always returns Nothing, whatever point or sketch is given.
    ''' </summary>
    Public Function TransformPointSW(ByVal objCad As Object, ByVal objSketch As Object, ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Double()

        Return Nothing
    End Function

    ''' <summary>
    ''' Always returns an empty string.
    ''' </summary>
    Public Function GetLastPlaneName(ByVal objCadFile As Object) As String
        Dim strName As String = ""
        Return strName
    End Function

    ''' <summary>
    ''' Returns Nothing for any input and draws nothing on the sketch.
    ''' </summary>
    Private Function CreateSeriesofArcsRev1(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, _
                                ByVal mUnits As Double, ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object

        Return Nothing
    End Function

    ''' <summary>
    ''' Like CreateSeriesofArcsRev1, this returns Nothing without touching the part.
    ''' </summary>
    Private Function CreateSeriesofArcsOld(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, _
                                ByVal mUnits As Double, ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object
        Return Nothing
    End Function

End Module
