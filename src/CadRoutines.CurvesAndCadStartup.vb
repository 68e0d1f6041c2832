Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeConstants
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports SolidEdgeAssembly

Partial Module CadRoutines


#Region "Global CAD variables"
#End Region

    ''' <summary>
    ''' Constructs a spline in 2d or space based upon the specified array of points. Solid Edge 2019
    ''' </summary>
    ''' <param name="objCadPart">The Part document or assembly document will be searched for this object.</param>
    ''' <param name="objSketch">Part document- the profile, assembly document- the sketch.</param>
    ''' <param name="myArray">A Double array; must have at least 2 points.</param>
    ''' <param name="mUnits">Conversion factor between what is in the array and document.</param>
    ''' <param name="Construction">Optional. Not used.</param>
    ''' <param name="Fixed">Optional. Not used.</param>
    ''' <param name="RotateRad">Optional. Not used.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function CreateSplineCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, _
                                  ByVal mUnits As Double, ByVal Is2d As Boolean, _
                                  Optional ByVal Construction As Boolean = False, Optional ByVal Fixed As Boolean = False, _
                                  Optional ByVal RotateRad As Single = 0, Optional ByVal myName As String = "") As Object
        Dim objSpline2d As SolidEdgeFrameworkSupport.BSplineCurve2d
        If Is2d Then
            Dim i As Integer
            Dim X As Double = Nothing
            Dim Y As Double = Nothing
            Dim kLast As Double = Nothing
            Dim jLast As Double = Nothing
            Dim NMaxKey As Integer
            Dim maxKey As Double()
            Dim LComp As Double()
            Dim objSpline As Object
            Dim objPart As SolidEdgePart.Profile
            objPart = objCadPart.ProfileSets.Add.Profiles.Add(pRefPlaneDisp:=objCadPart.RefPlanes.item(1))
            ' Starting at -1 makes the first kept point land in maxKey(0) and maxKey(1).
            NMaxKey = -1
            ReDim maxKey(0)

            'Load Control Points
            For i = 0 To myArray.Length / 2 - 1
                X = myArray(i * 2)
                Y = myArray(i * 2 + 1)
                ' A point closer than 0.0001 (after scaling) to the last kept point is skipped.
                ' Example: with mUnits 0.0254, (1, 1) then (1, 1.002) are 0.0000508 apart, so the
                ' second is dropped. The first point is always kept.
                If NMaxKey >= 0 And Length(kLast, jLast, X, Y) * mUnits < 0.0001 Then
                    ' Leaves the count unchanged, so the skipped point takes no slot in maxKey.
                    NMaxKey = NMaxKey + 1 - 1
                Else
                    NMaxKey = NMaxKey + 1
                    ReDim Preserve maxKey(NMaxKey * 2 + 1)
                    maxKey(NMaxKey * 2) = X
                    maxKey(NMaxKey * 2 + 1) = Y
                    kLast = X
                    jLast = Y
                End If
            Next i

            'Draw the Spline
            ReDim LComp(maxKey.Length - 1)
            ' maxKey holds unscaled input; scaling by mUnits happens only here. Even indexes are X
            ' and odd indexes are Y.
            For iPoint As Short = 0 To maxKey.Length - 1
                If IsEven(iPoint) Then
                    LComp(iPoint) = maxKey(iPoint) * mUnits
                Else
                    LComp(iPoint) = (maxKey(iPoint)) * mUnits
                End If
            Next iPoint
            ' Order 4 gives a cubic B-spline. ArraySize is a point count, not an element count: 5
            ' kept points give 10 doubles and ArraySize 5.
            objSpline = objSketch.BSplineCurves2d.AddByPoints(Order:=4, ArraySize:=LComp.Length / 2, Array:=LComp)
            Return objSpline
        Else
            '
            '1) Set the B spline's 3d points
            '2) Set its keypoint types (start/middle/end)
            '3) Specify whether there are any control point vectors (tangent constraints)
            '4) Set whether the point is owned by an existing plane (unused here)
            '5) Whether the curve is a construction curve or not

            Dim myStartPoint As Short
            Dim myLoop As Short
            ' For names beginning "CurveSS", the last X,Y,Z triple is dropped. myLoop removes one
            ' key point and myStartPoint ends the copy three doubles early. Example: 12 doubles (4
            ' points) give NumComp1 = 3, ControlPoints(0..8), and i = 0, 3, 6.
            If Left(myName, 7) = "CurveSS" Then
                myLoop = 1
                myStartPoint = 4
            Else
                myLoop = 0
                myStartPoint = 1
            End If
            ' Under Option Strict Off the Double result is rounded into a Short. For example, 12 /
            ' 3 - 0 gives 4.
            Dim NumComp1 As Short = myArray.Length / 3 - myLoop
            'set the values in the spline so they are scaled



            Dim doc As PartDocument = objCadPart
            Dim objConstructions2 As Constructions = doc.Constructions
            Dim objKeyPointCurves As SolidEdgePart.KeyPointCurves
            objKeyPointCurves = objConstructions2.KeyPointCurves

            Dim ControlPoints() As Double
            ' Without "CurveSS", the same 12 doubles give ControlPoints(0..11) and i = 0, 3, 6, 9,
            ' one triple per key point.
            ReDim ControlPoints(myArray.Length - myStartPoint)

            ' Each input (x, y, z) is stored as (x, -z, y) times mUnits, a 90 degree turn about X.
            ' Example: (1, 2, 3) becomes (1, -3, 2) before scaling.
            For i As Short = 0 To myArray.Length - myStartPoint Step 3
                ControlPoints(i + 0) = myArray(i + 0) * mUnits  'X is the same
                ControlPoints(i + 2) = myArray(i + 1) * mUnits  'Y becomes Z
                ControlPoints(i + 1) = -myArray(i + 2) * mUnits  'Z becomes Y
            Next

            Dim KeyPointTypes() As SolidEdgeConstants.KeyPointType
            ReDim KeyPointTypes(NumComp1 - 1)

            Dim PointTypes() As SolidEdgePart.PointTypeConstants
            ReDim PointTypes(NumComp1 - 1)

            Dim bArray(0 To NumComp1 - 1) As Object 'spline planes attached
            Dim ptEdges As SolidEdgeGeometry.Edges = Nothing
            Dim ptEdge As SolidEdgeGeometry.Edge
            ' The first model must already hold a revolved protrusion with at least three edges.
            ' Its edges 1 and 3 anchor the start and end key points, and middle points stay
            ' unattached.
            ptEdges = doc.Models.Item(1).RevolvedProtrusions.Item(1).Edges(SolidEdgeGeometry.FeatureTopologyQueryTypeConstants.igQueryAll)
            ptEdge = ptEdges.Item(3)

            'Load the key point types
            For i As Short = 0 To NumComp1 - 1
                If i = 0 Then 'Starting point
                    KeyPointTypes(i) = SolidEdgeConstants.KeyPointType.igKeyPointStart
                    PointTypes(i) = SolidEdgePart.PointTypeConstants.igFreePoint
                    bArray(i) = ptEdges.Item(1)
                ElseIf i = NumComp1 - 1 Then 'Ending point
                    KeyPointTypes(i) = SolidEdgeConstants.KeyPointType.igKeyPointEnd
                    PointTypes(i) = SolidEdgePart.PointTypeConstants.igFreePoint
                    bArray(i) = ptEdges.Item(3)
                Else ' Middle point
                    KeyPointTypes(i) = SolidEdgeConstants.KeyPointType.igKeyPointMiddle
                    PointTypes(i) = SolidEdgePart.PointTypeConstants.igFreePoint
                    bArray(i) = Nothing
                End If
            Next i

            Dim myKeyPoint As SolidEdgePart.KeyPointCurve = Nothing
            If Left(myName, 7) = "CurveSS" Then
                ' "CurveSS" curves get cubic parabolic end tangents, and all other curves get
                ' end-direction tangents.
                myKeyPoint = objConstructions2.KeyPointCurves.AddEx(NumComp1, PointTypes, bArray, KeyPointTypes, ControlPoints, SolidEdgePart.KeypointEndConditionConstants.igKeyPointTangentCubicParabolic, SolidEdgePart.KeypointEndConditionConstants.igKeyPointTangentCubicParabolic)
            Else
                myKeyPoint = objConstructions2.KeyPointCurves.AddEx(NumComp1, PointTypes, bArray, KeyPointTypes, ControlPoints, SolidEdgePart.KeypointEndConditionConstants.igKeyPointTangentEndDirection, SolidEdgePart.KeypointEndConditionConstants.igKeyPointTangentEndDirection)
            End If

            ' The name is set only when AddEx returned a curve.
            If Not (myKeyPoint Is Nothing) Then
                myKeyPoint.Name = myName
            End If
            Return myKeyPoint


        End If

    End Function

    ''' <summary>
    ''' For the object objSketch, constructs an arc based upon the specified start and end points. Solid Edge V19
    ''' </summary>
    ''' <param name="objCadPart">The Part document or assembly document will be searched for this object.</param>
    ''' <param name="objSketch">Part document- the profile, assembly document- the sketch.</param>
    ''' <param name="Xc">Specifies the X location of the center of the arc.</param>
    ''' <param name="Yc">Specifies the Y location of the center of the arc.</param>
    ''' <param name="Zc">Specifies the Z location of the center of the arc.</param>
    ''' <param name="Xs">Specifies the X location of the start of the arc.</param>
    ''' <param name="Ys">Specifies the Y location of the start of the arc.</param>
    ''' <param name="Zs">Specifies the Z location of the start of the arc.</param>
    ''' <param name="Xe">Specifies the X location of the end of the arc.</param>
    ''' <param name="Ye">Specifies the Y location of the end of the arc.</param>
    ''' <param name="Ze">Specifies the Z location of the end of the arc.</param>
    ''' <param name="mUnits">Conversion factor between what is in the array and document.</param>
    ''' <param name="Construction">Optional.</param>
    ''' <param name="Direction">Optional.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function CreateArcCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, _
                                 ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, ByVal objStartPoint As Object, ByVal Xe As Double, ByVal Ye As Double, ByVal Ze As Double, ByVal objEndPoint As Object, _
                                 ByVal mUnits As Double, _
                                 Optional ByVal Construction As Boolean = False, Optional ByVal Direction As Short = 0) As Object
        If objSketch Is Nothing Then Return Nothing
        ' A positive Direction passes start then end. Zero or a negative value swaps them, which
        ' draws the other arc between the same two points about the center.
        If Direction > 0 Then
            Return objSketch.Arcs2d.AddByCenterStartEnd(Xc * mUnits, Yc * mUnits, Xs * mUnits, Ys * mUnits, Xe * mUnits, Ye * mUnits)
        Else
            Return objSketch.Arcs2d.AddByCenterStartEnd(Xc * mUnits, Yc * mUnits, Xe * mUnits, Ye * mUnits, Xs * mUnits, Ys * mUnits)
        End If
    End Function

    Private Function CreateCircleCI(ByVal objCadPart As Object, ByVal objSketch As Object, _
                                    ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, _
                                    ByVal dblDiameter As Double, _
                                    ByVal mUnits As Double, _
                                    Optional ByVal Construction As Boolean = False) As Object

        Dim objPartDoc As SolidEdgePart.PartDocument
        Dim objPart As SolidEdgePart.Profile
        objPartDoc = objCadPart
        ' objSketch must be a Profile, because Circles2d is called through that type.
        objPart = objSketch
        Dim objCircle2d As SolidEdgeFrameworkSupport.Circle2d = Nothing

        ' AddByCenterRadius takes a radius, so the diameter is halved before scaling. Example:
        ' diameter 10 with mUnits 0.001 gives radius 0.005.
        objCircle2d = objPart.Circles2d.AddByCenterRadius(Xc * mUnits, Yc * mUnits, dblDiameter / 2 * mUnits)

        Return objCircle2d
    End Function

    Private Sub ConstructionCI(ByVal Line As Object, ByVal IsConstruction As Boolean)
        ' When IsConstruction is False, the element's style is left as it is.
        If IsConstruction Then
            Dim myStyle As SolidEdgeFrameworkSupport.GeometryStyle2d
            myStyle = Line.Style
            ' ToArgb packs alpha, red, green and blue into one Integer for LinearColor.
            myStyle.LinearColor = Drawing.Color.BlanchedAlmond.ToArgb
            myStyle.DashStrokePercent = 10
            myStyle.DashName = "Dash Dot Dot"
            myStyle.Width = 0.00013
        End If
    End Sub
#Region "Initial Solid Edge Part routines"
    'Default - Determines whether a CAD system is running. Solid Edge V19.
    ''' <summary>
    ''' Is CAD running? Solid Edge V20.
    ''' </summary>
    Public Function IsCADRunning() As Boolean
        ' Local variables.

        Dim n As Boolean
        Return n
    End Function

    'Default - Gets a running CAD application object. Solid Edge V19.
    ''' <summary>
    ''' Gets the Solid Edge Application, starting it if it is not running. Returns Nothing if this version of Solid Edge is not supported.
    ''' </summary>
    ''' <param name="blnStartIfNotRunning">Not used; the application is always started if it is not running.</param>
    ''' <param name="blnForceReconnect">Not used.</param>
    ''' <returns></returns>
    Public Function GetCAD(blnStartIfNotRunning As Boolean, blnForceReconnect As Boolean) As Object
        ' Local variables.

        Static objCAD As SolidEdgeFramework.Application = Nothing
        ' This Static local hides the module-level objCAD of the same name and keeps its value
        ' between calls. A cached connection that no longer answers, because the user closed the
        ' application, is dropped so that the lines below connect again.
        Try
            If Not objCAD Is Nothing Then objCAD.Version.ToString()
        Catch exp As Exception
            objCAD = Nothing
        End Try
        If objCAD Is Nothing Then
            Try
                objCAD = Marshal.GetActiveObject("SolidEdge.Application")
            Catch exp As Exception
                Try
                    ' If both attaching and starting fail, the error is swallowed and Nothing is
                    ' returned without any message.
                    objCAD = CreateObject("SolidEdge.Application")
                Catch exp_0 As Exception
                End Try
            End Try
        End If

        If Not objCAD Is Nothing Then
            ' The number in the first three characters of the Solid Edge Version string is
            ' compared with this assembly's minor version number. Clearing objCAD here makes the
            ' Static cache empty, so the next call tries to connect again.
            If Val(Left$(objCAD.Version, 3)) > My.Application.Info.Version.Minor Then
                MsgBox("This version of BraleNexSE is not compatible with this version of Solid Edge.", MsgBoxStyle.Critical)
                objCAD = Nothing
            End If
        End If

        Return objCAD
    End Function

    ''' <summary>
    ''' Starts a new Solid Edge Assembly Document
    ''' </summary>
    ''' <param name="objCAD">The Solid Edge Application</param>
    ''' <param name="myUnits">A string that determines the units of the document: "in" or "IN" for inches, otherwise millimeters.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Public Function StartNewAssembly(ByVal objCAD As Object, ByVal myUnits As String) As Object
        Dim NewAssy As SolidEdgeAssembly.AssemblyDocument
        Dim Documents As Documents
        Dim strAsmFilename As String = ""
        Dim strPartFilename As String = ""
        Dim blnCreatePart As Boolean = False
        ' With no assembly template set, the routine returns Nothing before any document is
        ' created.
        If objOptions.strTemplateFileAssembly = "" Then
            MessageBox.Show("Template for the assembly is empty. Specify a template in the EvroRixSE menu item CAD>Assembly template file...", "EvroRixSE", MessageBoxButtons.OK)
            Return Nothing
        End If
        strAsmFilename = objOptions.strTemplateFileAssembly
        Try
            Documents = objCAD.Documents
            NewAssy = Documents.Add("SolidEdge.AssemblyDocument", strAsmFilename)
            ' Only the first UnitsOfMeasure entry is changed.
            With NewAssy.UnitsOfMeasure
                ' The match is case-sensitive for "in" and "IN" only. "In" or "inch" falls through
                ' to the millimetre settings.
                Select Case myUnits
                    Case "in", "IN"
                        .Item(1).Units = 0
                        .Item(1).Precision = 5
                    Case Else
                        .Item(1).Units = 17
                        .Item(1).Precision = 4
                End Select
            End With
            Return NewAssy
        Catch exp As Exception
            Return Nothing
        End Try
    End Function

    Private Sub SetPlaneNames(ByVal objAnyThing As Object, ByVal blnAssy As Boolean)


    End Sub

    ''' <summary>
    ''' Starts a new Solid Edge Part Document suitable for use with EvroRixSE.
    ''' </summary>
    ''' <param name="objCAD">The Solid Edge Application.</param>
    ''' <param name="myUnits">A string that determines the units of the document: "in" or "IN" for inches, otherwise millimeters.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function StartNewPart(objCAD As Object, myUnits As String) As Object
        If objOptions.Template_File_for_Component <> "" Then
            Dim objPartDoc As SolidEdgePart.PartDocument
            Try
                objPartDoc = objCAD.Documents.Add("SolidEdge.PartDocument", objOptions.strTemplateFilePart)
                ' The reference returned by Add is replaced with whatever document is active at
                ' this point.
                objPartDoc = objCAD.ActiveDocument
                objCAD.Visible = True
                Pause(500)
                With objPartDoc.UnitsOfMeasure
                    Select Case myUnits
                        Case "in", "IN"
                            .Item(1).Units = 0
                            .Item(1).Precision = 5
                        Case Else
                            .Item(1).Units = 17
                            .Item(1).Precision = 4
                    End Select
                End With
                objPartDoc.ModelingMode = SolidEdgePart.ModelingModeConstants.seModelingModeOrdered
                Return objPartDoc
            Catch exp As Exception
                Return Nothing
            End Try
        Else
            MessageBox.Show("A new part could not be started. The template file must be specified in the CAD menu.", "EvroRixSE", MessageBoxButtons.OK)
            Return Nothing
        End If
    End Function
    'Default - Inserts a new sketch based upon a specified plane. Solid Edge V19.
    ''' <summary>
    ''' Default - Inserts a new sketch based upon a specified plane. Solid Edge V19.
    ''' </summary>
    ''' <param name="objPart">The Part document.</param>
    ''' <param name="Plane">The reference plane used when objPlane is Nothing.</param>
    ''' <param name="objPlane">The plane to sketch on, or Nothing.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function InsertNewSketch(objPart As Object, Plane As PartFeaturesALL.PlanesCI, objPlane As Object) As Object
        ' Local variables.
        Dim X As SolidEdgePart.Profile
        If objPlane Is Nothing Then
            ' Origin and Top both use RefPlanes(1), Front uses 3 and Right uses 2. Any other Plane
            ' value leaves X as Nothing.
            Select Case Plane
                Case PartFeaturesALL.PlanesCI.Origin
                    X = objPart.Sketches.Add.Profiles.Add(pRefPlaneDisp:=objPart.RefPlanes(1))
                Case PartFeaturesALL.PlanesCI.Front
                    X = objPart.Sketches.Add.Profiles.Add(pRefPlaneDisp:=objPart.RefPlanes(3))
                Case PartFeaturesALL.PlanesCI.Right
                    X = objPart.Sketches.Add.Profiles.Add(pRefPlaneDisp:=objPart.RefPlanes(2))
                Case PartFeaturesALL.PlanesCI.Top
                    X = objPart.Sketches.Add.Profiles.Add(pRefPlaneDisp:=objPart.RefPlanes(1))
            End Select
        Else
            ' A plane passed in takes precedence over the Plane argument.
            X = objPart.Sketches.Add.Profiles.Add(objPlane)
        End If

        Return X
    End Function

    'Default - Exits sketch mode (closes the sketch). Solid Edge V19.
    ''' <summary>
    ''' Exits sketch mode. Not needed in Solid Edge; always returns False.
    ''' </summary>
    ''' <param name="objCadPart">The Part document.</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function DeactivateSketch(ByVal objCadPart As Object) As Boolean
        ' Local variables.
        Dim K As Boolean

        Return K
    End Function

    'Default - Inserts a loft feature. Solid Edge V19.
    ''' <summary>
    ''' Inserts a loft feature. DOES NOTHING IN SOLID EDGE!
    ''' </summary>
    ''' <param name="objCadPart">The Part document.</param>
    ''' <param name="objCol">A collection of loft section.</param>
    ''' <param name="Name">Not used</param>
    ''' <param name="IsCut">Not used</param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Function InsertLoft(ByVal objCadPart As Object, ByVal objCol As Collection, ByVal Name As String, ByVal IsCut As Boolean) As Object
        ' Local variables.
        Dim objFeature As Object

        objFeature = Nothing
        Return Nothing
    End Function

#End Region
#Region "Initial Solid Edge Helix and Point routines"
    ''' <summary>
    ''' Name of a base plane by its PlanesCI number: Origin and Top give the top plane, Front and
    ''' Right their own. GetPlaneObjectByName turns the name back into the reference plane.
    ''' </summary>
    Private Function strPlane(ByVal objPart As Object, ByVal Index As Short) As String
        ' Local variables.
        Dim strPlanes() As String = {strTopPlanePart, strFrontPlanePart, strTopPlanePart, strRightPlanePart}
        Return strPlanes(Index)
    End Function
#End Region

#Region "Creation and modification of Points and Lines and Circles (Not coils)"
    ''' <summary>
    ''' A missing line returns quietly, and the relation that is created is not kept.
    ''' </summary>
    Private Sub ConstraintVerticalCI(ByVal objPart As Object, ByVal objSketchAISE As Object, ByVal objLine As Object)
        If objLine Is Nothing Then Return
        Dim Relations As Relations2d
        Relations = objSketchAISE.Relations2d
        Dim Relation As Object
        Relation = Relations.AddVertical(objLine)
    End Sub

    Private Sub ConstraintHorizontalCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objLine As Object)
        If objLine Is Nothing Then Return
        Dim Relations As Relations2d
        Relations = objSketchAI.Relations2d
        Dim Relation As Object
        Relation = Relations.AddHorizontal(objLine)
    End Sub

    Public Sub ConstraintFixedCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objLine As Object)
        If objLine Is Nothing Then Return
        Dim Relations As Relations2d
        Relations = objSketchAI.Relations2d
        Dim Relation As Object
        Relation = Relations.AddFix(objLine)
    End Sub

    Public Sub ConstraintMergePointsCI(ByVal objPoint1 As Object, ByVal objPoint2 As Object)
        If objPoint1 Is Nothing Or objPoint2 Is Nothing Then Exit Sub
    End Sub

    Public Sub ConstraintCoincidentCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
    End Sub

    ''' <summary>
    ''' Both entities must be present; otherwise no relation is added.
    ''' </summary>
    Private Sub ConstraintColinearCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim Relations As Relations2d
        Relations = objSketchAI.Relations2d
        Dim Relation As Object
        Relation = Relations.AddColinear(objEntity1, objEntity2)
    End Sub

    Private Sub ConstraintEqualCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
    End Sub

    Private Sub ConstraintParallelCI(ByVal objPart As Object, ByVal objSketchAI As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim Relations As Relations2d
        Relations = objSketchAI.Relations2d
        Dim Relation As Object
        Relation = Relations.AddParallel(objEntity1, objEntity2)
    End Sub

#End Region

End Module
