' Writes the finishing stage of G-code for a linear cam path to a StreamWriter. LinearCutsFinish
' emits the finishing tool change, then for each depth step lowers Z, places the cutter beside the
' chosen surface, and for each finishing pass shrinks the leftover stock and jumps to the per-pass
' surface routines that the Fabrication settings name. Process_G_Code_Linear writes the X/Y point
' list for one surface by recomputing every path segment's offsets into a table and reading that
' surface's columns. Both use intDirection as a sign that mirrors X.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Module FormulasFabrication

#Region "Blank lengths"
    'Variables to help with fab.
#End Region

    ''' <summary>
    ''' Emits depth steps as the outer loop and finishing passes as the inner loop, so every pass is
    ''' repeated at every depth. Cut count, pass count, feeds, stock and NC delimiters come from
    ''' myFab through the With block. The tool-zero and rapid-clearance values are read from
    ''' myPath.objFabrication instead, so the two objects must agree.
    ''' </summary>
    Public Sub LinearCutsFinish(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, _
      ByVal sngCutterDiameter As Single, ByVal intClimb As Integer, ByVal myStartRadius As Double, ByVal myEndRadius As Double, ByVal myblankwidth As Double, ByVal myblankthickness As Double, ByVal intDirection As Integer)
        With myFab
            Dim sngM As Single
            Dim intSurfaceCounter As Long
            Dim sngZ As Single
            Dim sngW As Single
            Dim sngStock As Single
            Dim c As Single
            ' Raises Z to 0.0 before the M6 tool change and starts the spindle at the finishing
            ' speed, so the tool swap happens clear of the stock.
            stmWriter.WriteLine(.strNCCommentStart & "TOOL CHANGE, FINISH CUTTER" & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strLinePreString & "G00 " & .cncZ & "0.0" & .strNCEOB)
            stmWriter.WriteLine("M6 T" & .intToolNumberFinishing.ToString)
            stmWriter.WriteLine("M3 S" & .intSplindleSpeedFinishing.ToString & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)

            sngM = CSng(myPath.objFabrication.dblToolZeroAboveStockFinishing - myPath.objFabrication.dblRapidToAboveStockFinishing)
            For intSurfaceCounter = 1 To .intDepthCutsFinishing
                ' Splits the path depth into equal steps measured from tool zero. With tool zero
                ' 1.0, depth 0.3 and 3 cuts, the steps are Z 1.1, 1.2 and 1.3. The last step
                ' always reaches the full path depth. If the cut count is zero the loop does not
                ' run, so no division by zero occurs.
                sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockFinishing + (myPath.dblPathDepth * intSurfaceCounter / .intDepthCutsFinishing))
                ' Each depth step plunges at the Z feed rate, then sets the finishing feed on its
                ' own line so later moves cut at that feed.
                stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                ' sngStock is 0 here on every depth step: on the first step it has not yet been
                ' set, and afterwards the last pass of the previous step left it at 0. So sngW is
                ' the path half-width less the cutter radius. Example: width 1.0 and cutter 0.5
                ' give 0.25.
                sngW = CSng(myPath.dblPathWidth / 2 - sngCutterDiameter / 2 - sngStock)
                ' Chooses the approach point from the climb flag, the surfaces to cut and the
                ' direction. X is either the finishing tool radius plus clearance or the blank
                ' width plus clearance, signed by intDirection. Y is the start radius for the
                ' centre, start radius plus sngW for the upper surface, and end radius minus sngW
                ' for the lower surface.
                If intClimb = 1 Then
                    Select Case .a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                ' Example: tool diameter 0.5 and clearance 0.1 put X at 0.35, with
                                ' Y on the start radius.
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing, "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(myblankwidth + (.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing, "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius, "#0.0000"))
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                ' With intClimb 1 and intDirection -1, the factor (sngW *
                                ' intClimb) * -intDirection is +sngW, so Y is start radius + 0.25
                                ' in the earlier example.
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + (sngW * intClimb) * -intDirection, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(intDirection * ((myblankwidth) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + (sngW * intClimb), "#0.0000"))
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Unlike the other cases, this one writes X and Y on a single
                                ' line.
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-((myblankwidth) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000") & myFab.cncY & Format(myEndRadius - (sngW * intClimb) * -intDirection, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myEndRadius - sngW, "#0.0000"))
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + (sngW * intClimb) * -intDirection, "#0.0000"))
                    End Select
                Else
                    ' Any intClimb other than 1 takes this branch. In the cases that multiply by
                    ' intClimb, Y lands on the same side as in the climb branch only when intClimb
                    ' is -1.
                    Select Case .a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-((myblankwidth) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius, "#0.0000"))
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-((myblankwidth) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + sngW, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + (sngW * intClimb) * -intDirection, "#0.0000"))
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If intDirection = -1 Then
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myEndRadius - sngW, "#0.0000"))
                            Else
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(intDirection * ((myblankwidth) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myEndRadius - (sngW * intClimb) * -intDirection, "#0.0000"))
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myStartRadius + (sngW * intClimb) * -intDirection, "#0.0000"))
                    End Select
                End If


                ' Gives the same depth as the plunge above, so each pass below returns to the
                ' current step's depth.
                sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockFinishing + (myPath.dblPathDepth * intSurfaceCounter / .intDepthCutsFinishing))
                ' If the pass count is zero, this loop does not run: the cutter is positioned but
                ' no surface is cut.
                For c = 1 To .intNumberofPassesFinishing
                    ' Stock left for pass c falls linearly to zero. Example: stock 0.02 over 2
                    ' passes gives 0.01 on pass 1 and 0 on pass 2, so sngW grows by 0.01 and the
                    ' last pass reaches the full offset.
                    sngStock = CSng(.dblStockforFinishing - ((.dblStockforFinishing) * (c / .intNumberofPassesFinishing)))
                    sngW = CSng(myPath.dblPathWidth / 2 - sngCutterDiameter / 2 - sngStock)
                    ' Each pass re-plunges to the step depth and restores the finishing feed
                    ' before jumping to the surface routine.
                    stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                    stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                    Select Case .a_Surfaces_to_Cut
                        ' For centre-only cutting, a pass writes only the plunge and feed lines
                        ' and calls no surface routine.
                        Case enmCutSurface.Center_only
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            ' The jump target is whatever strFinishCutFirstSurface returns for the
                            ' pass number, so each pass may call its own routine.
                            stmWriter.WriteLine(.strNCJump & .strFinishCutFirstSurface(c.ToString) & .strNCEOB)
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            stmWriter.WriteLine(.strNCJump & .strFinishCutSecondSurface(c.ToString) & .strNCEOB)
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            stmWriter.WriteLine(.strNCJump & .strFinishCutFirstSurface(c.ToString) & .strNCEOB)
                            ' For both surfaces, the cutter crosses past the blank width plus its
                            ' radius to the far side. It is placed at the end radius before the
                            ' second surface is cut, then is pulled back clear on the start side.
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER PAST THE WIDTH OF THE CAM." & .strNCCommentEnd & .strNCEOB)
                            ' X is the blank width plus the tool radius plus clearance, signed by
                            ' intDirection. Y is the end radius moved by sngW the same way as the
                            ' lower-surface approach above.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(intDirection * ((myblankwidth) + (.dblToolDiameterFinishing / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format(myEndRadius - (sngW * intClimb) * -intDirection, "#0.0000"))
                            stmWriter.WriteLine(.strNCJump & .strFinishCutSecondSurface(c.ToString) & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER OUT OF THE LAST CUT." & .strNCCommentEnd & .strNCEOB)
                            ' Retracts by the sngCutterDiameter argument, not the tool diameter
                            ' from myFab, so the two should match.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(-intDirection * ((sngCutterDiameter / 2) + myPath.objFabrication.dblRapidToAboveStockFinishing), "#0.0000"))
                    End Select
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Fills db in place for each segment and writes one X/Y line per row with no end-of-block
    ''' string. X is multiplied by -intDirection, so direction 1 writes X with its sign flipped.
    ''' Example: row X 1.25 becomes -1.2500.
    ''' </summary>
    Public Sub Process_G_Code_Linear(ByVal stmWriter As StreamWriter, ByVal myPath As CamPath, ByVal myFab As Fabrication, ByVal mySurface As CutSurface, ByVal CutterOffset As Single, ByVal intDirection As Integer, ByVal db(,) As Double)
        Dim sngRow As Single
        Dim dblX As Double
        Dim dblY As Double
        Dim mySegment As CamPathSegment
        Dim dblSegmentData(,) As Double = Nothing
        ' CType throws InvalidCastException if the path's blank is not a CamBlankCube.
        Dim myBlank As CamBlankCube = CType(myPath.objBlank, CamBlankCube)
        Dim dblBlankLength As Double = myBlank.dblBlankLength
        ' For a dual follower (ProcessLinearDualPath) the walls of the rib between the two grooves are cut:
        ' the upper wall along the follower at plus half the separation (position 2), the lower at minus half (3).
        Dim intDualPos As Short = 0
        ' A single-follower path or the centre surface keeps position 0, which is passed to both
        ' segment calls below.
        If blnLinearDualPath And mySurface = CutSurface.Upper Then intDualPos = 2
        If blnLinearDualPath And mySurface = CutSurface.Lower Then intDualPos = 3
        For Each mySegment In myPath.colSegments
            ' The recalculate flag is set before every segment, so GetSegmentData and CalcOffsets
            ' run for each one in turn. The offsets are built from the segment data just read.
            Default1.blnRecalculate = True
            CamFormulas.GetSegmentData(myPath, mySegment, dblSegmentData, mySegment.enmPrecision, intDualPos, True, True)
            CamFormulas.CalcOffsets(myBlank, myPath, mySegment, dblSegmentData, db, intDualPos, CutterOffset, True)
            ' Takes each row as 16 values wide: a 1600-element table gives rows 0 to 99. This
            ' holds only while CalcOffsets fills db with 16 columns.
            For sngRow = 0 To CSng(db.Length / 16 - 1)
                ' Columns 0/2, 3/5 and 6/8 hold X/Y for the centre, upper and lower lines. For any
                ' other surface value, dblX and dblY keep their earlier values, which are 0 before
                ' the first row.
                If mySurface = CutSurface.Center Then
                    dblX = db(CInt(sngRow), 0)
                    dblY = db(CInt(sngRow), 2)
                ElseIf mySurface = CutSurface.Upper Then
                    dblX = db(CInt(sngRow), 3)
                    dblY = db(CInt(sngRow), 5)
                ElseIf mySurface = CutSurface.Lower Then
                    dblX = db(CInt(sngRow), 6)
                    dblY = db(CInt(sngRow), 8)
                End If
                ' Coordinates are written to four decimals. Feed and G-code words must come from
                ' lines written before or after this list.
                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(dblX * -intDirection, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000"))
            Next
        Next
    End Sub
End Module
