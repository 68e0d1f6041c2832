' Writes a cam blank's settings and its paths into a CAD part's custom properties, and draws a
' table of one path's segments on a Solid Edge drawing sheet. ProcessCustomInfoComponent picks the
' set of labels by the blank's type, sends each value through SetCustomInfo, then hands each path
' on to ProcessCustomInfoPath with a running number. SetCustomInfo is the single place where a
' property is added, and Action decides there whether anything is written. InsertAnnotations works
' from shared state: it refreshes objCAD, reads the cam from objActiveComponent, and needs a
' drawing to be the active document.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.InteropServices
Imports SolidEdgeFramework       'Imports in Project References
Imports System.Reflection
Imports BraleNex.UtilityLibrary
Imports BraleNex.Globals
Imports BraleNex.CommandCam
Imports BraleNex.freeformverbs


Imports SolidEdgeFramework.Enumerations

Partial Module CadRoutines

    ''' <summary>
    ''' Each property name is PreString followed by a fixed label, so calls with different prefixes
    ''' keep their sets apart on one part. A component that is neither blank type gets only the
    ''' version entry and its path entries.
    ''' </summary>
    Public Sub ProcessCustomInfoComponent(ByVal objComponent As Object, ByVal objCadPart As Object, ByVal PreString As String, ByVal strPostString As String, ByVal Action As String)
        Dim iLoop As Short

        ' Written first and for every component type, so the part records the application version
        ' that produced it.
        SetCustomInfo(objCadPart, PreString & "EvroRix Version", "", My.Application.Info.Version.ToString, 0, Action)

        If (TypeOf (objComponent) Is CamBlankCylinder) Then 'Save SubAssyCam information
            With CType(objComponent, CamBlankCylinder)
                SetCustomInfo(objCadPart, PreString & "ProductType", "", "CylindricalCam", 0, Action)
                SetCustomInfo(objCadPart, PreString & "InternalID", "", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Units", "", .LengthUnits, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Direction Rotation", "", .Direction_Rotation.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Chamfer", "", .Blank_Chamfer, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Diameter", "", .Blank_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Height", "", .Blank_Height, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Bore Diameter", "", .Bore_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Bore Chamfer", "", .Bore_Chamfer, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Keyway", "", .Keyway.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Keyway Angle", "", .Keyway_Angle.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Bottom Side Chamfer", "", .Hub_Bottom_Side_Chamfer, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Bottom Side Diameter", "", .Hub_Bottom_Side_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Bottom Side Projection", "", .Hub_Bottom_Side_Projection, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Top Side Chamfer", "", .Hub_Top_Side_Chamfer, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Top Side Diameter", "", .Hub_Top_Side_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hub Top Side Projection", "", .Hub_Top_Side_Projection, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Mounting Bushing Side", "", .Mounting_Bushing_Side.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Mounting Split Taper Bushing", "", .Mounting_Split_Taper_Bushing.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name Cam Blank", "", .Name_Cam_Blank, 0, Action)
                SetCustomInfo(objCadPart, PreString & "RPM", "", .RPM, 0, Action)
                SetCustomInfo(objCadPart, PreString & "X Delta", "", .X_Delta, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Y Delta", "", .Y_Delta, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Z Delta", "", .Z_Delta, 0, Action)
            End With
        ElseIf (TypeOf (objComponent) Is CamBlankCube) Then
            With CType(objComponent, CamBlankCube)
                SetCustomInfo(objCadPart, PreString & "ProductType", "", "LinearCam", 0, Action)
                SetCustomInfo(objCadPart, PreString & "InternalID", "", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Units", "", .LengthUnits, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Direction Follower", "", .Direction_Follower.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Length", "", .Blank_Length, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Width", "", .Blank_Width, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Blank Thickness", "", .Blank_Thickness, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name Cam Blank", "", .Name_Cam_Blank, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Cycle Time", "", .Cycle_Time, 0, Action)
                SetCustomInfo(objCadPart, PreString & "X Delta", "", .X_Delta, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Y Delta", "", .Y_Delta, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Z Delta", "", .Z_Delta, 0, Action)
            End With
        End If

        ' The paths are numbered from 1: the first gets "1." and the second "2.". The offset
        ' format passed with them is strDecimals followed by LengthUnits, the same pattern
        ' InsertAnnotations builds.
        iLoop = 0
        ' objComponent is declared as Object, so colPaths, strDecimals and LengthUnits are
        ' resolved late, at run time.
        For Each objPath As CamPath In objComponent.colPaths
            iLoop += 1
            ProcessCustomInfoPath(objPath, objCadPart, objComponent.strDecimals + objComponent.LengthUnits, iLoop.ToString & ".", strPostString, Action)
        Next objPath
    End Sub

    ''' <summary>
    ''' Adds one name and string value to the part's "Custom" property set. Every write in
    ''' ProcessCustomInfoComponent goes through here, so Action has the same effect on all of them.
    ''' </summary>
    Public Sub SetCustomInfo(ByVal objCadPart As Object, ByVal strName As String, ByVal InfoType As String, ByVal strValue As String, ByVal dblValue As Double, ByVal Action As String)
        Dim pProperties As Object
        Dim ppCustomProperties As Object


        pProperties = objCadPart.Properties
        ppCustomProperties = pProperties("Custom")
        ' The test ignores case, so "save", "Save" and "SAVE" all return before the Add.
        ' Properties is read before this test, so objCadPart must expose it even when nothing is
        ' written.
        If UCase(Action) = "SAVE" Then Exit Sub 'don't save any info

        ppCustomProperties.Add(strName, strValue)

    End Sub

    ''' <summary>
    ''' Draws rows for path iPathNum of objActiveComponent, at most iSegments of them, on the active
    ''' sheet. The three Boolean flags add the arm angle, CV and TV column pairs.
    ''' </summary>
    Public Sub InsertAnnotations(ByVal AsText As Boolean, ByVal iPathNum As Integer, ByVal iSegments As Integer, ByVal blnCVinfo As Boolean, ByVal blnTVinfo As Boolean, ByVal blnArmInfo As Boolean)

        Dim objDraftDocument As SolidEdgeDraft.DraftDocument
        Dim objActiveDocument As SolidEdgeFramework.SolidEdgeDocument

        ' Sets the shared objCAD before it is used, so the active document is read from the
        ' current Solid Edge session.
        objCAD = GetCAD(True, False)

        objActiveDocument = CType(objCAD.ActiveDocument, SolidEdgeFramework.SolidEdgeDocument)
        ' Any other document type gets a message box and an early exit, and nothing is drawn.
        If Not TypeOf objActiveDocument Is SolidEdgeDraft.DraftDocument Then
            MsgBox("Active Solid Edge document must be a drawing.")
            Exit Sub
        Else
            objDraftDocument = CType(objActiveDocument, SolidEdgeDraft.DraftDocument)
        End If
        ' One row per segment of path iPathNum of the active cam, up to iSegments, under a row of
        ' column names; the arm angle, CV and TV columns come when asked for. As text the rows go
        ' into one text box, tab separated; as a table each cell gets its own text box.
        Dim myPath As CamPath = objActiveComponent.colPaths(iPathNum)
        ' This pattern formats the offset values only. Angles always use a fixed four decimals
        ' with "deg" appended.
        Dim strUnits As String = objActiveComponent.strDecimals & objActiveComponent.LengthUnits
        Dim colRows As New Collection
        colRows.Add("Segment|Motion Type|Start Angle|End Angle|Start Offset|End Offset" & If(blnArmInfo, "|Start Arm Angle|End Arm Angle", "") _
                    & If(blnCVinfo, "|Velocity CV|Time At CV", "") & If(blnTVinfo, "|Start Angle TV|Start Offset TV", ""))
        ' Caps the rows at the segments that exist. With iSegments = 10 and a 6-segment path, 6
        ' rows are written. With iSegments = 0 only the header row remains.
        For intSeg As Integer = 1 To Math.Min(iSegments, myPath.colSegments.Count)
            Dim mySeg As CamPathSegment = myPath.colSegments(intSeg)
            ' The optional parts follow the header's order (arm, then CV, then TV) and take the
            ' same flags, so every row splits into as many cells as the header.
            colRows.Add(intSeg.ToString & "|" & mySeg.enmMotionType.ToString & "|" & Format(mySeg.dblStartAngle, "0.0000") & "deg|" _
                        & Format(mySeg.dblEndAngle, "0.0000") & "deg|" & Format(mySeg.dblStartOffset, strUnits) & "|" & Format(mySeg.dblEndOffset, strUnits) _
                        & If(blnArmInfo, "|" & Format(mySeg.dblStartArmAngle(myPath), "0.0000") & "deg|" & Format(mySeg.dblEndArmAngle(myPath), "0.0000") & "deg", "") _
                        & If(blnCVinfo, "|" & Format(mySeg.CV.dblVelocityCV, "0.0000") & "|" & Format(mySeg.CV.dblTimeAtCV, "0.0000") & "sec", "") _
                        & If(blnTVinfo, "|" & Format(mySeg.TV.dblTVStartAngle, "0.0000") & "deg|" & Format(mySeg.TV.dblTVStartOffset, strUnits), ""))
        Next intSeg
        Dim objSheet As Object = objDraftDocument.ActiveSheet
        If AsText Then
            Dim strText As String = ""
            For Each strRow As String In colRows
                strText &= Replace(strRow, "|", vbTab) & vbCrLf
            Next strRow
            ' One text box at (0.02, 0.2). The tabs align the columns, and CadCase is applied to
            ' the whole block at once.
            objSheet.TextBoxes.Add(0.02, 0.2, 0).Text = CadCase(strText)
        Else
            For intRow As Integer = 1 To colRows.Count
                ' colRows is a VB Collection indexed from 1, which is why the loop runs 1 To
                ' Count. The header is row 1.
                Dim strCells() As String = Split(colRows(intRow), "|")
                For intCol As Integer = 0 To strCells.Length - 1
                    ' Cells step 0.03 to the right for each column and 0.006 down for each row.
                    ' For example, row 1 column 2 lands at (0.08, 0.194), and row 3 column 0 at
                    ' (0.02, 0.182).
                    objSheet.TextBoxes.Add(0.02 + intCol * 0.03, 0.2 - intRow * 0.006, 0).Text = CadCase(strCells(intCol))
                Next intCol
            Next intRow
        End If

    End Sub
    Private Function AnnotationType(ByVal objIN As Object) As Boolean

    End Function
    Private Sub dummy()

    End Sub

    Public Enum swUserPreferenceStringValue_e
        swDefaultTemplatePart = 8
    End Enum

    ''' <summary>
    ''' The parameter objCAD hides the shared objCAD that InsertAnnotations sets, for the whole body
    ''' of this function.
    ''' </summary>
    Public Function swRevisionNumber(ByVal objCAD As Object) As Integer

    End Function

End Module
