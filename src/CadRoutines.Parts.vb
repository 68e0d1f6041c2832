' Builds a Solid Edge part from a component's feature description, saves it, and places saved
' parts into an assembly. CreatePartInCad reads the part data and scale from the passed object and
' opens a new part document through the module-level objCAD. It then adds features in a fixed
' order: base extrude, base revolve, lofts chosen by the form's path combo box, per-path cut
' extrudes, hub and taper bore revolves, keyway, and an auxiliary reference sketch. After that it
' writes custom info, restores state and optionally saves. Sketching and feature creation are
' handed to DrawSketch, ExtrudeSketchCI, RevolveSketchCI and CreateLoft3dCI, and progress text
' goes to frmCreateModels.
Imports System.IO
Imports System.Math
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeDraft
Imports SolidEdgeGeometry
Partial Module CadRoutines

    ''' <summary>
    ''' Returns False when it exits early (no active component or no new part document), the save
    ''' result when strSaveName is given, and True otherwise.
    ''' </summary>
    Public Function CreatePartInCad(S As Object, strSaveName As String) As Boolean
        If ComponentActiveInGrid() <> ComponentActiveType.ComponentActive Then Exit Function
        Dim strInfo As String = "", colFeatures As New Microsoft.VisualBasic.Collection
        Dim objSketch As Object, objBaseExtrude As Object, objRevolve As Object, objFeature As Object = Nothing
        Dim PartInfo As PartFeaturesALL = Nothing, dblScale As Double, intCurveCount As Short, intCADUnits As Integer, objDirMap As Object
        Dim objMyPart As SolidEdgePart.PartDocument
        Dim intSurfaceLoft As Short, intDualSurfaceCount As Short
        Dim strDualSurfaceNumber As String, strCADCurveName As String, strSketchName As String
        Dim objExtrude As ExtrudeCI, objPath As PathCI, objCurve As LoftCI
        ' S is late bound, so PartCAD, Units and LengthUnits are resolved at run time.
        PartInfo = S.PartCAD
        ' Every length handed to the sketch, extrude, loft and offset-plane calls is multiplied by
        ' this inch-based factor.
        dblScale = CadScale(S, CadUnits.ciIN)
        intCurveCount = 1
        intCADUnits = S.Units
        objDirMap = Nothing
        ' Assigns the module-level objCAD that SetToIsometricView and SetToHiddenEdgeRendering
        ' rely on, so these view calls must come after it.
        objCAD = GetCAD(True, False)
        objMyPart = StartNewPart(objCAD, S.LengthUnits.ToString)
        If objMyPart Is Nothing Then
            MessageBox.Show("Cannot start a new part document in CAD. " _
                & "Reducing the number of open CAD documents and try again.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Function
        End If
        SetToIsometricView()
        SetToHiddenEdgeRendering()
        With PartInfo
            ' A base feature is built only when its sketch has an entity collection; Nothing means
            ' the component has no such feature.
            If Not .SketchExtrudeBase.SketchCI.Entities Is Nothing Then
                objSketch = DrawSketch(objMyPart, .SketchExtrudeBase.SketchCI.Entities, .SketchExtrudeBase.SketchCI.Plane, Nothing, Nothing, .SketchExtrudeBase.SketchCI.SketchName, Nothing, dblScale, 0)
                frmCreateModels.txtMessage.Text = "Creating Extrude Sketch " & .PartName
                frmCreateModels.Refresh()
                objBaseExtrude = ExtrudeSketchCI(objMyPart, objSketch, .SketchExtrudeBase.IsCut, _
                    False, False, 1, False, .SketchExtrudeBase.Depth1, .SketchExtrudeBase.Depth2, dblScale, .SketchExtrudeBase.Name)
            End If
            If Not .SketchRevolveBase.SketchCI.Entities Is Nothing Then
                ' objDirMap starts as Nothing and is passed to each revolve sketch; the later hub
                ' and taper revolves run only if it is non-Nothing by the time they are reached.
                objSketch = DrawSketch(objMyPart, .SketchRevolveBase.SketchCI.Entities, .SketchRevolveBase.SketchCI.Plane, Nothing, _
                    objDirMap, .SketchRevolveBase.SketchCI.SketchName, .SketchRevolveBase.Axis, dblScale)
                frmCreateModels.txtMessage.Text = "Creating Revolve Sketch " & .PartName
                frmCreateModels.Refresh()
                objRevolve = RevolveSketchCI(objMyPart, objSketch, objDirMap, .SketchRevolveBase.Degrees, .SketchRevolveBase.Name, .SketchRevolveBase.IsCut)
            End If
            ' Index 2 builds a separate loft per curve with single-surface lofts suppressed, index
            ' 0 numbers dual surfaces across all paths, and index 1 gives every curve the plain
            ' "Curve-" prefix with a per-path count.
            If frmCreateModels.cboPathCreate.SelectedIndex = 2 Then
                'Create a Loft Surface for each path
                Dim lngPathCount As Short = 0, intLoftedSurfaceCount As Short = 0
                Dim colSurfaceLofts As New Microsoft.VisualBasic.Collection, objSurfaceLoft As Object = Nothing
                For Each objPath In .colPaths
                    lngPathCount += 1
                    ' The dual-surface count restarts for each path in this mode, so the first
                    ' dual curve of every path is named "CurveSS-1-".
                    intDualSurfaceCount = 0
                    If objPath.colLoftObjects.Count > 0 Then
                        For Each objCurve In objPath.colLoftObjects
                            intSurfaceLoft += 1
                            If objCurve.IsSingleSurface = True Then
                                strDualSurfaceNumber = "CurveSS-"
                                If objCurve.isDualSurface = True Then
                                    intDualSurfaceCount += 1
                                    strDualSurfaceNumber &= intDualSurfaceCount.ToString & "-"
                                End If
                                intLoftedSurfaceCount += 1
                                ' A single-surface loft always receives index 0. For curves
                                ' normal, normal, single-dual, the indexes passed are 1, 2 and
                                ' then 0 with the prefix "CurveSS-1-".
                                intSurfaceLoft = 0
                                objSurfaceLoft = CreateLoft3dCI(objCAD, objMyPart, objPath, objCurve, dblScale, False, _
                                                        strDualSurfaceNumber, lngPathCount, intSurfaceLoft, .CamAxis)
                                If Not objSurfaceLoft Is Nothing Then
                                    ' Single-surface lofts are kept but suppressed so they do not
                                    ' take part in the visible solid.
                                    objSurfaceLoft.Suppress = True
                                    colSurfaceLofts.Add(objSurfaceLoft)
                                End If
                            Else
                                objSurfaceLoft = CreateLoft3dCI(objCAD, objMyPart, objPath, objCurve, dblScale, False, "Curve-", _
                                                            lngPathCount, intSurfaceLoft, .CamAxis)
                                If Not objSurfaceLoft Is Nothing Then
                                    colSurfaceLofts.Add(objSurfaceLoft)
                                End If
                            End If
                        Next
                    End If
                    intSurfaceLoft = 0
                Next
            ElseIf frmCreateModels.cboPathCreate.SelectedIndex = 0 Then
                'Create a Loft for All Paths
                Dim colAllLoftPaths As New Microsoft.VisualBasic.Collection, objAllLoft As Object = New Object, lngLoftPathCount As Short
                'Loft all paths
                lngLoftPathCount = 0
                ' Set once before the path loop, so dual-surface numbering keeps running across
                ' paths: a dual curve in path 1 gets "CurveSS-1-" and the next one in path 2 gets
                ' "CurveSS-2-".
                intDualSurfaceCount = 0
                For Each objPath In .colPaths
                    lngLoftPathCount += 1
                    If objPath.colLoftObjects.Count > 0 Then
                        intSurfaceLoft = 0 'This counts all loft objects together.  If I comment this all loft objects are treated as separate sections in the loft.
                        For Each objCurve In objPath.colLoftObjects
                            ' In this mode every curve uses the "CurveSS-" prefix, whether or not
                            ' it is single-surface.
                            strCADCurveName = "CurveSS-"
                            If objCurve.isDualSurface = True Then
                                intDualSurfaceCount += 1
                                strCADCurveName = strCADCurveName & intDualSurfaceCount.ToString & "-"
                            End If
                            If objCurve.IsSingleSurface = True Then
                                intSurfaceLoft = 0
                            Else
                                intSurfaceLoft += 1
                            End If
                            objAllLoft = CreateLoft3dCI(objCAD, objMyPart, objPath, objCurve, dblScale, False, strCADCurveName, _
                                                 lngLoftPathCount, intSurfaceLoft, .CamAxis)
                            If Not objAllLoft Is Nothing Then colAllLoftPaths.Add(objAllLoft)
                        Next
                    End If
                Next
            ElseIf frmCreateModels.cboPathCreate.SelectedIndex = 1 Then
                'Create a Loft in 3D for each path in the component
                Dim colSingleLofts As New Microsoft.VisualBasic.Collection
                Dim objSingleLoft As Object = New Object, lngLoftCount As Short
                lngLoftCount = 0
                For Each objPath In .colPaths
                    lngLoftCount += 1
                    For Each objCurve In objPath.colLoftObjects
                        ' intSurfaceLoft is reset at the end of each path, so indexes run 1..n
                        ' within each path.
                        intSurfaceLoft += 1
                        objSingleLoft = CreateLoft3dCI(objCAD, objMyPart, objPath, objCurve, dblScale, False, "Curve-", _
                                                        lngLoftCount, intSurfaceLoft, .CamAxis)
                        If Not objSingleLoft Is Nothing Then colSingleLofts.Add(objSingleLoft)
                    Next
                    intSurfaceLoft = 0
                Next
            End If
            'Create an Extrude for each path in the component
            Dim colSingleExtrudes As New Microsoft.VisualBasic.Collection, lngExtrudeCount As Short = 0, objRefPlane As Object
            For Each objPath In .colPaths
                If objPath.colExtrudes.Count > 0 Then
                    lngExtrudeCount += 1
                    objRefPlane = Nothing
                    ' The reference plane for all of a path's extrudes is chosen from the sketch
                    ' plane of that path's first extrude only.
                    objExtrude = objPath.colExtrudes.Item(1)
                    Select Case objExtrude.SketchCI.Plane
                        Case PartFeaturesALL.PlanesCI.Top
                            ' Top places a new plane parallel to the first reference plane at
                            ' Offset times the scale. Bottom sketches directly on the first
                            ' reference plane, and any other plane leaves objRefPlane as Nothing.
                            objRefPlane = CreatePlaneAtOffset(objMyPart, objMyPart.RefPlanes().Item(1), _
                                        PartFeaturesALL.PlanesCI.Origin, objExtrude.Offset * dblScale, False, objPath.Name & " Plane")
                        Case PartFeaturesALL.PlanesCI.Bottom
                            objRefPlane = objMyPart.RefPlanes().Item(1)
                    End Select
                    For Each objExtrude In objPath.colExtrudes
                        intSurfaceLoft += 1
                        If objExtrude.IsSingleSurface = True Then
                            ' With Count > 1, the earlier extrudes are suppressed only when at
                            ' least two already exist. A single earlier extrude stays active.
                            If colSingleExtrudes.Count > 1 Then
                                For Each objFeature In colSingleExtrudes
                                    If Not objFeature Is Nothing Then objFeature.Suppress = True
                                Next
                            End If
                        End If
                        ' "SingleSurface" is exactly 13 characters, so this prefix test resets the
                        ' counter and names such sketches with a trailing "-0".
                        If Left(objExtrude.SketchCI.SketchName, 13) = "SingleSurface" Then intSurfaceLoft = 0
                        ' For example, sketch "Web" on the second path with counter 3 becomes
                        ' "Web-2-3", and its feature becomes "2-3-" followed by the extrude name.
                        strSketchName = objExtrude.SketchCI.SketchName & "-" & lngExtrudeCount.ToString & "-" & intSurfaceLoft.ToString
                        objSketch = DrawSketch(objMyPart, objExtrude.SketchCI.Entities, objExtrude.SketchCI.Plane, objRefPlane, Nothing, _
                                                strSketchName, Nothing, dblScale)
                        If Not objSketch Is Nothing Then
                            frmCreateModels.txtMessage.Text = "Creating Extrude " & .PartName
                            frmCreateModels.Refresh()
                            Dim strSolidExtrudeName As String = lngExtrudeCount.ToString & "-" & intSurfaceLoft.ToString & "-" & objExtrude.Name
                            ' The third argument is passed as True for every path extrude, unlike
                            ' the base extrude, which uses the sketch's own IsCut flag.
                            objFeature = ExtrudeSketchCI(objMyPart, objSketch, True, objExtrude.Flip, objExtrude.DirRev, objExtrude.intSESide, False, _
                                        objExtrude.Depth1, objExtrude.Depth2, dblScale, strSolidExtrudeName)
                            ' Only created features are collected, so the suppression count above
                            ' ignores failed extrudes.
                            If Not objFeature Is Nothing Then colSingleExtrudes.Add(objFeature)
                        End If
                    Next
                End If
            Next
            'Upper Revolve to add to the part
            objSketch = DrawSketch(objMyPart, .HubRevolve1.SketchCI.Entities, .HubRevolve1.SketchCI.Plane, Nothing, _
                    objDirMap, .HubRevolve1.SketchCI.SketchName, .SketchRevolveBase.Axis, dblScale)
            If Not objSketch Is Nothing Then
                If Not objDirMap Is Nothing Then
                    objRevolve = RevolveSketchCI(objMyPart, objSketch, objDirMap, .HubRevolve1.Degrees, .HubRevolve1.Name, .HubRevolve1.IsCut)
                End If
            End If
            'Lower Revolve to add to the part
            objSketch = DrawSketch(objMyPart, .HubRevolve2.SketchCI.Entities, .HubRevolve2.SketchCI.Plane, Nothing, _
                    objDirMap, .HubRevolve2.SketchCI.SketchName, .SketchRevolveBase.Axis, dblScale)
            If Not objSketch Is Nothing Then
                If Not objDirMap Is Nothing Then
                    objRevolve = RevolveSketchCI(objMyPart, objSketch, objDirMap, .HubRevolve2.Degrees, .HubRevolve2.Name, .HubRevolve2.IsCut)
                End If
            End If
            'Revolve to cut back to the minimum inside diameter - The boring cutter takes over here
            If Not .TaperBoreRevolve.SketchCI.Entities Is Nothing Then
                If .TaperBoreRevolve.SketchCI.Entities.Count > 0 Then
                    'This will subtract out the taper face at the back of the part
                    objSketch = DrawSketch(objMyPart, .TaperBoreRevolve.SketchCI.Entities, .TaperBoreRevolve.SketchCI.Plane, Nothing, _
                        objDirMap, .TaperBoreRevolve.SketchCI.SketchName, .SketchRevolveBase.Axis, dblScale)
                    If Not objSketch Is Nothing Then
                        If Not objDirMap Is Nothing Then
                            objRevolve = RevolveSketchCI(objMyPart, objSketch, objDirMap, .TaperBoreRevolve.Degrees, .TaperBoreRevolve.Name, .TaperBoreRevolve.IsCut)
                        End If
                    End If
                End If
            End If
            If Not .Keyway.SketchCI.Entities Is Nothing Then
                If .Keyway.SketchCI.Entities.Count > 0 Then
                    ' Make the 3D Keyway
                    objSketch = DrawSketch(objMyPart, .Keyway.SketchCI.Entities, .Keyway.SketchCI.Plane, Nothing, Nothing, _
                            .Keyway.SketchCI.SketchName, Nothing, dblScale)
                    ' The keyway is the only extrude in this method that passes True as the
                    ' seventh argument.
                    objFeature = ExtrudeSketchCI(objMyPart, objSketch, .Keyway.IsCut, .Keyway.Flip, .Keyway.DirRev, .Keyway.intSESide, _
                                    True, .Keyway.Depth1, .Keyway.Depth2, dblScale, .Keyway.Name)
                End If
            End If
            If Not .AuxiliarySketch.SketchCI.Entities Is Nothing Then
                'Make the reference sketch in the part
                objSketch = DrawSketch(objMyPart, .AuxiliarySketch.SketchCI.Entities, .AuxiliarySketch.SketchCI.Plane, Nothing, _
                        Nothing, .AuxiliarySketch.SketchCI.SketchName, Nothing, dblScale)
                ' The auxiliary sketch is left as reference geometry with no feature built from
                ' it, so it is closed here.
                DeactivateSketch(objMyPart)
            End If
            ' Custom properties are written before RestoreStates and the save, so they are stored
            ' in the saved file.
            ProcessCustomInfoComponent(S, objMyPart, "", strInfo, "NEW")
            RestoreStates(objCAD, objMyPart)
            If strSaveName <> "" Then
                CreatePartInCad = SaveCadPart(objMyPart, strSaveName)
            Else
                CreatePartInCad = True
            End If
        End With
    End Function
    Private Sub SetToIsometricView()
        objCAD.ActiveWindow.View.ApplyNamedView("Iso")
    End Sub
    Private Sub SetToHiddenEdgeRendering()
        objCAD.ActiveWindow.View.RenderModeType = SolidEdgeFramework.seRenderModeType.seRenderModeVHL
    End Sub
    Public Function AddComponentToAssembly(myCad As Object, myAssy As Object, strName As String, strText As String, _
                                     X As Double, Y As Double, Z As Double, sngRotationRAD As Single, chrAxis As Char)
        Dim objMyAssembly As SolidEdgeAssembly.AssemblyDocument
        Dim objOccurrences As SolidEdgeAssembly.Occurrences
        Dim objOcc As SolidEdgeAssembly.Occurrence
        objMyAssembly = DirectCast(myAssy, SolidEdgeAssembly.AssemblyDocument)
        objOccurrences = objMyAssembly.Occurrences
        objOcc = objOccurrences.AddByFilename(strName)
        ' The unfix step runs right after the occurrence is added and before it is moved into
        ' place.
        UnfixPartCad(myAssy, "")
        'Set orientation in place
        objOcc.PutTransform(X, -Z, -Y, 0, -sngRotationRAD, 0)
        Return objOcc
    End Function
    Private Function SaveCadPart(objCadPart As Object, strName As String) As Boolean
        Dim objMyPart As SolidEdgePart.PartDocument = DirectCast(objCadPart, SolidEdgePart.PartDocument)
        ' The component name is set to the full save path before saving.
        objMyPart.ComponentName = strName
        Try
            ' The existing file is deleted first so SaveAs writes a new file. Any exception from
            ' the delete or the save, such as a locked file, makes the result False.
            If File.Exists(strName) Then File.Delete(strName)
            objMyPart.SaveAs(strName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
