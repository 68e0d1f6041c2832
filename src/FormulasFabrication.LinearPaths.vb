Option Strict Off
Option Explicit On
Imports SolidEdgeConstants
Imports System.IO
Imports SolidEdgeGeometry
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeFramework

Partial Module FormulasFabrication
    ''' <summary>
    ''' Returns nothing and neither flushes nor closes stmWriter, so the caller owns the stream. The
    ''' first row of db supplies the start angles, and db itself is passed unchanged to every
    ''' Process_G_Code_Linear call. With Option Strict Off, the Double expressions assigned to the
    ''' Single locals below are narrowed implicitly.
    ''' </summary>
    Public Sub ProcessLinearPath(stmWriter As StreamWriter, strFileName As String, myBlank As CamBlankCube, myFab As BraleNex.Fabrication, myPath As BraleNex.CamPath, db As Double(,))
        Dim intMillDir As Integer
        Dim intDir As Integer
        Dim dblOffset As Single
        ' Row 0 of db is read with enmPathArray column indexes; db must have at least one row or
        ' this line throws before anything is written.
        Dim dblStartAngle As Double = db(0, enmPathArray.Angle)
        Dim angleY As Double = db(0, enmPathArray.angleY)
        ' These three values start at 10 and are passed as arguments to LinearCutsRough and
        ' LinearCutsFinish.
        Dim dand As Double = 10
        Dim doffsetY As Double = 10
        Dim dtemp As Double = 10
        Dim intCutNum As Integer
        Dim strFileNameNoExt As String
        Dim currentSeg As CamPathSegment
        Dim blnUseCorrectiveOffset As Boolean
        Dim blnNeedCenterCutLin As Boolean
        Dim dblPassOffset As Single
        Dim dblStockLeftOnSide As Single
        Dim i As Single

        ' Spaces are stripped from the base name because this value is written straight after the
        ' Heidenhain end-of-program code, where it must stay a single token.
        strFileNameNoExt = Replace(Path.GetFileNameWithoutExtension(strFileName), " ", "")

        With myFab
            ' Climb milling gives intMillDir 1 and sets blnUseCorrectiveOffset. Every other mill
            ' direction gives -1 and clears the flag.
            If (.d_Mill_Direction = enmMillDirection.Climb_Mill) Then
                intMillDir = 1
                blnUseCorrectiveOffset = True
            Else
                intMillDir = -1
                blnUseCorrectiveOffset = False
            End If
            ' A left-to-right follower gives intDir 1 and anything else gives -1. Every
            ' Process_G_Code_Linear call below receives the negated value.
            If (myBlank.Direction_Follower = DirectionLinear.Left_to_Right) Then
                intDir = 1
            Else
                intDir = -1
            End If
            ' This is the width left for the rougher once finishing stock is taken from both
            ' walls. For example, a 0.500 path with 0.020 stock gives 0.500 − 2 × 0.020 = 0.460.
            dblStockLeftOnSide = myPath.dblPathWidth - (.dblStockforFinishing * 2)
            ' A rougher wider than half the remaining width needs a center cut. With 0.460 left, a
            ' 0.250 cutter exceeds 0.230, so the flag becomes True; otherwise it keeps its default
            ' of False.
            If (.dblToolDiameterRoughing > dblStockLeftOnSide / 2) Then
                blnNeedCenterCutLin = True
            End If
            ' A rougher wider than the whole remaining width ends the routine here: only the
            ' message box appears and nothing at all is written to stmWriter. A 0.250 cutter
            ' passes against 0.460, but a 0.500 cutter would not.
            If (.dblToolDiameterRoughing > dblStockLeftOnSide) Then
                MsgBox("The cutter specified for roughing is larger than the rough cut path width", MsgBoxStyle.Information)
            Else

                intCutNum = 0

                'write out commentary about the functional characteristics of this program: 

                stmWriter.WriteLine(.strNCCommentStart & "Date: " & Now.ToShortDateString() & "  Time: " & Now.Hour.ToString() & ":" & Now.Minute.ToString() & .strNCCommentEnd & .strNCEOB)
                ' Each header line is wrapped in the controller's comment start and end strings
                ' and closed with strNCEOB, so header text sits inside comment delimiters rather
                ' than being written as motion.
                stmWriter.WriteLine(.strNCCommentStart & "FILE NAME: " & strFileName & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "MACHINE CONTROLLER: " & .a_Machine_Controller.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "PATH WIDTH= " & Math.Round(myPath.dblPathWidth, 4).ToString() & .strNCCommentEnd & .strNCEOB)
                ' The separation line appears only during ProcessLinearDualPath, because that
                ' routine is the only place that sets blnLinearDualPath to True.
                If blnLinearDualPath Then stmWriter.WriteLine(.strNCCommentStart & "DUAL FOLLOWER SEPARATION= " & Math.Round(myPath.dblDualFollowerSeparation, 4).ToString() & .strNCCommentEnd & .strNCEOB)
                ' The Finish_and_Rough_Cuts setting satisfies both tests, so it writes both the
                ' rough cutter line and the finish cutter line.
                If ((.b_Cuts = enmCuts.Finish_and_Rough_Cuts) Or (.b_Cuts = enmCuts.Rough_Cut_Only)) Then
                    stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER DIA= " & .dblToolDiameterRoughing.ToString() & .strNCCommentEnd & .strNCEOB)
                End If
                If ((.b_Cuts = enmCuts.Finish_and_Rough_Cuts) Or (.b_Cuts = enmCuts.Finish_Cut_Only)) Then
                    stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER DIA= " & .dblToolDiameterFinishing.ToString() & .strNCCommentEnd & .strNCEOB)
                End If
                stmWriter.WriteLine(.strNCCommentStart & "CAM THICKNESS= " & myBlank.Blank_Thickness & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & .d_Mill_Direction.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & .a_Surfaces_to_Cut.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "Path surface is on " & myPath.Path_Surface.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "Rotary Axis:" & myPath.objFabrication.cncA.ToString() & .strNCCommentEnd & .strNCEOB)
                ' The six axis designations are joined with no separator, so they appear as one
                ' string after the label.
                stmWriter.WriteLine(.strNCCommentStart & "XYZIJK:" & myPath.objFabrication.cncX.ToString() & myPath.objFabrication.cncY.ToString() & myPath.objFabrication.cncZ.ToString() & myPath.objFabrication.cncI.ToString() & myPath.objFabrication.cncJ.ToString() & myPath.objFabrication.cncK.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)

                'write some documentation about the program:

                For Each currentSeg In myPath.colSegments
                    'print all segements to see how they are ordered.
                    stmWriter.WriteLine(.strNCCommentStart & currentSeg.enmMotionType.ToString() & "  " & Format(currentSeg.dblStartAngle, "##0.0  ") & Format(currentSeg.dblEndAngle, "##0.0  ") & Format(currentSeg.dblStartOffset, myPath.strDecimals & myPath.LengthUnits) & "  " & Format(currentSeg.dblEndOffset, myPath.strDecimals & myPath.LengthUnits) & .strNCCommentEnd & .strNCEOB)
                Next
                ' A blank comment line separates the segment listing from the NC data that
                ' follows.
                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)

                'Begin writing out the NC

                stmWriter.WriteLine(.strNCCommentStart & "START OF NC DATA:" & .strNCCommentEnd & .strNCEOB)
                'Do Start of File Commands

                If (.a_Machine_Controller = enmMachineController.Generic_G_Code) Then
                    ' The TA,1 line is written before the opening % only for Generic G-code.
                    stmWriter.WriteLine("TA,1" & .strNCEOB)
                End If
                stmWriter.WriteLine("%" & .strNCEOB)
                If (.a_Machine_Controller = enmMachineController.Generic_G_Code) Then
                    ' Write, not WriteLine, is used here so the N.001 prefix lands on the same
                    ' line as the program number.
                    stmWriter.Write("N.001 ")
                End If
                ' The program number is followed by the full file name inside comment delimiters.
                stmWriter.WriteLine("O" & .b_Program_Number & .strNCCommentStart & strFileName & .strNCCommentEnd & .strNCEOB)
                ' MAZAK output leaves out the N100 line; every other controller gets it.
                If (.a_Machine_Controller <> enmMachineController.MAZAK) Then
                    stmWriter.WriteLine("N100")
                End If
                ' G90, G80 and G40 select absolute positioning and cancel canned cycles and cutter
                ' compensation before any motion. The text strLineFeedString returns for an empty
                ' argument is appended.
                stmWriter.WriteLine("G90G80G40" & .strLineFeedString("") & .strNCEOB)

                'IF Canons / EMCO Compact 5 do we need this next line????? 
                If (.a_Machine_Controller = enmMachineController.Generic_G_Code) Then
                    stmWriter.WriteLine("G8" & .strNCEOB)
                End If

                ' LengthUnits is matched only against the exact strings "in" and "mm". Any other
                ' value writes no units line at all. A controller outside the four listed gets a
                ' plain-text warning line instead of a unit code.
                Select Case .LengthUnits
                    Case "in"
                        If (.a_Machine_Controller = enmMachineController.Generic_G_Code) Then
                            stmWriter.WriteLine("G20")
                        ElseIf (.a_Machine_Controller = enmMachineController.HAAS) Then
                            stmWriter.WriteLine("G70")
                        ElseIf (.a_Machine_Controller = enmMachineController.Heidenhain) Then
                            stmWriter.WriteLine("IN")
                        ElseIf (.a_Machine_Controller = enmMachineController.MAZAK) Then
                            stmWriter.WriteLine("G20")
                        Else
                            stmWriter.WriteLine(" unknown controller - designation for inch units")
                        End If
                    Case "mm"
                        If (.a_Machine_Controller = enmMachineController.Generic_G_Code) Then
                            stmWriter.WriteLine("G21")
                        ElseIf (.a_Machine_Controller = enmMachineController.HAAS) Then
                            stmWriter.WriteLine("G71")
                        ElseIf (.a_Machine_Controller = enmMachineController.Heidenhain) Then
                            stmWriter.WriteLine("MM")
                        ElseIf (.a_Machine_Controller = enmMachineController.MAZAK) Then
                            stmWriter.WriteLine("G21")
                        Else
                            stmWriter.WriteLine("unknown controller - designation for mm units")
                        End If
                End Select



                'Now let's zero out the tool offset for the cutter
                stmWriter.WriteLine("M6 T" & .intToolNumberRoughing.ToString())
                'Turn on the spindle and pick the roughing tool:
                stmWriter.WriteLine("M3 S" & .intSplindleSpeedRoughing.ToString() & .strNCEOB)

                'Need to toggle the retract on the offset distance of cutter diameter.
                stmWriter.Write("H" & .c_Tool_Number_Roughing.ToString())
                'Move to beginning of CAM for first pass.
                Select Case .e_Coolant
                    ' Each coolant choice writes a comment line and then its M code prefixed by
                    ' strLinePreString.
                    Case enmCoolant.Mist
                        stmWriter.WriteLine(.strNCCommentStart & "TURN ON MIST COOLANT" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "M7" & .strNCEOB)
                    Case enmCoolant.Flood
                        stmWriter.WriteLine(.strNCCommentStart & "TURN ON FLOOD COOLANT" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "M8" & .strNCEOB)
                    ' Selecting no coolant writes nothing, so no M7 or M8 line appears.
                    Case enmCoolant.None
                End Select

                'Do Beg of pass in Z first

                stmWriter.WriteLine("G01 " & .cncZ & "0 F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                ' G50.1 cancels any mirror image still active, so only the axes flagged below are
                ' mirrored, each about 0.0 with G51.1.
                stmWriter.WriteLine("G50.1" & .strNCEOB)

                ' X and Y mirroring are tested independently, so both can be active at once.
                If (.c_Mirror_X_Direction = True) Then
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncX & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine("G51.1 " & .cncX & "0.0" & .strNCEOB)
                End If
                If (.d_Mirror_Y_Direction = True) Then
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncY & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine("G51.1 " & .cncY & "0.0" & .strNCEOB)
                End If

                ' The rotary axis is mirrored through its own designation, cncA.
                If (.e_Mirror_Rotary_Direction = True) Then
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE ROTARY AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine("G51.1 " & .cncA & "0.0" & .strNCEOB)
                End If


                'Writes out linear and rotary depth cuts for heavy material removal
                Call LinearCutsRough(stmWriter, myFab, myPath, dblStartAngle, dand, doffsetY, dblStockLeftOnSide, .dblToolDiameterRoughing, intMillDir, blnNeedCenterCutLin, intDir)

                ' The finishing call is made unless only roughing is chosen, as the finishing
                ' subprograms are. The roughing call above is made for every setting.
                If .b_Cuts <> enmCuts.Rough_Cut_Only Then Call LinearCutsFinish(stmWriter, myFab, myPath, .dblToolDiameterFinishing, intMillDir, dblStartAngle, dand, doffsetY, dtemp, intDir)

                'Now go to home position(0,0):
                stmWriter.WriteLine(.strLineFeedString(" " & .cncZ & "0.0") & .strNCEOB)
                ' Z was raised on the line above before this X/Y move, so the tool clears the part
                ' before it travels to 0,0.
                stmWriter.WriteLine(.strLineFeedString(" " & .cncX & "0.0" & .cncY & "0.0") & .strNCEOB)
                ' Coolant off (M9) and then spindle stop (M5), both written before the H0 line
                ' that follows.
                stmWriter.WriteLine("M9" & .strNCEOB)
                stmWriter.WriteLine("M5" & .strNCEOB)
                'Turn off spindle, coolant, and put in H00 to complete program.
                stmWriter.WriteLine("H0" & .cncZ & "0.0" & .strNCEOB)
                ' Generic G-code writes two % lines before its end code. Heidenhain appends the
                ' space-free base name. An unlisted controller gets a plain-text line.
                Select Case .a_Machine_Controller
                    Case enmMachineController.Generic_G_Code
                        stmWriter.WriteLine("%" & .strNCEOB)
                        stmWriter.WriteLine("%" & .strNCEOB)
                        stmWriter.WriteLine(.strNCEndOfProg & " (End of Program)" & .strNCEOB)
                    Case enmMachineController.HAAS
                        stmWriter.WriteLine(.strNCEndOfProg & " (End of Program)" & .strNCEOB)
                    Case enmMachineController.Heidenhain
                        stmWriter.WriteLine(.strNCEndOfProg & strFileNameNoExt)
                    Case enmMachineController.MAZAK
                        stmWriter.WriteLine(.strNCEndOfProg & .strNCEOB)
                    Case Else
                        stmWriter.WriteLine("no controller spec - end of program")
                End Select


                'Now write out the roughing cut at the end of the file:

                Select Case .b_Cuts
                    ' Finish_Cut_Only writes no rough sections here. Rough_Cut_Only and
                    ' Finish_and_Rough_Cuts both take the Else branch.
                    Case enmCuts.Finish_Cut_Only
                        'do nothing
                        'Let Finction cuts for roughing also
                    Case Else
                        'Rough first:

                        If (.a_Surfaces_to_Cut = enmCutSurface.Center_only) Or (Not blnNeedCenterCutLin) Then
                            ' The center rough section is written when only the center is cut, or
                            ' when the rougher is no wider than half the remaining width. It is
                            ' always called with offset 0.0.
                            stmWriter.WriteLine(.strNCSubHead & .strRoughCutCenter("") & .strNCSubTail & .strNCEOB)

                            ' Every branch of this nested test passes CutSurface.Center, offset
                            ' 0.0 and -intDir.
                            If (intDir = 1) Then
                                If (intMillDir = 1) Then
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                Else
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                End If
                            Else
                                If (intMillDir = 1) Then
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                Else
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                End If
                            End If

                            'Lift Off---------------------------------------------
                            stmWriter.WriteLine(.strNCRET & .strNCEOB)
                        Else
                            ' This branch is reached only when the surfaces setting is not
                            ' center-only and blnNeedCenterCutLin is True, so the test always
                            ' passes and the note replaces the center section.
                            If blnNeedCenterCutLin Then
                                stmWriter.WriteLine(.strNCCommentStart & "Rougher is large enough in diameter, no center cut needed." & .strNCCommentEnd & .strNCEOB)
                            End If
                        End If

                        'Now deal with backchamfer:

                        dblOffset = CSng((dblStockLeftOnSide / 2) - (myFab.dblToolDiameterRoughing / 2.0))
                        ' The surface rough sections share the dblOffset computed just above: half
                        ' the remaining width minus the rougher radius. For example, 0.460 / 2 −
                        ' 0.250 / 2 = 0.105.
                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Upper_or_Outer_Surface_Only
                                stmWriter.WriteLine(.strNCSubHead & .strRoughCutFirstSurface("") & .strNCSubTail & .strNCEOB)

                                If (intDir = 1) Then
                                    If (intMillDir = 1) Then
                                        ' Upper-only roughing makes a single pass at that offset
                                        ' on CutSurface.Upper.
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    End If
                                Else
                                    If (intMillDir = 1) Then
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    End If
                                End If

                                'Now lift off:

                                stmWriter.WriteLine(.strNCRET & .strNCEOB)
                            ' Other settings skip this block; the both-surfaces case writes its
                            ' upper rough section in the next Select instead.
                            Case Else
                                'do nothing
                        End Select

                        ' For the both-surfaces setting, rough sections come out in this order:
                        ' first surface on the upper side, then the second surface on the lower
                        ' side. The lower surface alone gets the second-surface section below.
                        Select Case .a_Surfaces_to_Cut

                            ' Unlike the single-surface cases, the both-surfaces case does not
                            ' test intDir; its calls still pass -intDir.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces


                                'First Surface:
                                stmWriter.WriteLine(.strNCSubHead & .strRoughCutFirstSurface("") & .strNCSubTail & .strNCEOB)

                                If (intMillDir = 1) Then
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                Else
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                End If

                                'Now lift off:

                                stmWriter.WriteLine(.strNCRET & .strNCEOB)

                            Case Else
                                'do nothing
                        End Select

                        'Second surface:
                        Select Case .a_Surfaces_to_Cut
                            ' Lower-only roughing uses the same dblOffset as the upper side, so
                            ' both walls are roughed the same distance from the path.
                            Case enmCutSurface.Lower_or_Inner_Surface_Only
                                stmWriter.WriteLine(.strNCSubHead & .strRoughCutSecondSurface("") & .strNCSubTail & .strNCEOB)

                                If (intDir = 1) Then
                                    If (intMillDir = -1) Then
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    End If
                                Else
                                    If (intMillDir = -1) Then
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    End If
                                End If

                                'Now lift off:

                                stmWriter.WriteLine(.strNCRET & .strNCEOB)
                            Case Else
                                'do nothing
                        End Select

                        'Now deal with the lower surface on double sided camrs:

                        Select Case .a_Surfaces_to_Cut
                            ' This block comes after the upper rough section written for the same
                            ' setting, which keeps upper before lower in the output.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                                stmWriter.WriteLine(.strNCSubHead & .strRoughCutSecondSurface("") & .strNCSubTail & .strNCEOB)

                                If (intMillDir = -1) Then
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                Else
                                    Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                End If

                                'Now lift off:

                                stmWriter.WriteLine(.strNCRET & .strNCEOB)
                            Case Else
                                'do nothing
                        End Select
                End Select


                'Now the finish cuts:

                Select Case .b_Cuts
                    ' Finish sections are skipped only for Rough_Cut_Only; both other settings
                    ' fall through to Case Else.
                    Case enmCuts.Rough_Cut_Only
                        'do nothing.
                    Case Else
                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_only

                                ' Each finishing pass gets its own numbered section. Because i is
                                ' Single, i.ToString() yields 1, 2 and so on for the section
                                ' names. A pass count of 0 or less writes no sections.
                                For i = 1 To .intNumberofPassesFinishing

                                    ' Stock left on the wall shrinks linearly to zero by the last
                                    ' pass. For 0.020 stock in 2 passes, pass 1 leaves 0.020 −
                                    ' 0.020 × 0.5 = 0.010 and pass 2 leaves 0.000.
                                    dblPassOffset = (.dblStockforFinishing) - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))

                                    ' With a 0.500 path and a 0.250 finisher the base offset is
                                    ' 0.250 − 0.125 = 0.125. The two passes therefore sit at 0.115
                                    ' and then 0.125.
                                    dblOffset = CSng(((myPath.dblPathWidth / 2.0#) - (.dblToolDiameterFinishing / 2.0)) - dblPassOffset)

                                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutCenter(i.ToString()) & .strNCSubTail & .strNCEOB)

                                    If (intDir = 1) Then
                                        If (intMillDir = 1) Then
                                            ' Center finish passes, like center rough passes, are
                                            ' called with offset 0.0.
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                        End If
                                    Else
                                        If (intMillDir = 1) Then
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Center, 0.0, (-intDir), db)
                                        End If
                                    End If

                                    ' A retract follows every pass, so each numbered section ends
                                    ' lifted off the part.
                                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                                Next i


                            Case Else
                                'do nothing
                        End Select


                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Upper_or_Outer_Surface_Only

                                ' Upper-only finishing uses the same offset series as every other
                                ' finish loop, passed as dblOffset with CutSurface.Upper.
                                For i = 1 To .intNumberofPassesFinishing

                                    dblPassOffset = (.dblStockforFinishing) - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))

                                    dblOffset = CSng(((myPath.dblPathWidth / 2.0#) - (.dblToolDiameterFinishing / 2.0)) - dblPassOffset)

                                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutFirstSurface(i.ToString()) & .strNCSubTail & .strNCEOB)

                                    If (intDir = 1) Then
                                        If (intMillDir = 1) Then
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                        End If
                                    Else
                                        If (intMillDir = 1) Then
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                        End If
                                    End If

                                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                                Next i


                            Case Else
                                'do nothing
                        End Select


                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                                ' For both surfaces, all upper finish passes are written before
                                ' any lower ones, because the lower loop sits in a later Select.
                                For i = 1 To .intNumberofPassesFinishing

                                    dblPassOffset = (.dblStockforFinishing) - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))

                                    dblOffset = CSng(((myPath.dblPathWidth / 2.0#) - (.dblToolDiameterFinishing / 2.0)) - dblPassOffset)

                                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutFirstSurface(i.ToString()) & .strNCSubTail & .strNCEOB)

                                    If (intMillDir = 1) Then
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Upper, dblOffset, (-intDir), db)
                                    End If

                                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                                Next i


                            Case Else
                                'do nothing
                        End Select

                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Lower_or_Inner_Surface_Only

                                ' Lower-only finishing uses the same offset series, so pass i on
                                ' either side sits at the same distance from the path.
                                For i = 1 To .intNumberofPassesFinishing

                                    dblPassOffset = (.dblStockforFinishing) - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))

                                    dblOffset = CSng(((myPath.dblPathWidth / 2.0#) - (.dblToolDiameterFinishing / 2.0)) - dblPassOffset)

                                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutSecondSurface(i.ToString()) & .strNCSubTail & .strNCEOB)

                                    If (intDir = 1) Then
                                        If (intMillDir = -1) Then
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                        End If
                                    Else
                                        If (intMillDir = -1) Then
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                        Else
                                            Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                        End If
                                    End If

                                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                                Next i


                            Case Else
                                'do nothing
                        End Select

                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                                ' Lower passes for the both-surfaces setting follow all of its
                                ' upper passes and, like the upper ones, do not test intDir.
                                For i = 1 To .intNumberofPassesFinishing

                                    dblPassOffset = (.dblStockforFinishing) - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))

                                    dblOffset = CSng(((myPath.dblPathWidth / 2.0#) - (.dblToolDiameterFinishing / 2.0)) - dblPassOffset)

                                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutSecondSurface(i.ToString()) & .strNCSubTail & .strNCEOB)

                                    If (intMillDir = -1) Then
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    Else
                                        Call Process_G_Code_Linear(stmWriter, myPath, myFab, CutSurface.Lower, dblOffset, (-intDir), db)
                                    End If

                                    ' Each lower pass ends with its own retract, as the upper
                                    ' passes do.
                                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                                Next i


                            Case Else
                                'do nothing
                        End Select
                End Select

                ' Only HAAS output gets this closing %, and it comes after every rough and finish
                ' section.
                If (.a_Machine_Controller = enmMachineController.HAAS) Then
                    stmWriter.WriteLine("%" & .strNCEOB)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Set only while ProcessLinearDualPath runs; ProcessLinearPath then notes the separation in its
    ''' header and Process_G_Code_Linear cuts each wall along its own follower of the pair.
    ''' </summary>
    Private blnLinearDualPath As Boolean

    ''' <summary>
    ''' Writes the NC program for an upper or lower linear path with a dual follower. The program
    ''' is the one ProcessLinearPath writes, with the rib walls cut along the two followers, which sit
    ''' half the dual follower separation above and below the path, as in the cylinder dual writer.
    ''' </summary>
    Public Sub ProcessLinearDualPath(stmWriter As StreamWriter, strFileName As String, myBlank As CamBlankCube, myFab As BraleNex.Fabrication, myPath As BraleNex.CamPath, db As Double(,))
        ' The Finally block lowers the flag even when ProcessLinearPath throws, so a later
        ' single-path run never writes the separation line.
        blnLinearDualPath = True
        Try
            ProcessLinearPath(stmWriter, strFileName, myBlank, myFab, myPath, db)
        Finally
            blnLinearDualPath = False
        End Try
    End Sub

    Public Sub ExtractFromGCode(strInput As String, ByRef X As Single, ByRef Y As Single, ByRef Z As Single, ByRef A As Single, ByRef I As Single, ByRef J As Single, mirrorX As Integer, mirrorY As Integer, mirrorA As Integer, ByRef blnMoveX As Boolean, ByRef blnMoveY As Boolean, ByRef blnMoveZ As Boolean, ByRef blnMoveA As Boolean)

        Dim intPos As Integer
        Dim intStartPos As Integer
        Dim intEndPos As Integer

        ' InStr returns the first occurrence of the letter anywhere in the line, and 0 when the
        ' letter is absent, which skips the block.
        intStartPos = InStr(1, strInput, "X")
        If (intStartPos > 0) Then
            ' After this loop intPos equals Len(strInput) + 1, so the Mid call below takes
            ' everything from just after the letter to the end of the line.
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            ' Val reads the leading number, skipping blanks, and stops at the first character that
            ' cannot belong to it, so later words do not leak in. For example, "G01 X1.5 Y-2.0"
            ' with mirrorX = -1 gives X = -1.5.
            X = CSng(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1))) * mirrorX)
            blnMoveX = True
        End If
        intStartPos = InStr(1, strInput, "Y")
        If (intStartPos > 0) Then
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            ' Y is read the same way and multiplied by mirrorY. For example, "Y-2.0" with mirrorY
            ' = 1 stays -2.0.
            Y = CSng(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1))) * mirrorY)
            blnMoveY = True
        End If
        intStartPos = InStr(1, strInput, "Z")
        If (intStartPos > 0) Then
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            ' Z is stored as a magnitude and never mirrored, so Z-0.25 and Z0.25 both give 0.25.
            Z = CSng(Math.Abs(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1)))))
            blnMoveZ = True
        End If
        intStartPos = InStr(1, strInput, "A")
        If (intStartPos > 0) Then
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            ' A is not mirrored.
            A = CSng(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1))))
            blnMoveA = True
        End If
        intStartPos = InStr(1, strInput, "I")
        If (intStartPos > 0) Then
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            I = CSng(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1))) * mirrorX)
        End If
        intStartPos = InStr(1, strInput, "J")
        If (intStartPos > 0) Then
            For intPos = intStartPos To Len(strInput)
                If (Mid(strInput, intPos, 1) = " ") Then
                    intEndPos = intPos
                End If
            Next
            ' J takes the Y sign factor, matching Y; like I, it sets no move flag.
            J = CSng(Val(Mid(strInput, intStartPos + 1, (intPos - intStartPos - 1))) * mirrorY)
        End If
    End Sub
End Module
