' Provides the form's segment table and its Edit and File menu actions for cam components.
' UpdateSegmentGrid writes the active path's segments into SegmentGrid, and
' SegmentGrid_CellValueChanged parses an edited cell back into the matching segment. For
' continuous or closed paths, that edit is also carried into neighbouring segments, and then the
' grid and the drawing are refreshed. The remove handlers delete the selected segment, path or cam
' blank after asking the user, then rebuild the lists and the grid. SaveComponent writes the
' active component to disk with a SOAP formatter. m_blnUpdatingSegementGrid is shared state: while
' it is True, cell-change events are ignored, so the grid's own writes are not read back as user
' edits.
Imports SolidEdgeAssembly
Imports SolidEdgeDraft
Imports SolidEdgeFramework
Imports SolidEdgeGeometry
Imports SolidEdgePart
Imports System.Math

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills SegmentGrid from objActivePath.colSegments, one row per segment in collection order.
    ''' Rows already in the grid are reused and new rows are added only when there are too few, so
    ''' callers that remove segments clear the grid first.
    ''' </summary>
    Public Sub UpdateSegmentGrid()
        ' Raised before any cell is written, so each assignment below fires CellValueChanged but
        ' returns at once instead of being parsed back into the segment.
        m_blnUpdatingSegementGrid = True
        Dim intRow As Int16 = 0
        Dim objSegment As CamPathSegment

        ' With no active path, the grid is emptied and left blank.
        If objActivePath Is Nothing Then
            Try
                SegmentGrid.Rows.Clear()
            Catch ex As Exception

            End Try

            Exit Sub
        End If
        ' The two arm-angle columns are shown only for oscillating followers.
        If objActivePath.Follower_Type = FollowerType.Oscillating Then
            SegmentGrid.Columns.Item("StartArmAngle").Visible = True
            SegmentGrid.Columns.Item("EndArmAngle").Visible = True
        Else
            SegmentGrid.Columns("StartArmAngle").Visible = False
            SegmentGrid.Columns("EndArmAngle").Visible = False
        End If

        objSegment = New CamPathSegment
        SegmentGrid.Enabled = True
        ' Conjugate paths are drawn in gray text, and all others in black.
        If objActivePath.isConjugate = True Then
            SegmentGrid.ForeColor = Color.Gray
        Else
            SegmentGrid.ForeColor = Color.Black
        End If

        ' Load Segment Grid
        For Each objSegment In objActivePath.colSegments
            ' Row intRow is reused if it exists, otherwise one row is appended, so the grid grows
            ' only as needed.
            If SegmentGrid.RowCount <= intRow Then SegmentGrid.Rows.Add()
            ' Angles always show one decimal place; offsets use the path's own decimal pattern
            ' from strDecimals plus its length units.
            SegmentGrid.Item(0, intRow).Value = Format(objSegment.dblStartAngle, "0.0" & objActivePath.AngleUnits)
            SegmentGrid.Item(1, intRow).Value = Format(objSegment.dblEndAngle, "0.0" & objActivePath.AngleUnits)
            SegmentGrid.Item(2, intRow).Value = Format(objSegment.dblStartOffset, objActivePath.strDecimals & objActivePath.LengthUnits)
            SegmentGrid.Item(3, intRow).Value = Format(objSegment.dblEndOffset, objActivePath.strDecimals & objActivePath.LengthUnits)
            SegmentGrid.Item(4, intRow).Value = Format(objSegment(objActivePath), objActivePath.strDecimals & "deg")
            SegmentGrid.Item(5, intRow).Value = Format(objSegment.dblEndArmAngle(objActivePath), objActivePath.strDecimals & "deg")
            SegmentGrid.Item(6, intRow).Value = objSegment.enmMotionType.ToString

            SegmentGrid.Item(7, intRow).Value = "Edit"
            ' These labels must match the strings parsed in column 8 of
            ' SegmentGrid_CellValueChanged, or a round trip through the grid will not restore the
            ' precision. For an unlisted value, the cell keeps whatever text it had.
            Select Case objSegment.enmPrecision
                Case enmPrecision.Degree_0neTenth
                    SegmentGrid.Item(8, intRow).Value = "0.1 Degree"
                Case enmPrecision.Degree_TwoTenths
                    SegmentGrid.Item(8, intRow).Value = "0.2 Degree"
                Case enmPrecision.Degree_OneHalf
                    SegmentGrid.Item(8, intRow).Value = "0.5 Degree"
                Case enmPrecision.Degree_One
                    SegmentGrid.Item(8, intRow).Value = "1.0 Degree"
                Case enmPrecision.Degree_Two
                    SegmentGrid.Item(8, intRow).Value = "2.0 Degrees"
                Case Else
                    ' Do nothing
            End Select
            SegmentGrid.Item(9, intRow).Value = objSegment.Part_Color.ToString

            intRow += 1
        Next

        ' Edits from the user are handled again from this point on.
        m_blnUpdatingSegementGrid = False
    End Sub
    ''' <summary>
    ''' Re-renders the grid after any cell edit ends, so typed text is replaced by the formatted
    ''' segment values.
    ''' </summary>
    Private Sub SegmentGrid_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SegmentGrid.CellEndEdit
        UpdateSegmentGrid()
    End Sub
    ''' <summary>
    ''' Redraws both the grid and picScreen after a mouse release on a cell.
    ''' </summary>
    Private Sub SegmentGrid_CellMouseUp(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles SegmentGrid.CellMouseUp
        UpdateSegmentGrid()
        picScreen.Refresh()
    End Sub
    ''' <summary>
    ''' Parses the edited cell into the segment for that row, keeps linked segments in step, then
    ''' redraws. Columns 0–1 are angles, columns 2–5 are offsets or arm angles, 6 is the motion
    ''' type, 8 is the precision and 9 is the colour. Column 7 is not handled here.
    ''' </summary>
    Private Sub SegmentGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles SegmentGrid.CellValueChanged

        Dim blnValid As Boolean
        Dim dblDegree As Double

        ' Skips changes made by UpdateSegmentGrid itself.
        If m_blnUpdatingSegementGrid = True Then Exit Sub

        ' Grid rows are 0-based but the segment collection is read from index 1, so row r maps to
        ' segment r+1. The header row (-1) gives 0 and is rejected on the next line.
        Dim intSegment As Int16 = e.RowIndex + 1
        If intSegment < 1 Then Exit Sub
        If objActivePath.colSegments.Count < 1 Then Exit Sub

        Dim objSegment As CamPathSegment = objActivePath.colSegments.Item(intSegment)
        If SegmentGrid Is Nothing Then Exit Sub

        Dim strInput As String = SegmentGrid(e.ColumnIndex, intSegment - 1).Value.ToString
        Dim objPreviousSegment As CamPathSegment = Nothing
        Dim objNextSegment As CamPathSegment = Nothing
        ' The previous and next segments are looked up only when they exist, so they stay Nothing
        ' at the ends of the list.
        If intSegment > 1 Then objPreviousSegment = objActivePath.colSegments.Item(intSegment - 1)
        If objActivePath.colSegments.Count > intSegment Then objNextSegment = objActivePath.colSegments.Item(intSegment + 1)
        If e.ColumnIndex <= 1 Then
            ' The parsed angle is read from dblDegree and applied only when blnValid is set, so
            ' the parser is expected to fill both.
            ExtractDegreeValue(strInput, dblDegree, 8, blnValid)
            If blnValid Then
                Select Case e.ColumnIndex
                    Case 0
                        ' Negative start angles are ignored and leave the segment unchanged.
                        If dblDegree >= 0.0 Then
                            objSegment.dblStartAngle = dblDegree
                            ' On a continuous path, each segment ends where the next one starts,
                            ' so the previous segment's end follows this start.
                            If objPreviousSegment IsNot Nothing And objActivePath.blnPathSegmentsContinuous = True Then
                                objPreviousSegment.dblEndAngle = dblDegree
                            End If
                            ' On a closed path, the last segment's end is the first segment's
                            ' start one turn later. For example, a start of 15 sets the last end
                            ' to 375.
                            If intSegment = 1 Then
                                Dim intSegmentCount As Int16 = objActivePath.Number_of_Segments
                                If intSegmentCount > 1 And objActivePath.Path_Closed = True Then
                                    Dim objLastSegment As CamPathSegment = objActivePath.colSegments.Item(intSegmentCount)
                                    objLastSegment.dblEndAngle = dblDegree + 360.0
                                End If
                            End If
                        End If
                    Case 1
                        ' Unlike the start angle, an end angle of any sign is accepted.
                        If dblDegree >= 0.0 Or dblDegree <= 0.0 Then
                            objSegment.dblEndAngle = dblDegree
                            If objNextSegment IsNot Nothing And objActivePath.blnPathSegmentsContinuous = True Then
                                objNextSegment.dblStartAngle = dblDegree
                            End If
                            ' This is the reverse of the closed-path rule above. Only when the
                            ' last segment's end reaches 360 or more does it wrap into the first
                            ' segment's start; an end of 370 sets the first start to 10.
                            If objActivePath.Path_Closed = True Then
                                If objActivePath.Number_of_Segments = intSegment Then
                                    Dim intSegmentCount As Int16 = objActivePath.Number_of_Segments
                                    If intSegmentCount > 1 And dblDegree >= 360 Then
                                        Dim objLastSegment As CamPathSegment = objActivePath.colSegments.Item(1)
                                        objLastSegment.dblStartAngle = dblDegree - 360.0
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
        ElseIf e.ColumnIndex < 6 Then
            ' All four columns 2–5 are parsed with the path's length units, including the
            ' arm-angle columns 4 and 5, whose value is converted below.
            ExtractLinearValue(strInput, dblDegree, 8, objActivePath.LengthUnits, blnValid)
            If blnValid Then
                Select Case e.ColumnIndex
                    ' Columns 2 and 4 both end up as the segment's start offset: column 2
                    ' directly, column 4 after conversion from an arm angle.
                    Case 2, 4
                        If e.ColumnIndex = 2 Then
                            objSegment.dblStartOffset = dblDegree
                            Dim dblMaxValue As Double = 0.0
                            If dblMaxValue < objActivePath.dblCommonAngle + objActivePath.dblArmLength And dblMaxValue > objActivePath.dblCommonAngle - objActivePath.dblArmLength Then
                                objSegment.dblStartOffset = dblDegree
                            Else
                                dblDegree = objSegment.dblStartOffset
                            End If
                        Else
                            Dim dblMaxValue As Double = 0.0
                            ' For an oscillating follower, the typed arm angle in degrees becomes
                            ' an offset. On a cylinder, offset = PivotY + ArmLength·sin(angle);
                            ' with PivotY 50, ArmLength 100 and 30°, that gives 50 + 100·0.5 =
                            ' 100. Other follower types store the typed value unchanged as the
                            ' offset.
                            If objActivePath.Follower_Type = FollowerType.Oscillating Then
                                If objActivePath.Path_Surface = PathSurface.Cylinder.ToString Then
                                    dblDegree = objActivePath.dblPivotY + objActivePath.dblArmLength * Sin(dblDegree * (PI / 180))
                                Else
                                    If objActivePath.Path_Surface = PathSurface.Bottom.ToString Or objActivePath.Path_Surface = PathSurface.Top.ToString Then
                                        ' On the top or bottom surface, the pivot's distance from
                                        ' the origin, the arm length and the angle in radians are
                                        ' passed to the triangle solver, and its result is used as
                                        ' the offset.
                                        Dim dblPivotApex As Double = Sqrt(objActivePath.dblPivotX ^ 2 + objActivePath.dblPivotY ^ 2)
                                        dblDegree = Formulas.ObliqueTriangleSolvecGivenCab(dblDegree * (PI / 180), dblPivotApex, objActivePath.dblArmLength)
                                    Else
                                        dblDegree = objActivePath.dblPivotY + objActivePath.dblArmLength * Sin(dblDegree * (PI / 180))
                                    End If
                                End If
                            End If
                            objSegment.dblStartOffset = dblDegree
                        End If
                        ' A dwell segment holds one offset, so its end offset moves with its
                        ' start.
                        If objSegment.enmMotionType = SegmentType.Dwell Then objSegment.dblEndOffset = dblDegree
                        If objPreviousSegment IsNot Nothing And objActivePath.blnPathSegmentsContinuous = True Then
                            objPreviousSegment.dblEndOffset = dblDegree
                        End If
                        ' On a closed, continuous path, the first segment's start offset is copied
                        ' to the last segment's end offset, so the profile joins up after one
                        ' turn.
                        If objActivePath.Path_Closed = True And objActivePath.blnPathSegmentsContinuous Then
                            If intSegment = 1 Then
                                Dim intSegmentCount As Int16 = objActivePath.Number_of_Segments
                                If intSegmentCount > 1 Then
                                    Dim objLastSegment As CamPathSegment = objActivePath.colSegments.Item(intSegmentCount)
                                    objLastSegment.dblEndOffset = dblDegree
                                End If
                            End If
                        End If
                    ' This mirrors columns 2 and 4 for the end offset: column 3 is stored directly
                    ' and column 5 is converted from an arm angle with the same formulas.
                    Case 3, 5
                        If e.ColumnIndex = 3 Then
                            objSegment.dblEndOffset = dblDegree
                        Else
                            Dim dblMaxValue As Double = 0.0
                            If objActivePath.Follower_Type = FollowerType.Oscillating Then
                                If objActivePath.Path_Surface = PathSurface.Cylinder.ToString Then
                                    dblDegree = objActivePath.dblPivotY + objActivePath.dblArmLength * Sin(dblDegree * (PI / 180))
                                Else
                                    If objActivePath.Path_Surface = PathSurface.Bottom.ToString Or objActivePath.Path_Surface = PathSurface.Top.ToString Then
                                        Dim dblPivotApex As Double = Sqrt(objActivePath.dblPivotX ^ 2 + objActivePath.dblPivotY ^ 2)
                                        dblDegree = Formulas.ObliqueTriangleSolvecGivenCab(dblDegree * (PI / 180), dblPivotApex, objActivePath.dblArmLength)
                                    Else
                                        dblDegree = objActivePath.dblPivotY + objActivePath.dblArmLength * Sin(dblDegree * (PI / 180))
                                    End If
                                End If
                            End If
                            objSegment.dblEndOffset = dblDegree
                        End If
                        ' For a dwell segment, the start offset is kept equal to the end offset.
                        If objSegment.enmMotionType = SegmentType.Dwell Then objSegment.dblStartOffset = dblDegree
                        ' The next segment starts at this segment's end when the path is
                        ' continuous.
                        If objNextSegment IsNot Nothing And objActivePath.blnPathSegmentsContinuous = True Then
                            objNextSegment.dblStartOffset = dblDegree
                        End If
                        ' On a closed, continuous path, the last segment's end offset becomes the
                        ' first segment's start offset.
                        If objActivePath.Path_Closed = True And objActivePath.blnPathSegmentsContinuous Then
                            If objActivePath.Number_of_Segments = intSegment Then
                                Dim intSegmentCount As Int16 = objActivePath.Number_of_Segments
                                If intSegmentCount > 1 Then
                                    Dim objFirstSegment As CamPathSegment = objActivePath.colSegments.Item(1)
                                    objFirstSegment.dblStartOffset = dblDegree
                                End If
                            End If
                        End If
                End Select
            End If
        ElseIf e.ColumnIndex = 6 Then
            ' User Selected Motion Type
            Select Case strInput
                ' The text is matched against enum names, which is how UpdateSegmentGrid writes
                ' the cell. Text that matches no name leaves the motion type unchanged.
                Case SegmentType.Dwell.ToString
                    objSegment.enmMotionType = SegmentType.Dwell
                Case SegmentType.By_Pass.ToString
                    objSegment.enmMotionType = SegmentType.By_Pass
                Case SegmentType.Constant_Acceleration.ToString
                    objSegment.enmMotionType = SegmentType.Constant_Acceleration
                Case SegmentType.Constant_Velocity.ToString
                    objSegment.enmMotionType = SegmentType.Constant_Velocity
                Case SegmentType.Cycloidal.ToString
                    objSegment.enmMotionType = SegmentType.Cycloidal
                Case SegmentType.Cycloidal_Harmonic.ToString
                    objSegment.enmMotionType = SegmentType.Cycloidal_Harmonic
                Case SegmentType.Double_Harmonic_Fall.ToString
                    objSegment.enmMotionType = SegmentType.Double_Harmonic_Fall
                Case SegmentType.Double_Harmonic_Rise.ToString
                    objSegment.enmMotionType = SegmentType.Double_Harmonic_Rise
                Case SegmentType.User_Points.ToString
                    objSegment.enmMotionType = SegmentType.User_Points
                Case SegmentType.Harmonic.ToString
                    objSegment.enmMotionType = SegmentType.Harmonic
                Case SegmentType.Harmonic_Cycloidal.ToString
                    objSegment.enmMotionType = SegmentType.Harmonic_Cycloidal
                Case SegmentType.Modified_Sine.ToString
                    objSegment.enmMotionType = SegmentType.Modified_Sine
                Case SegmentType.Modified_Trapezoid.ToString
                    objSegment.enmMotionType = SegmentType.Modified_Trapezoid
                Case SegmentType.Polynomial_345.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_345
                Case SegmentType.Polynomial_3456_fall.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_3456_fall
                Case SegmentType.Polynomial_3456_rise.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_3456_rise
                Case SegmentType.Polynomial_4567.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_4567
                Case SegmentType.Polynomial_8th_Power_fall.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_8th_Power_fall
                Case SegmentType.Polynomial_8th_Power_rise.ToString
                    objSegment.enmMotionType = SegmentType.Polynomial_8th_Power_rise
                Case SegmentType.Terminal_Velocity.ToString
                    objSegment.enmMotionType = SegmentType.Terminal_Velocity
                Case Else
                    ' Do nothing
            End Select
        ElseIf e.ColumnIndex = 8 Then
            ' Only the five labels written by UpdateSegmentGrid are recognised; any other text
            ' keeps the current precision.
            Select Case strInput
                Case "0.1 Degree"
                    objSegment.enmPrecision = enmPrecision.Degree_0neTenth
                Case "1.0 Degree"
                    objSegment.enmPrecision = enmPrecision.Degree_One
                Case "0.5 Degree"
                    objSegment.enmPrecision = enmPrecision.Degree_OneHalf
                Case "2.0 Degrees"
                    objSegment.enmPrecision = enmPrecision.Degree_Two
                Case "0.2 Degree"
                    objSegment.enmPrecision = enmPrecision.Degree_TwoTenths
            End Select
        ElseIf e.ColumnIndex = 9 Then
            ' The colour is stored as the raw cell text.
            objSegment.Part_Color = strInput
        End If
        ' The grid is rewritten with formatted values, including neighbours changed above.
        ' blnRecalculate is then held True across Refresh, which repaints at once, so the paint
        ' handler recalculates the path during that repaint only.
        UpdateSegmentGrid()
        blnRecalculate = True
        picScreen.Refresh()
        blnRecalculate = False
    End Sub
    ''' <summary>
    ''' Removes the segment in the selected grid row from the active path after a Yes answer. A path
    ''' always keeps at least one segment.
    ''' </summary>
    Private Sub mnuEditRemoveSegment_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditRemoveSegment.Click
        If objActiveComponent IsNot Nothing Then
            ' Segment editing applies only when the active component is a cube or cylinder blank.
            If TypeOf objActiveComponent Is CamBlankCube Or TypeOf objActiveComponent Is CamBlankCylinder Then
                If objActivePath IsNot Nothing Then
                    If objActivePath.colSegments.Count <= 1 Then
                        MessageBox.Show("The last remaining segment cannot be removed.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' The selected row must map to an existing segment; row r is segment r+1,
                        ' as in CellValueChanged.
                        If SegmentGrid.CurrentCell.RowIndex > -1 And SegmentGrid.CurrentCell.RowIndex < objActivePath.colSegments.Count Then
                            Dim ObjSegment As CamPathSegment = objActivePath.colSegments.Item(SegmentGrid.CurrentCell.RowIndex + 1)
                            Dim strPrompt As String = "Would you like to remove the segment named " + ObjSegment.Name + "?"
                            Dim intreply As DialogResult = MessageBox.Show(strPrompt, "EvroRixSE - Remove Segment", MessageBoxButtons.YesNoCancel)
                            If intreply = DialogResult.Yes Then
                                If SegmentGrid.CurrentCell.RowIndex <= objActivePath.colSegments.Count Then
                                    objActivePath.colSegments.Remove(SegmentGrid.CurrentCell.RowIndex + 1)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The grid is cleared before refilling because UpdateSegmentGrid never removes surplus
        ' rows, and the deleted segment's row would otherwise remain.
        ClearSegmentGrid()
        UpdateSegmentGrid()
    End Sub
    ''' <summary>
    ''' Removes the active path from the active blank after a Yes answer. Paths are matched by
    ''' Name_Path, and intCount tracks the 1-based position passed to remove.
    ''' </summary>
    Private Sub mnuEditRemovePath_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditRemovePath.Click
        If objActiveComponent IsNot Nothing Then
            If TypeOf objActiveComponent Is CamBlankCube Or TypeOf objActiveComponent Is CamBlankCylinder Then
                Dim objPath As CamPath = Nothing
                Dim intCount As Int16 = 1

                ' A blank must keep at least one path, so removal is offered only when there are
                ' two or more.
                If objActiveComponent.colPaths.Count > 1 Then
                    For Each objPath In objActiveComponent.colPaths
                        If objActivePath.Name_Path = objPath.Name_Path Then
                            Dim strPrompt As String = "Would you like to remove the path named " & objPath.Name_Path & "?"
                            Dim intreply As DialogResult = MessageBox.Show(strPrompt, "EvroRixSE - Remove Path", MessageBoxButtons.YesNoCancel)
                            If intreply = DialogResult.Yes Then
                                objActiveComponent.colPaths.remove(intCount)
                            End If
                        End If
                        intCount = intCount + 1
                    Next
                Else
                    MessageBox.Show("The only path cannot be removed.  Add a new path and try again.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        ' The part lists and the grid are rebuilt whether or not anything was removed.
        UpdateActivePartLists(False)
        ClearSegmentGrid()
        UpdateSegmentGrid()
    End Sub
    ''' <summary>
    ''' Removes the active cam blank, with all its paths, from colComponents after a Yes answer.
    ''' There must be more than one blank, so at least one is always left.
    ''' </summary>
    Private Sub mnuEditRemoveCamBlank_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditRemoveCamBlank.Click
        If colComponents.Count = 0 Then
            MessageBox.Show("There is no cam blank to removed.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf colComponents.Count > 1 Then
            If objActiveComponent IsNot Nothing Then
                If TypeOf objActiveComponent Is CamBlankCube Or TypeOf objActiveComponent Is CamBlankCylinder Then

                    Dim objComponent As Object = objActiveComponent

                    ' Blanks are matched by Name_Cam_Blank over positions 1 to Count. Exit For
                    ' stops the loop right after the removal, so the loop never reads past the
                    ' shortened collection.
                    For intCount As Int16 = 1 To colComponents.Count
                        If objComponent.Name_Cam_Blank = colComponents(intCount).Name_Cam_Blank Then
                            Dim strPrompt As String = "Would you like to remove the cam blank named " + objComponent.Name_Cam_Blank + " and all of it's pathes?"
                            Dim intreply As DialogResult = MessageBox.Show(strPrompt, "EvroRixSE - Remove Blank", MessageBoxButtons.YesNoCancel)
                            If intreply = System.Windows.Forms.DialogResult.Yes Then
                                colComponents.Remove(intCount)
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            ' The lists and the grid are rebuilt only in the branch where a removal could have
            ' happened.
            UpdateActivePartLists(False)
            ClearSegmentGrid()
            UpdateSegmentGrid()
        Else
            MessageBox.Show("The only cam blank cannot be removed.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Writes the active component to its file as SOAP. The file name is asked for first when none
    ''' is known, and the dirty flag is cleared and the file added to the recent-files list after
    ''' writing.
    ''' </summary>
    Private Sub SaveComponent()

        ' The StreamingContext marks this as file serialization for any serialization callbacks on
        ' the component.
        Dim objBinary As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        Dim objBlank As Object = objActiveComponent
        Dim fleStream As System.IO.FileStream
        Dim blnFireSaveDialog As Object
        If objBlank IsNot Nothing Then
            ' The save dialog appears when the stored path is empty or contains "FILE NOT SAVED"
            ' in any letter case. Cancelling the dialog ends the save with nothing written.
            blnFireSaveDialog = (objBlank.strFullPathName = "")
            If blnFireSaveDialog Or InStr(UCase(objBlank.strFullPathName), "FILE NOT SAVED") Then
                SaveFileDialog1.FileName = objBlank.strName
                SaveFileDialog1.CheckFileExists = False
                SaveFileDialog1.Filter = "BraleNex Components *.ctxcom|*.ctxcom"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.Title = "Save Component As"
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    objBlank.strFullPathName = SaveFileDialog1.FileName
                    grdData.Refresh()
                    UpdateActivePartLists(False)
                Else
                    Exit Sub
                End If
            End If
            ' The stored path has no extension; ".ctxcom" is appended here and on each later use.
            Dim objFileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(objBlank.strFullPathName + ".ctxcom")
            ' An existing read-only file is left untouched, and the user is sent to a save under
            ' another name.
            If objFileInfo.IsReadOnly And objFileInfo.Exists Then
                MessageBox.Show("The component is readonly.  Use 'Save Component As' to save the with a new name.", "EvroRixSE", MessageBoxButtons.OK)
                Exit Sub
            Else
                ' FileMode.Create overwrites any existing file of that name.
                fleStream = New System.IO.FileStream(objBlank.strFullPathName + ".ctxcom", System.IO.FileMode.Create)
                Try
                    objBinary.Serialize(fleStream, objBlank)
                Finally
                    fleStream.Close()
                End Try
                objBlank.isdirty = False
                UpdateBraleNexTitle()
                objOptions.AddRecentFile(objBlank.strFullPathName + ".ctxcom")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs SaveComponent for the File menu's save item.
    ''' </summary>
    Private Sub mnuFileSaveComponent_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSaveComponent.Click
        SaveComponent()
    End Sub

End Class
