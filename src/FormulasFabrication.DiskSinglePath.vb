' Turns one selected cam path on a disk blank into a complete NC program written to the supplied
' StreamWriter. It first works out the rough-cut width and the milling and rotation signs from the
' fabrication and blank settings, and it stops if the roughing cutter is wider than that width. It
' then writes a comment header, the controller preamble, the units and the mirror settings. The
' main program changes to the roughing tool, the finishing tool or both, hands off to
' DiskCutsRough and DiskCutsFinish, and closes with retract, coolant and spindle off and the
' controller's end-of-program line. After that it appends one framed block per cut surface and
' finish pass, each produced by Process_G_Code_Disk with its own offset.
Option Explicit On
Imports System.IO
Imports System.Math

Partial Module FormulasFabrication
    ''' <summary>
    ''' Output goes in a fixed order: header comments, preamble, main program, end of program, then
    ''' the cut blocks. stmWriter is neither flushed nor closed here, and db is only forwarded to
    ''' the routines this method calls.
    ''' </summary>
    Public Sub ProcessDiskPath(ByVal stmWriter As StreamWriter,
                               ByVal strFileName As String,
                               ByVal myBlank As CamBlankCylinder,
                               ByVal myFab As Fabrication,
                               ByVal myPath As CamPath,
                               ByVal db(,) As Double)
        '
        ' this routine sets up and calls the various parts of the path processing routine
        '   myPath is the path that was selected in the referencing routine
        '
        Dim seg1 As CamPathSegment
        Dim intPassCount As Integer                      ' Used to track the pass being cut
        '
        Dim sngRoughCutOuterOffset As Single    ' stock to be offset for a rough cut outer profile
        Dim sngFinStockForPass As Single        ' stock to be offset for a finish cut profile
        ' Single loop counter for the finish passes; its text form numbers each finish-pass block
        ' label.
        Dim i As Single                         ' finish pass counter
        Dim intPathMilldirection As Integer     ' clockwise or counter clockwise
        Dim intCamBlankDirectionRotation As Integer   ' is the cam blank rotating clockwise or counter clockwise
        Dim sngStockRough As Single                 ' amount of stock remaining after the rough cut
        Dim bLargeRoughCutter As Boolean            ' is the roughing tool >= 1/2 of the finishing path width?
        ' Holds the file name without folder, extension or spaces, so "Disk Cam 2.nc" becomes
        ' "DiskCam2". It is used only on the Heidenhain end-of-program line.
        Dim strValue As String                      ' temporary string to hold results
        '
        '  Next, initialize local variables and assign local names to object properties
        '
        seg1 = myPath.colSegments.Item(1)
        ' Both radii are taken from the blank height and handed unchanged to DiskCutsRough and
        ' DiskCutsFinish.
        Dim dblBlankOuterRadius As Double
        dblBlankOuterRadius = myBlank.dblBlankHeight
        Dim dblBlankInnerRadius As Double
        dblBlankInnerRadius = myBlank.dblBlankHeight
        '
        strValue = Microsoft.VisualBasic.Replace(System.IO.Path.GetFileNameWithoutExtension(strFileName), " ", "")
        '
        'Now, let's have a look at the properties stored for our fabrication
        '
        Try
            With myFab
                bLargeRoughCutter = False
                ' Climb milling maps to +1 and every other mill direction to -1; the sign is
                ' passed to both DiskCutsRough and DiskCutsFinish.
                If .d_Mill_Direction = enmMillDirection.Climb_Mill Then
                    intPathMilldirection = 1
                Else
                    intPathMilldirection = -1
                End If
                '
                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                    ' Only DiskCutsFinish receives this rotation sign, narrowed to Short.
                    intCamBlankDirectionRotation = 1
                Else
                    intCamBlankDirectionRotation = -1
                End If
                '
                ' now find if diameter of roughing tool is large enough relative to the rough cut path
                '
                sngStockRough = myPath.dblPathWidth - .dblStockforFinishing * 2
                ' The rough width is the path width less finishing stock on both sides, so a 0.500
                ' path with 0.020 stock gives 0.460. A roughing cutter over half of that (0.230)
                ' counts as large, and the center rough block is then skipped unless only the
                ' center is to be cut.
                If .dblToolDiameterRoughing > (sngStockRough / 2) Then
                    bLargeRoughCutter = True
                End If
                '
                ' a cutter that large can cause problems without some good programming
                '
                If .b_Cuts <> 0 Then
                    ' For any nonzero b_Cuts value, a roughing cutter wider than the whole rough
                    ' width (over 0.460 in the example) stops processing with a message before
                    ' anything has been written to the stream.
                    If .dblToolDiameterRoughing > sngStockRough Then
                        MsgBox("The cutter specified for roughing is larger than the rough cut path width", _
                            MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
                '
                ' With system initialized, now we can get on with processing the path
                '
                '
                '
                ' Now output the first section of the NC file as a header
                '
                intPassCount = 0
                ' Header lines are wrapped in the controller's comment start and end strings plus
                ' the end-of-block string, so they reach the controller as comments.
                stmWriter.WriteLine(.strNCCommentStart & "Date: " & Now.ToShortDateString & "  Time: " & _
                    Now.Hour.ToString & ":" & Now.Minute.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "FILE NAME: " & strFileName & .strNCCommentEnd & _
                    .strNCEOB)
                '
                stmWriter.WriteLine(.strNCCommentStart & "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "MACHINE CONTROLLER: " & .a_Machine_Controller.ToString & .strNCCommentEnd & .strNCEOB)

                ' The width is rounded to four places for display only; the unrounded value drives
                ' the offsets below.
                stmWriter.WriteLine(.strNCCommentStart & "PATH WIDTH= " & Math.Round(myPath.dblPathWidth, 4).ToString & .strNCCommentEnd & .strNCEOB)
                '
                If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Rough_Cut_Only Then
                    ' Roughing tool details are written only when a rough cut is planned, and the
                    ' finishing details below follow the same rule for finish cuts.
                    stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER DIA= " & _
                        .dblToolDiameterRoughing.ToString & .strNCCommentEnd & .strNCEOB)
                    '
                    stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER ABOVE BLANK AT START= " & _
                        .dblToolZeroAboveStockRoughing.ToString & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER RAPID TO ABOVE STOCK AT START= " & _
                        .dblRapidToAboveStockRoughing.ToString & .strNCCommentEnd & .strNCEOB)
                End If
                If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Finish_Cut_Only Then
                    stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER DIA= " & _
                        .dblToolDiameterFinishing.ToString & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER ABOVE BLANK AT START= " & _
                        .dblToolZeroAboveStockFinishing.ToString & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER RAPID TO ABOVE STOCK AT START= " & _
                        .dblRapidToAboveStockFinishing.ToString & .strNCCommentEnd & .strNCEOB)
                End If
                stmWriter.WriteLine(.strNCCommentStart & "CAM THICKNESS= " & myBlank.Blank_Height & _
                    .strNCCommentEnd & .strNCEOB)
                '
                stmWriter.WriteLine(.strNCCommentStart & .d_Mill_Direction.ToString() & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "Path surface is on " & myPath.Path_Surface & .strNCCommentEnd & .strNCEOB)
                ' The rotary axis and XYZIJK lines read the axis letters from the path's own
                ' fabrication object, not from myFab, and the six letters are run together with no
                ' separators.
                stmWriter.WriteLine(.strNCCommentStart & "Rotary Axis:" & myPath.objFabrication.cncA.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "XYZIJK:" & myPath.objFabrication.cncX.ToString & myPath.objFabrication.cncY.ToString & myPath.objFabrication.cncZ.ToString & myPath.objFabrication.cncI.ToString & myPath.objFabrication.cncJ.ToString & myPath.objFabrication.cncK.ToString & .strNCCommentEnd & .strNCEOB)
                '
                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
                ' Lists every segment: motion type, start and end angles to one decimal, then
                ' start and end offsets using the path's decimal format and unit suffix.
                For Each seg1 In myPath.colSegments
                    stmWriter.WriteLine(.strNCCommentStart & seg1.enmMotionType.ToString & "  " & _
                        Format(seg1.dblStartAngle, "##0.0  ") & Format(seg1.dblEndAngle, "##0.0  ") & _
                        Format(seg1.dblStartOffset, myPath.strDecimals & myPath.LengthUnits) & "  " & _
                        Format(seg1.dblEndOffset, myPath.strDecimals & myPath.LengthUnits) & _
                        .strNCCommentEnd & .strNCEOB)
                Next
                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & " START OF NC DATA:" & .strNCCommentEnd & _
                    .strNCEOB)
                ' Generic G-code output gets a TA,1 line before the opening percent sign and an
                ' N.001 line after it; other controllers get only the percent sign.
                If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                    stmWriter.WriteLine("TA,1" & .strNCEOB)
                End If

                stmWriter.WriteLine("%" & .strNCEOB)
                If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                    stmWriter.WriteLine("N.001 ")
                End If

                '
                stmWriter.WriteLine("O" & .b_Program_Number & .strNCCommentStart & strFileName & _
                    .strNCCommentEnd & .strNCEOB)
                ' MAZAK output omits the N100 sequence number. G90G80G40 selects absolute
                ' positioning and cancels canned cycles and cutter compensation.
                If Not (.a_Machine_Controller = enmMachineController.MAZAK) Then stmWriter.WriteLine("N100")
                stmWriter.WriteLine("G90G80G40" & .strXAxisAbsolute & .strNCEOB)
                If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                    stmWriter.WriteLine("G8" & .strNCEOB)
                End If
                ' Only "in" and "mm" are recognised, so any other LengthUnits value writes no
                ' units line. An unlisted controller gets a plain text line instead of a units
                ' code.
                Select Case .LengthUnits
                    Case "in"
                        If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                            stmWriter.WriteLine("G20")
                        ElseIf .a_Machine_Controller = enmMachineController.HAAS Then
                            stmWriter.WriteLine("G70")
                        ElseIf .a_Machine_Controller = enmMachineController.Heidenhain Then
                            stmWriter.WriteLine("IN")
                        ElseIf .a_Machine_Controller = enmMachineController.MAZAK Then
                            stmWriter.WriteLine("G20")
                        Else
                            stmWriter.WriteLine(" unknown controller - designation for inch units")
                        End If
                    Case "mm"
                        If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                            stmWriter.WriteLine("G21")
                        ElseIf .a_Machine_Controller = enmMachineController.HAAS Then
                            stmWriter.WriteLine("G71")
                        ElseIf .a_Machine_Controller = enmMachineController.Heidenhain Then
                            stmWriter.WriteLine("MM")
                        ElseIf .a_Machine_Controller = enmMachineController.MAZAK Then
                            stmWriter.WriteLine("G21")
                        Else
                            stmWriter.WriteLine("unknown controller - designation for mm units")
                        End If
                End Select
                ' The roughing spindle speed and H tool number are written here whatever cuts are
                ' chosen, before any tool change.
                stmWriter.WriteLine("M3 S" & .intSplindleSpeedRoughing.ToString & .strNCEOB)
                stmWriter.WriteLine("H" & .c_Tool_Number_Roughing.ToString)
                '
                ' Cancel any previous working plane setting
                '
                stmWriter.WriteLine("G50.1" & .strNCEOB)
                '
                ' Mirror Axes as desired
                '
                If .c_Mirror_X_Direction Then
                    ' G51.1 mirrors about zero on the named axis. The G50.1 written just before
                    ' clears any mirror left from earlier, so only the mirrors set here apply.
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncX & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine("G51.1 " & .cncX & "0.0" & .strNCEOB)
                End If
                ' Y mirroring depends on both the flag and the path surface. A Top path is never
                ' mirrored and a Bottom path always is, whatever the flag; a path on any other
                ' surface is mirrored only when the flag is set.
                If .d_Mirror_Y_Direction Then
                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                        '
                        ' path is on the top surface of the design, the Y axis is not mirrored
                        '
                    Else
                        stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncY & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine("G51.1 " & .cncY & "0.0" & .strNCEOB)
                    End If


                Else
                    If myPath.Path_Surface = PathSurface.Bottom.ToString Then
                        stmWriter.WriteLine(.strNCCommentStart & "PATH IS ON THE BOTTOM SURFACE OF THE DESIGN SO MIRROR THE Y AXIS" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine("G51.1 " & .cncY & "0.0" & .strNCEOB)
                    End If
                End If
                ' Rotary mirroring follows its flag alone.
                If .e_Mirror_Rotary_Direction Then
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE ROTARY AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine("G51.1 " & .cncA & "0.0" & .strNCEOB)
                End If
                '
                ' set milling direction up to complement blank rotation
                '
                seg1 = myPath.colSegments.Item(1)
                '
                ' Now we are going to cut the roughing passes in the disk
                '
                If .b_Cuts = enmCuts.Rough_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
                    ' Z rapids to 0.0 before the M6 change, and the spindle is restarted at
                    ' roughing speed after it.
                    stmWriter.WriteLine(.strNCCommentStart & " TOOL CHANGE, ROUGH CUTTER" & .strNCCommentEnd & .strNCEOB)
                    '
                    ' bring Z to machine 0-0 before change
                    '
                    stmWriter.WriteLine(.strLinePreString & "G00 " & .cncZ & "0.0" & .strNCEOB)
                    stmWriter.WriteLine("M6 T" & .intToolNumberRoughing.ToString)
                    stmWriter.WriteLine("M3 S" & .intSplindleSpeedRoughing.ToString & .strNCEOB)
                    stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strXAxisAbsolute(" " & .cncZ & "0.0") & .strNCEOB)
                    '
                    '
                    ' Turn on coolant
                    '
                    Select Case .e_Coolant
                        ' Mist coolant uses M7 and flood uses M8. None writes nothing, and the M9
                        ' in the closing sequence turns either one off.
                        Case enmCoolant.Mist
                            stmWriter.WriteLine(.strNCCommentStart & "TURN ON MIST COOLANT" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "M7" & .strNCEOB)
                        Case enmCoolant.Flood
                            stmWriter.WriteLine(.strNCCommentStart & "TURN ON FLOOD COOLANT" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "M8" & .strNCEOB)
                        Case enmCoolant.None
                            '
                            ' No coolant requested
                            '
                    End Select

                    '
                    DiskCutsRough(stmWriter, myFab, myPath, dblBlankOuterRadius, dblBlankInnerRadius, sngStockRough, .dblToolDiameterRoughing, intPathMilldirection, bLargeRoughCutter, db)
                End If
                ' Finishing repeats the roughing setup with the finishing tool number and spindle
                ' speed. When both cut types are chosen, the coolant command is written again
                ' after this second tool change.
                If .b_Cuts = enmCuts.Finish_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
                    '
                    ' now set up for the finish cuts
                    '
                    stmWriter.WriteLine(.strNCCommentStart & " TOOL CHANGE, FINISH CUTTER" & .strNCCommentEnd & .strNCEOB)
                    '
                    ' bring Z to machine 0-0 before change
                    '
                    stmWriter.WriteLine(.strLinePreString & "G00 " & .cncZ & "0.0" & .strNCEOB)

                    stmWriter.WriteLine("M6 T" & .intToolNumberFinishing.ToString)
                    stmWriter.WriteLine("M3 S" & .intSplindleSpeedFinishing.ToString & .strNCEOB)
                    '
                    stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strXAxisAbsolute(" " & .cncZ & "0.0") & .strNCEOB)
                    '
                    ' Turn on coolant
                    '
                    Select Case .e_Coolant
                        Case enmCoolant.Mist
                            stmWriter.WriteLine(.strNCCommentStart & "TURN ON MIST COOLANT" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "M7" & .strNCEOB)
                        Case enmCoolant.Flood
                            stmWriter.WriteLine(.strNCCommentStart & "TURN ON FLOOD COOLANT" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "M8" & .strNCEOB)
                        Case enmCoolant.None
                            '
                            ' No coolant requested
                            '
                    End Select

                    '
                    DiskCutsFinish(stmWriter, myFab, myPath, CShort(intCamBlankDirectionRotation), dblBlankOuterRadius, dblBlankInnerRadius, .dblToolDiameterFinishing, intPathMilldirection, db)
                End If
                ' The closing sequence moves Z to 0.0, then X and Y to 0.0, and turns off coolant
                ' (M9) and spindle (M5) before H0.
                stmWriter.WriteLine(.strXAxisAbsolute(" " & .cncZ & "0.0") & .strNCEOB)
                stmWriter.WriteLine(.strXAxisAbsolute(" " & .cncX & "0.0" & .cncY & "0.0") & .strNCEOB)
                stmWriter.WriteLine("M9" & .strNCEOB)
                stmWriter.WriteLine("M5" & .strNCEOB)
                stmWriter.WriteLine("H0" & .cncZ & "0.0" & .strNCEOB)
                ' Generic output writes two percent lines before the end code. Heidenhain follows
                ' the end code with the space-free file name instead of the end-of-block string.
                Select Case .a_Machine_Controller
                    Case enmMachineController.Generic_G_Code
                        stmWriter.WriteLine("%" & .strNCEOB)
                        stmWriter.WriteLine("%" & .strNCEOB)
                        stmWriter.WriteLine(.strNCEndOfProg & " (End of Program)" & .strNCEOB)
                    Case enmMachineController.HAAS
                        stmWriter.WriteLine(.strNCEndOfProg & " (End of Program)" & .strNCEOB)
                    Case enmMachineController.Heidenhain
                        stmWriter.WriteLine(.strNCEndOfProg & strValue)
                    Case enmMachineController.MAZAK
                        stmWriter.WriteLine(.strNCEndOfProg & .strNCEOB)
                    Case Else
                        stmWriter.WriteLine("no controller spec - end of program")
                End Select

                ' **************** code for disk roughing operations
                '
                '
                If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Rough_Cut_Only Then
                    ' Every block written after the end-of-program line is framed by the
                    ' subprogram head and tail strings and closed by the return string. The center
                    ' rough block is written when only the center is requested or the roughing
                    ' cutter is not large; otherwise a comment takes its place.
                    If .a_Surfaces_to_Cut = enmCutSurface.Center_only Or (Not bLargeRoughCutter) Then
                        stmWriter.WriteLine(.strNCSubHead & .strRoughCutCenter("") & .strNCSubTail & .strNCEOB)

                        ' Center cuts are passed a zero offset.
                        Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Center, 0, .d_Mill_Direction, db)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    Else
                        If bLargeRoughCutter Then
                            stmWriter.WriteLine(.strNCCommentStart & "Rougher is large enough in diameter, no center cut needed." & .strNCCommentEnd & .strNCEOB)
                        End If
                    End If
                    '
                    ' Handle both sides of the rough-cut profile
                    '
                    sngRoughCutOuterOffset = sngStockRough / 2 - .dblToolDiameterRoughing / 2
                    ' Both rough side blocks share one offset: half the rough width less the
                    ' cutter radius, so 0.230 - 0.125 = 0.105 for a 0.250 cutter. Only the
                    ' CutSurface value tells outer from inner.
                    If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or _
                            .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                        stmWriter.WriteLine(.strNCSubHead & .strRoughCutOuterSurface("") & .strNCSubTail & .strNCEOB)

                        Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Outside, sngRoughCutOuterOffset, .d_Mill_Direction, db)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    End If
                    If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or _
                            .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                        stmWriter.WriteLine(.strNCSubHead & .strRoughCutInnerSurface("") & .strNCSubTail & .strNCEOB)

                        Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Inside, sngRoughCutOuterOffset, .d_Mill_Direction, db)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    End If
                End If
                '
                ' start code for the disk finish  cut operations
                '
                '
                If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Finish_Cut_Only Then
                    '
                    ' Part 1: start with a center only cut if requested
                    '
                    If .a_Surfaces_to_Cut = enmCutSurface.Center_only Then
                        ' Unlike roughing, the finish center block is written only for a
                        ' center-only setting, never alongside side cuts.
                        stmWriter.WriteLine(.strNCSubHead & .strFinishCutCenter("") & .strNCSubTail & .strNCEOB)

                        Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Center, 0, .d_Mill_Direction, db)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    End If
                    '
                    ' Part 2: continue with outer cuts if requested
                    '
                    If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or _
                            .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                        ' Each pass removes an equal share of the finishing stock: with 0.020
                        ' stock and 2 passes, pass 1 leaves 0.010 and pass 2 leaves 0. For a 0.500
                        ' path and a 0.250 finisher the offsets are 0.250 - 0.125 - 0.010 = 0.115,
                        ' then 0.125. A pass count of zero writes no finish side blocks.
                        For i = 1 To .intNumberofPassesFinishing
                            sngFinStockForPass = .dblStockforFinishing - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))
                            sngRoughCutOuterOffset = myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngFinStockForPass
                            stmWriter.WriteLine(.strNCSubHead & .strFinishCutOuterSurface(i.ToString) & .strNCSubTail & .strNCEOB)

                            Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Outside, sngRoughCutOuterOffset, .d_Mill_Direction, db)
                            stmWriter.WriteLine(.strNCRET & .strNCEOB)
                        Next i
                    End If
                    '
                    ' Part 3: end with inner cuts if requested
                    '
                    If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or _
                            .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                        ' Inner passes use the same offsets as the outer passes and are written
                        ' after all of them.
                        For i = 1 To .intNumberofPassesFinishing
                            sngFinStockForPass = .dblStockforFinishing - (.dblStockforFinishing * (i / .intNumberofPassesFinishing))
                            sngRoughCutOuterOffset = myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngFinStockForPass
                            stmWriter.WriteLine(.strNCSubHead & .strFinishCutInnerSurface(i.ToString) & .strNCSubTail & .strNCEOB)

                            Process_G_Code_Disk(stmWriter, myFab, myPath, CutSurface.Inside, sngRoughCutOuterOffset, .d_Mill_Direction, db)
                            stmWriter.WriteLine(.strNCRET & .strNCEOB)
                        Next i
                    End If
                End If
                ' HAAS output ends with a closing percent line after all blocks.
                If .a_Machine_Controller = enmMachineController.HAAS Then stmWriter.WriteLine("%" & _
                    .strNCEOB)
            End With
        Catch ex As DivideByZeroException
            ' A DivideByZeroException raised anywhere in the Try ends processing with a message.
            ' Lines already written stay in the stream, and the later sections are not written.
            MsgBox("Bad path, try re-processing it", MsgBoxStyle.Information)
        End Try
        '
        Exit Sub
    End Sub


End Module
