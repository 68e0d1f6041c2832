' Generates the roughing section of an NC program for a barrel cut on a swinging-arm setup,
' writing lines straight to the given StreamWriter using the tokens, feeds and clearances held on
' the Fabrication object. Both routines follow one pattern: a rapid lowering of Z to a clearance
' height, then one pass per roughing depth step. Each pass feeds Z down, then either jumps to a
' roughing subprogram for the path center or arcs the cutter sideways onto a wall, jumps to that
' wall's subprogram and arcs back. The single-path routine works about one X center; the dual-path
' routine keeps separate X centers for the upper and lower walls and rapids between them. The
' first clearance rapid is written for any cut selection, but the passes are written only when
' roughing is selected.
Option Strict Off
Option Explicit On

Imports System.IO
Imports SolidEdgeConstants
Imports SolidEdgeFileProperties
Imports SolidEdgeFramework
Imports SolidEdgeGeometry
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Module FormulasFabrication

    ''' <summary>
    ''' Writes the roughing passes for a path whose walls both lie about myCenterX, with
    ''' sngCutterOffset as the sideways distance from center to each wall. No X or Y positioning is
    ''' written before the first arc, so the arcs start from wherever the cutter already is, and
    ''' each pass returns it to myCenterX, myCenterY.
    ''' </summary>
    Public Sub BarrelCutsRoughSwingingArm(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal iBarrelDirection As Short,
                                          ByVal myCenterX As Double, ByVal myCenterY As Double, ByVal myMoveDistanceY As Double,
                                          ByVal sngCutterOffset As Single, ByVal myClimb As enmMillDirection, ByVal blnTwoPass As Boolean, ByVal sngStep As Single)

        ' A direction of 0 is replaced with -1; any other value is kept as passed.
        If iBarrelDirection = 0 Then
            iBarrelDirection = -1
        End If
        Dim stepcounter As Long
        Dim sngMoveZ As Single
        Dim objBlank As CamBlankCylinder
        ' The blank's diameter supplies the stock radius used for Z heights when depths are
        ' measured from the rotary axis.
        objBlank = myPath.objBlank
        With myFab

            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)

            ' Two Z conventions are used throughout. From the rotary axis, the clearance is the
            ' blank radius plus the rapid clearance, so a diameter of 2.0 and a clearance of 0.1
            ' give 1.1000. From the tool zero, it is dblToolZeroAboveStockRoughing minus the rapid
            ' clearance.
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
            Else
                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
            End If

            ' The rapid above is written for every cut selection, but the passes are written only
            ' when roughing is part of it. With any other selection the output stops at the
            ' clearance height.
            If .b_Cuts = enmCuts.Rough_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then

                ' One pass per roughing depth step, each going deeper by an equal share of
                ' dblPathDepth, with the last reaching the full depth. A step count of 0 or less
                ' writes no pass.
                For stepcounter = 1 To .intDepthCutsRoughing

                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                        ' Measured from the rotary axis, Z shrinks from the stock radius: a
                        ' diameter of 2.0, a path depth of 0.5 and 4 steps give 0.8750, 0.7500,
                        ' 0.6250 and 0.5000.
                        sngMoveZ = CSng((objBlank.dblBlankDiameter / 2) - (myPath.dblPathDepth * (CDbl(stepcounter) / .intDepthCutsRoughing)))
                    Else
                        ' Measured from the tool zero, Z grows from dblToolZeroAboveStockRoughing:
                        ' with that at 0.1, a depth of 0.5 and 4 steps, the passes go to 0.2250,
                        ' 0.3500, 0.4750 and 0.6000.
                        sngMoveZ = CSng((myPath.dblPathDepth * stepcounter / .intDepthCutsRoughing) + .dblToolZeroAboveStockRoughing)
                    End If

                    stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                    ' The plunge is a linear move at the Z feed rate, written after strFast. The
                    ' next line then sets the roughing feed as the modal feed for the arcs and
                    ' subprogram moves that follow.
                    stmWriter.WriteLine(.strLinePreString & .strLinTrav & " " & .cncZ & .signZ & Format(sngMoveZ, "#0.0000") & " " & .strFast & Format(.dblFeedRateZ, "#0.00").ToString & .strNCEOB)
                    stmWriter.WriteLine(" " & .strFeed & .dblFeedRateRoughing.ToString & .strNCEOB)

                    ' The surface selection decides what each pass does at its depth. A selection
                    ' matching none of these cases writes only the plunge.
                    Select Case .a_Surfaces_to_Cut

                        Case enmCutSurface.Center_only
                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                            ' A center-only pass cuts entirely inside the subprogram named by
                            ' strRoughCutCenter, and no arcs are written here.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)

                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            ' The arc word follows the milling direction: climb milling writes
                            ' strArcIn, any other direction strArcOut. Only the start of the line
                            ' is written here, and the endpoint and center follow on the next
                            ' WriteLine.
                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterX + sngCutterOffset, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                        Case enmCutSurface.Lower_or_Inner_Surface_Only

                            '1/22/03 specific for center point rotations
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM 0,0 TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterX - sngCutterOffset, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterX, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                        ' Cuts everything in one pass at one depth: the optional center cut, then
                        ' the upper wall, then a crossing arc straight to the lower wall, then
                        ' back to center.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                            ' With blnTwoPass set, the center subprogram is skipped and this pass
                            ' cuts only the two walls.
                            If blnTwoPass = False Then
                                stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)
                            End If

                            ' The entry arc matches the upper-only case: it ends at myCenterX +
                            ' sngCutterOffset and turns about the midpoint between that and
                            ' center.
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterX + sngCutterOffset, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            '----- 1/22/03 changed the cut to cutter to negatives to match Ncg5
                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterX - sngCutterOffset, "#0.0000") & " " &
                                    .cncY & Format(myCenterY, "#0.0000") & " " &
                                    .cncI & Format(-sngCutterOffset, "#0.0000") & " " &
                                    .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterX, "#0.0000") & " " &
                                    .cncY & Format(myCenterY, "#0.0000") & " " &
                                    .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " &
                                    .cncJ & Format(0, "#0.0000"))

                    End Select

                Next stepcounter

            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes the same roughing passes for a path whose upper and lower walls have separate X
    ''' centers, myCenterXupper and myCenterXlower, sharing one myCenterY. The cutter must travel
    ''' between the two centers, so passes after the first, and the lower half of a combined pass,
    ''' begin with a retract, a rapid X move and a rapid back down to clearance before plunging.
    ''' </summary>
    Public Sub BarrelCutsRoughDualPathSwingingArm(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal iBarrelDirection As Short,
                                                  ByVal myCenterXlower As Double, ByVal myCenterXupper As Double, ByVal myCenterY As Double, ByVal myMoveDistanceY As Double,
                                                  ByVal sngCutterOffset As Single, ByVal myClimb As enmMillDirection, ByVal blnTwoPass As Boolean, ByVal sngStep As Single)

        ' A direction of 0 is replaced with -1; any other value is kept as passed.
        If iBarrelDirection = 0 Then
            iBarrelDirection = -1
        End If
        Dim stepcounter As Long
        Dim sngMoveZ As Single
        Dim objBlank As CamBlankCylinder
        objBlank = myPath.objBlank

        With myFab

            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)

            ' The same two clearance conventions as the single-path routine: blank radius plus
            ' rapid clearance from the rotary axis, or tool-zero height minus rapid clearance
            ' otherwise.
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
            Else
                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
            End If

            If .b_Cuts = enmCuts.Rough_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then

                ' Pass 1 writes no X move, so the arcs below expect the cutter to already sit at
                ' myCenterXupper (myCenterXlower for a lower-only cut) when this is called.
                For stepcounter = 1 To .intDepthCutsRoughing

                    ' A pass that cuts both walls ends at myCenterXlower. Every later pass
                    ' therefore retracts, rapids back to its path center (myCenterXlower for a
                    ' lower-only pass, else myCenterXupper) and rapids down again before plunging.
                    If stepcounter > 1 Then

                        stmWriter.WriteLine(.strNCCommentStart & "STARTING PASS NUMBER " & stepcounter.ToString & .strNCCommentEnd & .strNCEOB)

                        ' Retract height for moving between centers. From the rotary axis it is
                        ' the blank radius plus dblToolZeroAboveStockRoughing; from the tool zero
                        ' it is Z 0.0.
                        If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                            stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & Format((objBlank.dblBlankDiameter / 2) + .dblToolZeroAboveStockRoughing, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & "0.0" & .strNCEOB)
                        End If

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                        ' IIf picks the lower center only for lower-only cuts. Every other
                        ' selection, combined included, restarts at the upper center, because a
                        ' combined pass cuts the upper wall first and its arcs are written
                        ' relative to myCenterXupper.
                        stmWriter.WriteLine(.strLinePreString & .strRapid & " " & myFab.cncX & Format(IIf(.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only, myCenterXlower, myCenterXupper), "#0.0000") & .strNCEOB)

                        stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)

                        ' Drops back to the same clearance height as the first rapid, so every
                        ' pass plunges from the same Z.
                        If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then

                            stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
                        Else

                            stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
                        End If
                    End If

                    ' Depth for this pass uses the same formulas as the single-path routine. Under
                    ' the tool-zero convention, a zero of 0.1, a depth of 0.5 and 2 steps give
                    ' 0.3500 and then 0.6000.
                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                        sngMoveZ = CSng((objBlank.dblBlankDiameter / 2) - (myPath.dblPathDepth * (CDbl(stepcounter) / .intDepthCutsRoughing)))
                    Else
                        sngMoveZ = CSng((myPath.dblPathDepth * stepcounter / .intDepthCutsRoughing) + .dblToolZeroAboveStockRoughing)
                    End If

                    stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strLinePreString & .strLinTrav & " " & .cncZ & .signZ & Format(sngMoveZ, "#0.0000") & " " & .strFast & Format(.dblFeedRateZ, "#0.00").ToString & .strNCEOB)
                    stmWriter.WriteLine(" " & .strFeed & .dblFeedRateRoughing.ToString & .strNCEOB)

                    Select Case .a_Surfaces_to_Cut

                        Case enmCutSurface.Center_only
                            '1/22/03 specific for center point rotations
                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                            ' The center subprogram runs at myCenterXupper, which is where every
                            ' pass starts for this selection.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)

                        Case enmCutSurface.Upper_or_Outer_Surface_Only

                            '1/22/03 specific for center point rotations
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            ' Half circle about the upper center: with myCenterXupper 3.0 and an
                            ' offset of 0.25, it ends at X 3.2500 with I 0.1250. The return arc
                            ' then comes back to 3.0000 with I -0.1250.
                            stmWriter.WriteLine(.cncX & Format(myCenterXupper + sngCutterOffset, "#0.0000") & " " &
                                    .cncY & Format(myCenterY, "#0.0000") & " " &
                                    .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " &
                                    .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterXupper, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                        Case enmCutSurface.Lower_or_Inner_Surface_Only

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM 0,0 TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            ' Half circle about the lower center: with myCenterXlower 1.0 and an
                            ' offset of 0.25, it ends at X 0.7500 with I -0.1250. The return arc
                            ' then comes back to 1.0000 with I 0.1250.
                            stmWriter.WriteLine(.cncX & Format(myCenterXlower - sngCutterOffset, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.cncX & Format(myCenterXlower, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                        ' A combined pass cuts the upper wall about myCenterXupper and returns
                        ' there. It then retracts, moves over to myCenterXlower and cuts the lower
                        ' wall, ending the pass at myCenterXlower, which the repositioning at the
                        ' next pass's start relies on.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                            ' With blnTwoPass set, the center subprogram is skipped; otherwise it
                            ' runs at myCenterXupper before the upper wall.
                            If blnTwoPass = False Then
                                stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)
                            End If

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterXupper + sngCutterOffset, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))

                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            '----- 1/22/03 changed the cut from cutter to negatives to match Ncg5
                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterXupper, "#0.0000") & " " & .cncY & Format(myCenterY, "#0.0000") & " " & .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000"))
                            ' Uses the same retract as at the start of a pass, so the rapid X move
                            ' to the lower center happens at the retract height.
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & Format((objBlank.dblBlankDiameter / 2) + .dblToolZeroAboveStockRoughing, "#0.0000") & .strNCEOB)
                            Else

                                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & "0.0" & .strNCEOB)
                            End If

                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strRapid & " " & myFab.cncX & Format(myCenterXlower, "#0.0000") & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)

                            ' Back down to the clearance height before plunging on the lower side.
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then

                                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format((objBlank.dblBlankDiameter / 2) + .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
                            Else

                                stmWriter.WriteLine(.strLinePreString & .strRapid & " " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000") & .strNCEOB)
                            End If

                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            ' Plunges to the same sngMoveZ as the upper half, so both walls of a
                            ' pass are roughed at one depth. The roughing feed is then set again
                            ' after this Z feed move.
                            stmWriter.WriteLine(.strLinePreString & .strLinTrav & " " & .cncZ & .signZ & Format(sngMoveZ, "#0.0000") & " " & .strFast & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(" " & .strFeed & .dblFeedRateRoughing.ToString & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            ' The lower entry arc runs from myCenterXlower out to myCenterXlower -
                            ' sngCutterOffset and turns about their midpoint, mirroring the upper
                            ' entry.
                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            '-----1/22/03 changed all icode cuts to negatives to match ncg5 new icodes
                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(myCenterXlower - sngCutterOffset, "#0.0000") & " " &
                                    .cncY & Format(myCenterY, "#0.0000") & " " &
                                    .cncI & Format(-sngCutterOffset / 2, "#0.0000") & " " &
                                    .cncJ & Format(0, "#0.0000"))

                            ' The lower subprogram starts from the lower wall point that the entry
                            ' arc just reached.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)

                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LOWER CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                            If myClimb = enmMillDirection.Climb_Mill Then
                                stmWriter.Write(.strLinePreString & .strArcIn & " ")
                            Else
                                stmWriter.Write(.strLinePreString & .strArcOut & " ")
                            End If

                            stmWriter.WriteLine(.strLinePreString & .cncX & Format(myCenterXlower, "#0.0000") & " " &
                                    .cncY & Format(myCenterY, "#0.0000") & " " &
                                    .cncI & Format(sngCutterOffset / 2, "#0.0000") & " " &
                                    .cncJ & Format(0, "#0.0000") & .strNCEOB)

                    End Select

                Next stepcounter

            End If

        End With

    End Sub

End Module
