' Writes the finishing stage of a barrel cut for a swinging arm as NC text lines to a
' StreamWriter, taking axis letters, signs, feeds, comment delimiters and subprogram calls from
' the Fabrication object, and the path and cylindrical blank from the CamPath. Both routines step
' Z down in intDepthCutsFinishing equal steps. At each depth they make intNumberofPassesFinishing
' passes whose side offset grows until the finishing stock is used up. Each pass arcs out from a
' path center to a wall, jumps to a surface subprogram and arcs back. The dual-path routine
' retracts and repositions between its two centers; the single-path routine reaches both walls
' from one center.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module FormulasFabrication
	
	''' <summary>
	''' Arcs start and end at myCenterXlower or myCenterXupper, both at myCenterY. myMoveDistanceY
	''' and sngCutterDiameter are not read; the finishing tool diameter comes from myFab, and
	''' iBarrelDirection is only normalized.
	''' </summary>
	Public Sub BarrelCutsFinishDualPathSwingingArm(ByVal stmWriter As IO.StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal iBarrelDirection As Short, ByVal myCenterXlower As Double, ByVal myCenterXupper As Double, ByVal myCenterY As Double, ByVal myMoveDistanceY As Double, ByVal sngCutterDiameter As Single, ByVal myClimb As enmMillDirection)
		'cut the center of the upper and lower path to blank diameter
		'move to outer diameter of the path
		'arc from path center to outer diameter of the path
        If iBarrelDirection = 0 Then iBarrelDirection = -1
		' The pass counter is a Single, so intPasses / total divides in floating point and
		' intPasses.ToString gives text such as "1" or "2" for the surface subprogram calls.
		Dim intPasses As Single
		Dim intCutCounter As Long
        Dim saddAX As Single
        ' The cast to a cylinder gives access to the blank diameter, which sets the Z reference
        ' when the rotary axis is the zero for depth moves; a blank of another class throws
        ' InvalidCastException here.
        Dim objBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)
        With myFab
            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
            ' Two Z conventions run through the routine. With the rotary axis as depth zero,
            ' heights are measured from the axis, so the blank radius is added; otherwise they are
            ' measured from the tool zero above stock. Example: diameter 4.0 and rapid clearance
            ' 0.05 give Z2.0500.
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                ' Format follows the current culture, so the decimal separator in the NC text
                ' follows it too.
                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            Else
                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            End If

            ' Rough_Cut_Only leaves only this rapid in the output; every other setting goes on to
            ' write the finishing cuts.
            If .b_Cuts = enmCuts.Rough_Cut_Only Then
            Else
                ' Zero depth cuts or zero passes write nothing after the rapid.
                For intCutCounter = 1 To .intDepthCutsFinishing
                    Dim sngMaterialStock As Single
                    Dim sngTotalMaterialStock As Single
                    ' Target Z for this depth step, reached in equal fractions of dblPathDepth.
                    ' Example: diameter 4.0, depth 0.3 and 3 cuts give 1.9, 1.8, 1.7 from the
                    ' axis; in the other convention, with tool zero 0.1, they give 0.2, 0.3, 0.4.
                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                        sngMaterialStock = (objBlank.dblBlankDiameter / 2) - (myPath.dblPathDepth * (intCutCounter / .intDepthCutsFinishing))
                    Else
                        sngMaterialStock = (myPath.dblPathDepth * intCutCounter / .intDepthCutsFinishing) + .dblToolZeroAboveStockFinishing
                    End If

                    For intPasses = 1 To .intNumberofPassesFinishing
                        ' Pass 1 of a depth cut writes no retract or reposition, except after a
                        ' both-surfaces depth cut, so the cutter goes down to the new depth from
                        ' wherever the previous pass ended. Later passes retract, return X and
                        ' rapid down first.
                        If intPasses = 1 And (intCutCounter = 1 Or .a_Surfaces_to_Cut <> enmCutSurface.Center_Upper_and_Lower_Surfaces) Then
                        Else

                            stmWriter.WriteLine(.strNCCommentStart & "STARTING PASS NUMBER " & intPasses.ToString & .strNCCommentEnd & .strNCEOB)
                            ' Retract Z before the X move to the path center; in the non-rotary
                            ' convention the retract goes to Z0.0, the tool zero.
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & Format((objBlank.dblBlankDiameter / 2) + .dblToolZeroAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & "0.0") & .strNCEOB)
                            End If

                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            ' A lower-surface-only pass restarts from the lower path center; every
                            ' other pass restarts from the upper path center.
                            stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & myFab.cncX) & Format(IIf(.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only, myCenterXlower, myCenterXupper), "#0.0000") & .strNCEOB)
                            ' Back down to the same rapid clearance used at the start, so the G01
                            ' below feeds only the last stretch to depth.
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                            End If
                        End If

                        ' Stock left on the wall after this pass, falling linearly to zero on the
                        ' last pass. Example: stock 0.02 over 2 passes leaves 0.01, then 0.0.
                        sngTotalMaterialStock = .dblStockforFinishing - (.dblStockforFinishing * (intPasses / .intNumberofPassesFinishing))
                        ' Offset from the path center to the cutter center at the wall: half the
                        ' path width, minus the tool radius, minus the remaining stock. Example:
                        ' width 0.5, tool 0.25 and 0.01 left give 0.115; the last pass gives
                        ' 0.125.
                        saddAX = (myPath.dblPathWidth / 2) - (myFab.dblToolDiameterFinishing / 2) - sngTotalMaterialStock

                        stmWriter.WriteLine(.strNCCommentStart & "LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                        ' Feed down to this depth step's Z at the Z feed rate. On a pass with no
                        ' reposition, the feed starts from wherever the previous pass left the
                        ' cutter.
                        stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(sngMaterialStock, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)

                        ' A block holding only F switches the modal feed to the finishing rate for
                        ' the arcs and subprogram that follow.
                        stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                        ' A setting outside these four cases writes only the depth move and the
                        ' feed for the pass.
                        Select Case .a_Surfaces_to_Cut
                            ' The center cut has no lead-in arc, and its subprogram gets an empty
                            ' argument rather than the pass number.
                            Case enmCutSurface.Center_only
                                stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutCenter("") & .strNCEOB)

                            Case enmCutSurface.Upper_or_Outer_Surface_Only
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Climb milling arcs counterclockwise with G03; any other
                                ' direction arcs clockwise with G02. The same choice is made for
                                ' every lead-in and lead-out.
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXupper + saddAX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                ' The subprogram gets the pass number as text. The lead-out arc
                                ' after it is consistent only if the cutter is back at
                                ' myCenterXupper + saddAX, myCenterY when the subprogram returns.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Mirror of the lead-in: from the wall point, I = -saddAX/2 puts
                                ' the arc center halfway back, so the arc ends at the upper path
                                ' center.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXupper, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                            ' Same pattern, mirrored to -X around the lower path center.
                            Case enmCutSurface.Lower_or_Inner_Surface_Only
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM 0,0 TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Example: lower center 2.0 and saddAX 0.115 give X1.8850
                                ' I-0.0575.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXlower - saddAX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Ends at the lower path center, where the next depth move starts
                                ' when no reposition is written.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXlower, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                            ' Cuts the upper wall from the upper center, then retracts, moves X to
                            ' the lower center and descends again before the lower wall. The pass
                            ' ends at the lower center, which is why the next pass repositions to
                            ' the upper center.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If

                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXupper + saddAX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO THE CENTER OF THE UPPER PATH" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXupper, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                ' In the rotary case this retract adds
                                ' dblToolZeroAboveStockFinishing to the blank radius; otherwise it
                                ' goes to Z0.0 before the X move.
                                If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                    stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & Format((objBlank.dblBlankDiameter / 2) + .dblToolZeroAboveStockFinishing, "#0.0000")) & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & "0.0") & .strNCEOB)
                                End If

                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                ' Unlike the reposition at the start of a pass, this move always
                                ' goes to the lower center.
                                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & myFab.cncX) & Format(myCenterXlower, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                                If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                    stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                                End If

                                stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                ' Same depth and Z feed as the upper wall, so both walls are
                                ' finished at one depth step within the same pass.
                                stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngMaterialStock, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                ' From here to the end of the pass the feed is
                                ' dblFeedRateFinishing.
                                stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Same lower lead-in as the lower-only case, using this pass's
                                ' offset.
                                stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterXlower - saddAX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                ' As with the upper wall, the following lead-out assumes the
                                ' subprogram returns the cutter to myCenterXlower - saddAX,
                                ' myCenterY.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LOWER CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' The pass ends at the lower center. Because the surface setting
                                ' is not lower-only, the IIf reposition at the start of the next
                                ' pass sends the cutter back to the upper center.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXlower, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddAX / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                        End Select
                    Next intPasses
                Next intCutCounter
            End If
        End With
	End Sub

    ''' <summary>
    ''' Single-center version: both walls are reached from myCenterX at myCenterY, so no retract or
    ''' X reposition is written between passes or surfaces. myMoveDistanceY and sngCutterDiameter
    ''' are not read.
    ''' </summary>
    Public Sub BarrelCutsFinishSwingingArm(ByVal stmWriter As IO.StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal iBarrelDirection As Short, ByVal myCenterX As Double, ByVal myCenterY As Double, ByVal myMoveDistanceY As Double, ByVal sngCutterDiameter As Single, ByVal myClimb As enmMillDirection)
        ' Zero is taken as -1. The direction is not used further in this routine.
        If iBarrelDirection = 0 Then iBarrelDirection = -1
        Dim intPasses As Single
        Dim intCutCounter As Long
        Dim saddA As Single
        Dim objBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)
        With myFab
            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            Else
                stmWriter.WriteLine(.strLinePreString & .getNCCoordinates(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            End If

            ' Uses the same Z conventions, depth steps and stock split as the dual-path routine.
            If .b_Cuts = enmCuts.Rough_Cut_Only Then
            Else
                For intCutCounter = 1 To .intDepthCutsFinishing
                    Dim sngMaterialStock As Single
                    Dim sngTotalMaterialStock As Single
                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                        sngMaterialStock = (objBlank.dblBlankDiameter / 2) - (myPath.dblPathDepth * (intCutCounter / .intDepthCutsFinishing))
                    Else
                        sngMaterialStock = (myPath.dblPathDepth * intCutCounter / .intDepthCutsFinishing) + .dblToolZeroAboveStockFinishing
                    End If

                    ' Every pass, the first one included, begins with the G01 depth move below
                    ' from wherever the previous pass ended. All cases except Center_only end at
                    ' myCenterX.
                    For intPasses = 1 To .intNumberofPassesFinishing
                        sngTotalMaterialStock = .dblStockforFinishing - (.dblStockforFinishing * (intPasses / .intNumberofPassesFinishing))
                        ' Example: width 0.5, tool 0.25 and stock 0.02 over 2 passes give 0.115,
                        ' then 0.125.
                        saddA = (myPath.dblPathWidth / 2) - (myFab.dblToolDiameterFinishing / 2) - sngTotalMaterialStock

                        ' Feed to this depth step's Z at the Z rate; the next block then switches
                        ' to the finishing feed.
                        stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(sngMaterialStock, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)

                        stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_only
                                stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutCenter("") & .strNCEOB)

                            Case enmCutSurface.Upper_or_Outer_Surface_Only
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If

                                ' Example: myCenterX 1.0 and saddA 0.115 give X1.1150 I0.0575, a
                                ' half circle ending at the upper wall.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX + saddA, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Lead-out back to myCenterX; it is consistent only if the upper
                                ' subprogram returns the cutter to myCenterX + saddA.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                            Case enmCutSurface.Lower_or_Inner_Surface_Only
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM 0,0 TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Mirror to -X: the same numbers give X0.8850 I-0.0575.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX - saddA, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                            ' After the upper subprogram, one half circle crosses to the lower
                            ' wall instead of returning to the center, so the cutter is never
                            ' retracted between the walls.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If

                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX + saddA, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' Crossover arc from myCenterX + saddA to myCenterX - saddA. I =
                                ' -saddA places its center at myCenterX, with radius saddA.
                                ' Example: from 1.115 to 0.885 with I-0.1150.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX - saddA, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-saddA, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strLinePreString & .strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                                ' From the lower wall, I = saddA/2 centers the arc halfway back,
                                ' so it ends at myCenterX and the next pass descends from the
                                ' center.
                                stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(saddA / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                        End Select
                    Next intPasses

                Next intCutCounter
            End If
        End With
    End Sub

End Module
