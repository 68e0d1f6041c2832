' Builds a sketch profile from a collection of entity descriptions. DrawSketch inserts a profile
' on a reference plane or base plane and keeps it in the module field m_objOpenSketch.
' DrawSketchEntitiesOnly then draws each line, circle, arc or spline into that profile and stores
' it in a 1-based slot array. Each entity's relations and dimensions find their partner entity by
' counting slots back from their own slot, so entities that refer to others must come after them
' in the collection. Once the entities are drawn, DrawSketch can add a construction axis line for
' a revolve and names the profile.
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart

Partial Module CadRoutines
#Region "   Margin Summary Report"
    ''' <summary>
    ''' The profile DrawSketch has just inserted; DrawSketchEntitiesOnly draws into it.
    ''' </summary>
    Friend m_objOpenSketch As Object
    ''' <summary>
    ''' Inserts a new profile on objRefPlane, or on the base plane Plane when objRefPlane is Nothing,
    ''' draws the entities of Col into it, names it strSketchName and returns it. When an axis line
    ''' is given it is drawn into the same profile as a construction line and returned in objDirMap,
    ''' ready for the revolve. Returns Nothing when Col is Nothing or no plane fits.
    ''' </summary>
    Public Function DrawSketch(ByVal objPart As Object, ByVal Col As Collection, ByVal Plane As PartFeaturesALL.PlanesCI, ByVal objRefPlane As Object, _
                               ByRef objDirMap As Object, ByVal strSketchName As String, ByVal objAxis As LineCI, ByVal mUnits As Double, _
                               Optional ByVal RotateRad As Single = 0) As Object
        ' The Nothing check comes before any profile is inserted, so a missing collection leaves
        ' the part with no new empty profile.
        If Col Is Nothing Then Return Nothing
        ' The field is set before the entities are drawn because the drawing routine works on the
        ' open profile rather than on a profile passed in.
        m_objOpenSketch = InsertNewSketch(objPart, Plane, objRefPlane)
        If m_objOpenSketch Is Nothing Then Return Nothing
        ' The returned profile is not used here; the module field is what gets named and returned.
        DrawSketchEntitiesOnly(objPart, Col, mUnits, RotateRad)
        If objAxis IsNot Nothing Then
            ' The axis is drawn after the entities and is never stored in their slot array, so the
            ' slot offsets in Col stay valid. Its coordinates are used as given, without
            ' RotateRad. The final True makes it a construction line. When objAxis is Nothing,
            ' objDirMap keeps whatever value the caller passed in.
            objDirMap = CreateLineCI(objPart, m_objOpenSketch, objAxis.Xs, objAxis.Ys, objAxis.Zs, Nothing, objAxis.Xe, objAxis.Ye, objAxis.Ze, Nothing, mUnits, True)
        End If
        ' Naming happens last, once the axis line has been added as well.
        SetName(m_objOpenSketch, strSketchName)
        Return m_objOpenSketch
    End Function

    ''' <summary>
    ''' Draws every entity in Col into one profile and applies up to three relations and three
    ''' dimensions or constraints per entity. Returns the profile object, or Nothing when Col is
    ''' Nothing. An empty Col still returns the open profile.
    ''' </summary>
    Public Function DrawSketchEntitiesOnly(ByVal objPart As Object, ByVal Col As Collection, _
                                           ByVal mUnits As Double, _
                                           ByVal RotateRad As Single) As Object
        If Col Is Nothing Then Return Nothing
        ' Slot counter. It starts at 0 and is raised before each store, so the first drawn entity
        ' lands in slot 1.
        Dim i As Short
        Dim oEntitie As Object
        ' Declaring with Col.Count gives Col.Count + 1 slots. Slot 0 is never filled. With 3
        ' entities, slots 1 to 3 hold them, and there is room even if every entity is drawn.
        Dim oSketch(Col.Count) As Object
        ' This one object, the profile DrawSketch opened, goes into every create, constraint and
        ' dimension call, so all entities and relations land in the same profile.
        Dim lProfile As Object = GetOpenSketch(objPart)
        ' These start at None and are read again from the entity for each of its three relation
        ' slots.
        Dim nRes As EntitiesCI.Restraints = EntitiesCI.Restraints.None
        Dim mType As EntitiesCI.DimensionOrient = EntitiesCI.DimensionOrient.None
        For Each oEntitie In Col
            'Draw the sketch
            Dim Xs, Ys, Xe, Ye As Double
            Dim x1, y1, x2, y2 As Double
            Dim dim1 As Object = Nothing 'selected first constraint dimension 
            Dim dim2 As Object = Nothing 'selected second constraint dimension 
            Dim w As Boolean
            ' Only lines, circles, arcs and splines create geometry and take a slot. A RectangleCI
            ' or any other type is skipped without advancing i, so later partner offsets must not
            ' count it.
            If TypeOf oEntitie Is LineCI Then
                ' Rotates the start and end points within the sketch plane by RotateRad, clockwise
                ' for a positive angle. For example, with RotateRad equal to pi/2, the point (1,
                ' 0) becomes (0, -1). The Z values are passed through unchanged.
                x1 = oEntitie.xs * Math.Cos(RotateRad) + oEntitie.ys * Math.Sin(RotateRad)
                y1 = -(oEntitie.xs) * Math.Sin(RotateRad) + oEntitie.ys * Math.Cos(RotateRad)
                x2 = oEntitie.xe * Math.Cos(RotateRad) + oEntitie.ye * Math.Sin(RotateRad)
                y2 = -(oEntitie.xe) * Math.Sin(RotateRad) + oEntitie.ye * Math.Cos(RotateRad)

                ' The slot index is raised before the create call so that oSketch(i) refers to
                ' this line in every relation below.
                i += 1
                ' Draw the sketch
                oSketch(i) = CreateLineCI(objPart, lProfile, x1, y1, oEntitie.Zs, dim1, x2, y2,
                                              oEntitie.Ze, dim2, mUnits, oEntitie.Construction)

                Xs = x2 : Ys = y2
                ' k runs 0, 1 and 2. Each value reads one entry from the entity's Restraint,
                ' DimensionType, DimensionPartner, Dimx, dimy, dimZ and DimensionName arrays. This
                ' gives up to three relations and three dimensions per line.
                Dim k As Short = 0
                Do
                    '-------- add relations to the sketch
                    nRes = oEntitie.Restraint(k)
                    Select Case nRes
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, lProfile, oSketch(i))
                        Case EntitiesCI.Restraints.Horizontal
                            ConstraintHorizontalCI(objPart, lProfile, oSketch(i))
                        Case EntitiesCI.Restraints.None
                        Case EntitiesCI.Restraints.Vertical
                            ConstraintVerticalCI(objPart, lProfile, oSketch(i))
                    End Select

                    '-----  add dimensions, constraints or external relations here ------------------------
                    mType = oEntitie.DimensionType(k)
                    Select Case mType
                        Case EntitiesCI.DimensionOrient.FreeLengthAngle
                            dim2 = Nothing
                            w = True
                            ' A partner of 0 anchors the dimension to the part origin and clears
                            ' w. A partner of -1 leaves dim2 as Nothing with w True. Any other
                            ' value is a count of slots back from this entity.
                            If oEntitie.DimensionPartner(k) = 0 Then
                                dim2 = GetOrigin(objPart)
                                w = False
                            ElseIf oEntitie.DimensionPartner(k) = -1 Then
                                GoTo 1
                            Else
                                ' The partner is an offset back through the slot array. For
                                ' example, with i = 5 and a partner of 2, dim2 is oSketch(3), the
                                ' entity drawn two slots earlier.
                                dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                            End If
                                '-------add distance and angle dimensions------------
1:
                                '	dim	-- the dimensioned sketch line or plane
                                '	dim2--  the dimension end sketch start point is anchored to	
                            ciAddDimensionAtAngle(objPart, lProfile, oSketch(i), _
                                                      dim2, w, oEntitie.Dimx(k) * mUnits, _
                                                      oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))

                        ' Unlike the other partnered dimensions, a partner of 0 is not treated as
                        ' the origin here. Only -1 leaves the second line as Nothing; any other
                        ' value is used as a back offset.
                        Case EntitiesCI.DimensionOrient.TwoLineAngle
                            dim2 = Nothing
                            Select Case oEntitie.DimensionPartner(k)
                                Case -1

                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                            End Select
                                'add two line angle dimension
                            ciAddDimensionTwoLineAngle(objPart, lProfile, oSketch(i), _
                                                           dim2, oEntitie.Dimx(k) * mUnits, _
                                                           oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))

                        ' The free-length dimensions take no partner. Only the scaled position and
                        ' the name are passed.
                        Case EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            'add a FreeLengThHorizontal dimension
                            ciAddFreeLengthHorizontalDimension(objPart, lProfile, oSketch(i), _
                                                                   oEntitie.Dimx(k) * mUnits, oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))

                        Case EntitiesCI.DimensionOrient.FreeLengthVertical
                            'add a Free Length Vertical dimension
                            ciAddFreeLengthVerticalDimension(objPart, lProfile, oSketch(i), _
                                                                 oEntitie.Dimx(k) * mUnits, oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))

                        Case EntitiesCI.DimensionOrient.Diameter
                                ciAddDiameterDimension(objPart, lProfile, oSketch(i), oEntitie.Dimx(k) * mUnits, oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, _
                                                       oEntitie.DimensionName(k))
                        ' The partner rules match the angle case: 0 means the origin with w False,
                        ' -1 means no partner, and any other value is a back offset.
                        Case EntitiesCI.DimensionOrient.Horizontal
                            dim2 = Nothing
                            w = True
                            If oEntitie.DimensionPartner(k) = 0 Then
                                dim2 = GetOrigin(objPart)
                                w = False
                            ElseIf oEntitie.DimensionPartner(k) = -1 Then
                                GoTo 2
                            Else
                                dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                            End If

2:
                                ciAddHorizontalDimension(objPart, lProfile, oSketch(i), dim2, w, oEntitie.Dimx(k) * mUnits, _
                                                                                                 oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))
                        ' This follows the same partner rules as the horizontal case above.
                        Case EntitiesCI.DimensionOrient.Vertical
                            dim2 = Nothing
                            w = True
                            If oEntitie.DimensionPartner(k) = 0 Then
                                dim2 = GetOrigin(objPart)
                                w = False
                            ElseIf oEntitie.DimensionPartner(k) = -1 Then
                                GoTo 3
                            Else
                                dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                            End If

3:
                                ciAddVerticalDimension(objPart, lProfile, oSketch(i), dim2, w, _
                                                           oEntitie.Dimx(k) * mUnits, oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, oEntitie.DimensionName(k))
                        ' The partner is used directly as a back offset with no origin or -1
                        ' handling. It must therefore be a positive count of slots to an entity
                        ' that has already been drawn. The same rule holds for every constraint
                        ' below that indexes oSketch this way.
                        Case EntitiesCI.DimensionOrient.Equal
                                ConstraintEqualCI(objPart, lProfile, oSketch(i), _
                                                  oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Parallel
                                '	add mParallel
                                ConstraintParallelCI(objPart, lProfile, oSketch(i), _
                                                     oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Symmetrical
                                '  symmetry is used if a circle or arc center is made symmetrical with two (2) donner centers

                        Case EntitiesCI.DimensionOrient.Tangent
                                '	add mTangent
                                ConstraintTangentCI(objPart, lProfile, oSketch(i), _
                                                    oSketch(i - oEntitie.DimensionPartner(k)))

                        ' Concentric has no -1 case. A partner of 0 ties the line to the origin
                        ' with w False; otherwise the partner is a back offset with w True.
                        Case EntitiesCI.DimensionOrient.Concentric
                            Select Case oEntitie.DimensionPartner(k)
                                Case 0
                                    dim2 = GetOrigin(objPart)
                                    w = False
                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                                    w = True
                            End Select
                                'entity2 can either be another sketch entity center Or Origin
                                ConstraintConcentricCI(objPart, lProfile, oSketch(i), CType(dim2, Object), w)

                        Case EntitiesCI.DimensionOrient.Coincident
                                'coincident constraint
                                ConstraintCoincidentCI(objPart, lProfile, oSketch(i), oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Colinear
                            'Colinear (line to line)Add colinear
                            ConstraintColinearCI(objPart, lProfile, oSketch(i), _
                                                 oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Perpendicular
                            'add perpendicular
                            ConstraintPerpendicularCI(objPart, lProfile, oSketch(i), _
                                                      oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Middle
                            'add Middle (point on line center)
                            ConstraintMiddleCI(objPart, lProfile, oSketch(i), _
                                               oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Pierce
                            'Pierce point to line)
                            ConstraintPierceCI(objPart, lProfile, oSketch(i), _
                                               oSketch(i - oEntitie.DimensionPartner(k)))

                    End Select
                    ' The loop body runs before its test, so all three slots are always read, even
                    ' when the earlier ones hold None.
                    k += 1
                Loop While k <= 2
            ElseIf TypeOf oEntitie Is CircleCI Then
                ' The slot index is raised before the circle is stored, so partner offsets from
                ' later entities count this circle.
                i += 1
                ' Draw the sketch
                oSketch(i) = CreateCircleCI(objPart, lProfile, oEntitie.Xc, oEntitie.Yc, oEntitie.Zc, oEntitie.Diameter, mUnits, oEntitie.Construction)
                Dim k As Short = 0
                Do

                    '-------- add relations to the sketch
                    nRes = oEntitie.Restraint(k)
                    ' For circles, only the Fixed restraint makes a call. Horizontal, Vertical and
                    ' None add nothing.
                    Select Case nRes
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, lProfile, oSketch(i))
                        Case EntitiesCI.Restraints.Horizontal
                        Case EntitiesCI.Restraints.None
                        Case EntitiesCI.Restraints.Vertical
                    End Select

                        'add dimensions, constraints or external relations here
                        'for holes this should be derived by the algorithims
                        '-----  add dimensions, constraints or external relations here ------------------------

                        mType = oEntitie.DimensionType(k)
                    ' Circles act only on Diameter and Concentric. Any other DimensionType value
                    ' in a slot is ignored.
                    Select Case mType
                        Case EntitiesCI.DimensionOrient.Diameter
                            ciAddDiameterDimension(objPart, lProfile, oSketch(i), oEntitie.Dimx(k) * mUnits, oEntitie.dimy(k) * mUnits, oEntitie.dimZ(k) * mUnits, _
                                                   oEntitie.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Concentric
                            'if partner is zero conc is to the origin
                            Select Case oEntitie.DimensionPartner(k)
                                Case 0
                                    ' When the partner is 0, the circle is made concentric with
                                    ' the part origin.
                                    dim2 = GetOrigin(objPart)
                                    w = False
                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                                    w = True
                            End Select
                            ConstraintConcentricCI(objPart, lProfile, oSketch(i), CType(dim2, Object), w)

                    End Select
                    k += 1
                Loop While k <= 2
            ElseIf TypeOf oEntitie Is RectangleCI Then
            ElseIf TypeOf oEntitie Is ArcByCSECI Then
                ' The Direction value is passed with the centre, start and end points to choose
                ' how the arc runs between its end points.
                i += 1
                oSketch(i) = CreateArcCI(objPart, lProfile, oEntitie.Xc, oEntitie.Yc, oEntitie.Zc, oEntitie.Xs, oEntitie.Ys, oEntitie.Zs, Nothing, _
                                         oEntitie.Xe, oEntitie.Ye, oEntitie.Ze, Nothing, mUnits, oEntitie.Construction, oEntitie.Direction)

                Dim k As Short = 0
                Do
                    '-------- add relations to the sketch
                    nRes = oEntitie.Restraint(k)
                    ' Only Fixed is acted on for arcs. The other restraint values make no call.
                    If nRes = EntitiesCI.Restraints.Fixed Then
                        ConstraintFixedCI(objPart, lProfile, oSketch(i))
                    End If

                    'add dimensions, constraints or external relations here
                    mType = oEntitie.DimensionType(k)
                    Select Case mType
                        Case EntitiesCI.DimensionOrient.Diameter
                            ' Arc dimensions are passed 0, 0, 0 as their position, so the entity's
                            ' Dimx, dimy and dimZ values are not read for arcs.
                            ciAddDiameterDimension(objPart, lProfile, oSketch(i), 0, 0, 0, oEntitie.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Horizontal
                            ' Arcs have no -1 case here. A partner of 0 means the origin with w
                            ' False; any other value is a back offset with w True.
                            Select Case oEntitie.DimensionPartner(k)
                                Case 0
                                    dim2 = GetOrigin(objPart)
                                    w = False
                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                                    w = True
                            End Select
                            ciAddHorizontalDimension(objPart, lProfile, oSketch(i), dim2, w, 0, _
                                                           0, 0, oEntitie.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Vertical
                            Select Case oEntitie.DimensionPartner(k)
                                Case 0
                                    dim2 = GetOrigin(objPart)
                                    w = False
                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                                    w = True
                            End Select
                            ciAddVerticalDimension(objPart, lProfile, oSketch(i), dim2, w, _
                                                       0, 0, 0, oEntitie.DimensionName(k))
                        ' Arcs use the same back-offset rule as lines for Equal, Parallel, Tangent
                        ' and Coincident, so the partner must already have been drawn.
                        Case EntitiesCI.DimensionOrient.Equal
                            ConstraintEqualCI(objPart, lProfile, oSketch(i), _
                                              oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Parallel
                            'add mParallel
                            ConstraintParallelCI(objPart, lProfile, oSketch(i), _
                                                 oSketch(i - oEntitie.DimensionPartner(k)))

                        Case EntitiesCI.DimensionOrient.Symmetrical
                        Case EntitiesCI.DimensionOrient.Tangent
                            'add mTangent
                            ConstraintTangentCI(objPart, lProfile, oSketch(i), _
                                                oSketch(i - oEntitie.DimensionPartner(k)))

                        ' Concentric for arcs follows the circle rule: 0 means the origin, and any
                        ' other value is a back offset.
                        Case EntitiesCI.DimensionOrient.Concentric
                            Select Case oEntitie.DimensionPartner(k)
                                Case 0
                                    dim2 = GetOrigin(objPart)
                                    w = False
                                Case Else
                                    dim2 = oSketch(i - oEntitie.DimensionPartner(k))
                                    w = True
                            End Select
                                ConstraintConcentricCI(objPart, lProfile, oSketch(i), CType(dim2, Object), w)

                        Case EntitiesCI.DimensionOrient.Coincident
                                ConstraintCoincidentCI(objPart, lProfile, oSketch(i), oSketch(i - oEntitie.DimensionPartner(k)))

                    End Select
                    ' As with lines, three slots are read per arc, from 0 to 2.
                    k += 1
                Loop While k <= 2

            ElseIf TypeOf oEntitie Is SplineCI Then
                ' The spline is drawn in 2-d through its x, y pairs.
                Dim f As SplineCI
                ' The cast gives typed access to DB, the point data handed to the spline creator.
                f = CType(oEntitie, SplineCI)
                Dim Col1 As Object = New Object
                    ' The spline takes a slot, so offsets from later entities count it. A
                    ' RectangleCI does not take a slot and is skipped when offsets are counted.
                    i += 1
                ' Only the spline's DB and mUnits are used. No restraints or dimensions are read
                ' for splines, and RotateRad is not applied to their points.
                oSketch(i) = CreateSplineCI(objPart, lProfile, f.DB, mUnits, True)
            End If
        Next
        ' The profile object is returned even when no entity created any geometry, for example
        ' when Col is empty or holds only rectangles.
        Return lProfile
    End Function
#End Region

End Module
