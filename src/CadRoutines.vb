' Builds Solid Edge part geometry from stored path descriptions and reads single values out of
' property collections. CreatePathOnly gets the part description from the caller's object and
' takes the active document as the part to build into. It then walks the part's paths whose name
' matches the requested one, in two passes. The first pass creates 3D loft curves through
' CreateLoft3dCI. The second pass sketches and extrudes the path's extrudes on one plane, which is
' picked from the first extrude's sketch plane. The mode argument only changes which lofts are
' built and how they are coloured; the extrude pass is the same in every mode.
Option Strict Off
Option Explicit On

Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports SolidEdgeDraft
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
<Serializable>
Partial Module CadRoutines
    Dim m_SaveState As Integer
    Dim m_blnFullyConstrainedSketchMode As Boolean
    ''' <summary>
    ''' Application object passed through unchanged to CreateLoft3dCI. It is not assigned anywhere
    ''' in this module's shown code.
    ''' </summary>
    Dim objCAD As SolidEdgeFramework.Application
    ''' <summary>
    ''' Default reference plane names. The assembly and part variants hold the same text.
    ''' </summary>
    Dim strFrontPlaneAssy As String = "Front Plane"
    Dim strTopPlaneAssy As String = "Top Plane"
    Dim strRightPlaneAssy As String = "Right Plane"
    Dim strFrontPlanePart As String = "Front Plane"
    Dim strTopPlanePart As String = "Top Plane"
    Dim strRightPlanePart As String = "Right Plane"
#Region "Sheetmetal Routines"
    ''' <summary>
    ''' Looks up InfoName through late binding and returns its Value as a string. Any failure is
    ''' swallowed, such as a missing item or a Value that cannot be converted, and the default "0"
    ''' is returned.
    ''' </summary>
    Function strCustomInfo(objCadPart As Object, strConfigName As String, blnFromFile As Boolean, InfoName As String) As String
        Dim myInfo As String = "0"
        Dim defaultValue As String = "0"
        Dim objProperty As Object

        Try
            ' If this indexer or the conversion below throws, myInfo keeps its initial "0".
            objProperty = objCadPart.Item(InfoName)
            myInfo = CType(objProperty.Value, String)
        Catch ex As Exception
        End Try

        Return myInfo

    End Function
    Function intCustomInfo(objCadPart As Object, Config As String, InfoName As String) As Integer
        On Error Resume Next
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Builds the lofts and extrudes for the path named strPath on the active part document.
    ''' intPathCreate selects the loft mode (0, 1 or 2), and intPathNum is forwarded to
    ''' CreateLoft3dCI.
    ''' </summary>
    Function CreatePathOnly(myCom As Object, strPath As String, intPathCreate As Short, intPathNum As Short) As Boolean
        Dim blnResult As Boolean = False
        Dim intColorCount As Short
        Dim intdoor As Short
        Dim p As PartFeaturesALL = Nothing
        ' Late-bound read of the part description, which holds colPaths, CamAxis and PartName.
        p = myCom.PartCAD
        Dim myScale As Double

        ' The active document of the running CAD session is the target for every sketch, plane and
        ' feature created below.
        Dim Pd As PartDocument = GetCAD(True, False).ActiveDocument
        Dim objSketch As Object
        Dim objectLoft As LoftCI = Nothing
        Dim r As PathCI
        Dim E As ExtrudeCI
        Dim colExtrudes As New Collection
        Dim objectExtrude As Object = Nothing
        ' Conversion factor for the model's units (CadUnits.ciM). Every length handed down is
        ' multiplied by it, for example an offset of 0.5 becomes 0.5 * myScale.
        myScale = CadScale(myCom, CadUnits.ciM)
        ' Mode 0 builds only the last loft of each matching path, with colour index 0. The prefix
        ' is "CurveSS-" when that loft is a single surface and "Curve-" otherwise.
        If intPathCreate = 0 Then
            For Each r In p.colPaths
                If r.Name = strPath Then
                    If r.colLoftObjects.Count > 0 Then
                        ' Collection indices start at 1, so Item(Count) is the last loft; with 3
                        ' lofts this reads Item(3).
                        objectLoft = CType(r.colLoftObjects.Item(r.colLoftObjects.Count), LoftCI)
                        If objectLoft.IsSingleSurface Then
                            Dim objCurveSS As Object
                            objCurveSS = CreateLoft3dCI(objCAD, Pd, r, objectLoft, myScale, False, "CurveSS-", intPathNum, 0, p.CamAxis)
                        Else
                            Dim objcurve As Object
                            objcurve = CreateLoft3dCI(objCAD, Pd, r, objectLoft, myScale, False, "Curve-", intPathNum, 0, p.CamAxis)
                        End If
                    End If
                End If
            Next
            ' Extrude pass. It is repeated verbatim in all three modes and runs after the loft
            ' pass.
            For Each r In p.colPaths
                If r.Name = strPath Then
                    If r.colExtrudes.Count > 0 Then
                        Dim oPathPlane As Object = Nothing
                        ' Only the first extrude's sketch plane decides the plane that every
                        ' extrude of this path is drawn on.
                        E = CType(r.colExtrudes.Item(1), ExtrudeCI)
                        ' For Top, the plane named for the bottom surface is shifted by E.Offset *
                        ' myScale into a new plane called path name & " Plane". For Bottom, the
                        ' top-surface plane is used as is, with no offset. Any other plane leaves
                        ' oPathPlane as Nothing before DrawSketch is called.
                        Select Case E.SketchCI.Plane
                            Case PartFeaturesALL.PlanesCI.Top
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Bottom)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                                oPathPlane = CreatePlaneAtOffset(Pd, oPathPlane, PartFeaturesALL.PlanesCI.Origin, E.Offset * myScale, False, r.Name & " Plane")
                            Case PartFeaturesALL.PlanesCI.Bottom
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Top)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                        End Select
                        For Each E In r.colExtrudes
                            intColorCount += 1
                            ' Entities are drawn on the custom plane chosen above and scaled by
                            ' myScale.
                            objSketch = DrawSketch(Pd, E.SketchCI.Entities, PartFeaturesALL.PlanesCI.Custom, oPathPlane, Nothing, E.SketchCI.SketchName, Nothing, myScale, 0)
                            If objSketch IsNot Nothing Then
                                ' Progress text shows the part name. Refresh repaints the form
                                ' while the CAD calls keep the thread busy.
                                frmCreateModels.txtMessage.Text = "Creating Extrude " & p.PartName
                                frmCreateModels.Refresh()
                                objectExtrude = ExtrudeSketchCI(Pd, objSketch, True, E.Flip, E.DirRev, E.intSESide, False, E.Depth1, E.Depth2, myScale, E.Name)
                            End If
                            colExtrudes.Add(objectExtrude)
                        Next
                    End If
                End If
                ' The colour counter restarts for each path visited, matching or not.
                intColorCount = 0
            Next
        ElseIf intPathCreate = 1 Then
            ' Mode 1 builds every loft of the matching path, with colour indices 1, 2, 3… in
            ' collection order. Only non-Nothing results are kept in colLoftObjects.
            Dim colLoftObjects As New Collection
            Dim objLoftObject As Object = New Object
            For Each r In p.colPaths
                If r.Name = strPath Then
                    For Each objectLoft In r.colLoftObjects
                        intColorCount += 1
                        objLoftObject = CreateLoft3dCI(objCAD, Pd, r, objectLoft, myScale, False, "Curve-", intPathNum, intColorCount, p.CamAxis)
                        If objLoftObject IsNot Nothing Then
                            colLoftObjects.Add(objLoftObject)
                        End If
                    Next
                End If
            Next
            ' Reset so that the extrude pass starts counting from 1 again.
            intColorCount = 0
            For Each r In p.colPaths
                If r.Name = strPath Then
                    If r.colExtrudes.Count > 0 Then
                        Dim oPathPlane As Object = Nothing
                        E = CType(r.colExtrudes.Item(1), ExtrudeCI)
                        Select Case E.SketchCI.Plane
                            Case PartFeaturesALL.PlanesCI.Top
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Bottom)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                                oPathPlane = CreatePlaneAtOffset(Pd, oPathPlane, PartFeaturesALL.PlanesCI.Origin, E.Offset * myScale, False, r.Name & " Plane")
                            Case PartFeaturesALL.PlanesCI.Bottom
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Top)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                        End Select
                        For Each E In r.colExtrudes
                            intColorCount += 1
                            objSketch = DrawSketch(Pd, E.SketchCI.Entities, PartFeaturesALL.PlanesCI.Custom, oPathPlane, Nothing, E.SketchCI.SketchName, Nothing, myScale, 0)
                            If objSketch IsNot Nothing Then
                                frmCreateModels.txtMessage.Text = "Creating Extrude " & p.PartName
                                frmCreateModels.Refresh()
                                objectExtrude = ExtrudeSketchCI(Pd, objSketch, True, E.Flip, E.DirRev, E.intSESide, False, E.Depth1, E.Depth2, myScale, E.Name)
                            End If
                            colExtrudes.Add(objectExtrude)
                        Next
                    End If
                End If
                intColorCount = 0
            Next
        ElseIf intPathCreate = 2 Then
            ' Mode 2 builds every loft like mode 1, but the results are not collected, and the
            ' counter resets after each path.
            For Each r In p.colPaths
                If r.Name = strPath Then
                    If r.colLoftObjects.Count > 0 Then

                        For Each objectLoft In r.colLoftObjects
                            intColorCount += 1
                            Dim objcurve As Object
                            objcurve = CreateLoft3dCI(objCAD, Pd, r, objectLoft, myScale, False, "Curve-", intPathNum, intColorCount, p.CamAxis)
                        Next
                    End If
                End If
                intColorCount = 0
            Next
            For Each r In p.colPaths
                If r.Name = strPath Then
                    If r.colExtrudes.Count > 0 Then
                        Dim oPathPlane As Object = Nothing
                        E = CType(r.colExtrudes.Item(1), ExtrudeCI)
                        Select Case E.SketchCI.Plane
                            Case PartFeaturesALL.PlanesCI.Top
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Bottom)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                                oPathPlane = CreatePlaneAtOffset(Pd, oPathPlane, PartFeaturesALL.PlanesCI.Origin, E.Offset * myScale, False, r.Name & " Plane")
                            Case PartFeaturesALL.PlanesCI.Bottom
                                Dim PathPlaneName As String = strPlane(Pd, PathSurface.Top)
                                oPathPlane = GetPlaneObjectByName(Pd, PathPlaneName)
                        End Select
                        For Each E In r.colExtrudes
                            intColorCount += 1
                            If E.IsSingleSurface Then
                                Dim objExtrudeSS As Object
                            End If
                            objSketch = DrawSketch(Pd, E.SketchCI.Entities, PartFeaturesALL.PlanesCI.Custom, oPathPlane, Nothing, E.SketchCI.SketchName, Nothing, myScale, 0)
                            If objSketch IsNot Nothing Then
                                frmCreateModels.txtMessage.Text = "Creating Extrude " & p.PartName
                                frmCreateModels.Refresh()
                                objectExtrude = ExtrudeSketchCI(Pd, objSketch, True, E.Flip, E.DirRev, E.intSESide, False, E.Depth1, E.Depth2, myScale, E.Name)
                            End If
                            colExtrudes.Add(objectExtrude)
                        Next
                    End If
                End If
                intColorCount = 0
            Next
        End If

        ' True for modes 0–2 and False for any other value, in which case nothing is built. The
        ' result does not report whether individual features were created.
        blnResult = (intPathCreate >= 0 AndAlso intPathCreate <= 2)
        Return blnResult

    End Function



#End Region

End Module
