' Writes one complete NC program for milling a single path around a cylindrical blank, streaming
' text into the caller's StreamWriter in a fixed order. The order is a commented header describing
' the job and each path segment, then a controller-specific preamble with units and mirroring
' codes, then a roughing block and/or a finishing block, then the program end. Each cutting block
' changes tools, starts coolant, places the cutter at one end of the path and hands off to a
' BarrelCuts helper. After the end-of-program line it appends the subroutine bodies built by the
' Process_G_Code helpers. The caller must already have filled db with CalcPath for the same blank
' and path, because db is read here and passed on to the helpers.
Imports Microsoft.VisualBasic.Constants
Imports System.IO
Partial Module FormulasFabrication

    ''' <summary>
    ''' The parameters fix the whole program. myFab supplies every controller string, tool, feed,
    ''' mirror and cut choice; myBlank supplies the diameter and rotation direction; myPath supplies
    ''' the segments, width and follower type; db must be the CalcPath table for myBlank and myPath.
    ''' Nothing is returned and all output goes to stmWriter, which this method neither opens nor
    ''' closes, so the caller owns flushing and disposal and decides what to do with the file after
    ''' an early exit.
    ''' </summary>
    Public Sub ProcessCylindricalSinglePath(ByVal stmWriter As StreamWriter, ByVal strFileName As String, ByVal myFab As Fabrication, ByVal myBlank As CamBlankCylinder, ByVal myPath As CamPath, ByVal db(,) As Double)
        'db comes from     Call CamFormulas.CalcPath(myBlank, myPath, db, strError)
        Dim objPathSegment As CamPathSegment
        ' Takes the final segment by 1-based index, the same convention as Item(1) used for the
        ' first segment further down. Several positioning cases start the cutter at this segment's
        ' end angle and end offset instead of the first segment's start, and the oscillating
        ' offset lookup uses it when blnReverse is cleared.
        Dim objLastPathSegment As CamPathSegment = myPath.colSegments.Item(myPath.colSegments.Count)
        Dim sngCircleFeedRateFinishing As Single 'Cutter Feed rate when making circles at the end
        Dim sngCircleFeedRateRoughing As Single 'Cutter Feed rate when making circles at the beginning
        Dim sngRadiusOfPath As Single 'Raidus of Path width 
        Dim sngRadiusOfRoughCutterToDoFinishPass As Single 'Radius to do finishing cut with Rough Cutter
        Dim sngRadiusOfRoughCutter As Single 'Radius of Roughing Cut 
        Dim sngRadiusOfFinishCutter As Single 'Radius of Finishing Cut
        Dim blnDoFinishPass As Boolean 'Do a  finishing pass at the end if Roughing cutter is smaller in diameter than path Width
        Dim strStartZPosition As String 'Where the tool is when it rapids on in Z axis for cutting.
        Dim strRapidStartZPosition As String 'Where the tool is when it rapids satrts in Z axis
        Dim intLineNum As Integer 'used for labeling the N000. line number code in the Machine Code.
        Dim dblOffsetsForStart As Double = db(0, 1)
        Dim dblOffsetsForEnd As Double = db(0, 9)
        Dim dblCenterCutOffset As Double
        Dim dblOffsetsUpOrDown As Double
        Dim strProgramName As String 'Program name for the Machine code.
        Dim sngXPos As Single 'X position of where the Z axis should cut down
        Dim sngActualCutterDiameter As Single 'Diameter of the Cutter From myFab
        Dim dblToolOffset As Double
        Dim blnZeroZatBottomOfECylinder As Boolean 'Zero is locateed at the bottom of cylinder (and not the center like the Heidenhain controller requires.
        Dim sngTempOffset As Single 'used to figure out the offset when mirorring the X axis in Heidenhain controllers
        Dim sngXMirrorOffset As Single 'used for mirroring the Start at the same time the end is mirrored because movement looks pendulum and not smooth.
        Dim sngPeckFeedRate As Single
        Dim blnUseSpotDrill As Boolean
        Dim dblTotalPecksNeeded As Double
        Dim sngPassDepth As Single 'SINGLE Current depth for first (Starting) segment (not used for corner rounded paths).
        Dim sngTotalPassDepth As Single 'User set total pass depth (always posative), so if negative, will be re-calculated based on number of passes.
        Dim intPass As Single
        ' GetFileNameWithoutExtension drops the folder and extension, then Replace removes every
        ' space, so a file named 'Cam Part 1.nc' gives 'CamPart1'. The result names the program in
        ' the BEGIN PGM line and again in that controller's end-of-program line; the other
        ' controllers show the full strFileName instead.
        strProgramName = Replace(Path.GetFileNameWithoutExtension(strFileName), " ", "") 'Filename for the program number. 
        sngActualCutterDiameter = CSng(myBlank.dblBlankDiameter * Math.PI / 3600)

        ' When the rotary axis is machine zero for depth moves, the safe Z height is measured from
        ' the axis centre: half the blank diameter plus the finishing tool's clearance above
        ' stock. For a 4.0 blank with 0.1 clearance this gives '2.1000'. Otherwise the height is
        ' the literal '0.00'. The same string is reused for every retract, tool-change and
        ' end-of-program Z move, including those in the roughing block, which also take the
        ' finishing clearance.
        If myFab.i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
            strStartZPosition = Format(myBlank.dblBlankDiameter / 2 + myFab.dblToolZeroAboveStockFinishing, "#0.0000")
        Else
            strStartZPosition = "0.00"
        End If

        ' Fixed value handed only to BarrelCutsRoughSwingingArm; no field of myFab changes it, so
        ' every oscillating rough cut gets the same peck feed.
        sngPeckFeedRate = 10.0!
        ' Holds the path width less the finishing stock on both walls, which is the width the
        ' rougher must clear. Example: a width of 0.50 with 0.01 stock gives 0.48. The
        ' single-precision result feeds the finish-pass test, the width check, the oscillator
        ' radius and the surface roughing offset below.
        sngRadiusOfPath = CSng(myPath.dblPathWidth - (myFab.dblStockforFinishing * 2))
        blnDoFinishPass = False
        ' The finish-pass flag is set when the roughing tool diameter exceeds half of that reduced
        ' width. With 0.48 reduced width the threshold is 0.24, so a 0.25 rougher sets it and a
        ' 0.20 rougher does not. The flag is passed to both rough helpers and decides which centre
        ' rough subroutine is written at the end.
        If myFab.dblToolDiameterRoughing > (sngRadiusOfPath / 2) Then
            blnDoFinishPass = True
        End If
        ' The cutter-width check runs only for the cut modes that rough. The Exit Sub happens
        ' before this method writes anything, so the stream holds nothing from it.
            If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Or myFab.b_Cuts = enmCuts.Rough_Cut_Only Then
                ' Rejects a rougher wider than the reduced width: a 0.50 rougher against 0.48
                ' shows a message box and leaves. The caller gets no error value back, so it
                ' cannot tell from the call alone whether a program was written. Finish-only jobs
                ' skip this check entirely, even with the same tool values.
                If myFab.dblToolDiameterRoughing > sngRadiusOfPath Then
                    MsgBox("The cutter specified for roughing is larger than the rough cut path width. RCPW=:" & sngRadiusOfPath, MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        ' The counter starts at zero and is passed to every Process_G_Code helper that writes the
        ' subroutine bodies; this method itself never increments it.
        intLineNum = 0
        ' Each header line is wrapped in the controller's comment delimiters and ends with its
        ' end-of-block string, so the machine reads it as a comment. The timestamp uses the
        ' current local date, hour and minute, so two runs of the same job can produce files that
        ' differ only in this line.
        stmWriter.WriteLine(myFab.strNCCommentStart & "Date: " & Now.ToShortDateString & "  Time: " & Now.Hour.ToString & ":" & _
                    Now.Minute.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "FILE NAME: " & strFileName & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' The emitted text states that some of these header comments are used by the BraleNex
        ' simulation, so their labels are kept as written.
        stmWriter.WriteLine(myFab.strNCCommentStart & "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' Enum values are written with ToString, so the header shows member names exactly as
        ' declared, such as the controller here and the mill direction further down.
        stmWriter.WriteLine(myFab.strNCCommentStart & "MACHINE CONTROLLER: " & myFab.a_Machine_Controller.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        ' Math.Round to four places before ToString, so a width of 0.123456 prints as 0.1235.
        stmWriter.WriteLine(myFab.strNCCommentStart & "PATH WIDTH= " & Math.Round(myPath.dblPathWidth, 4).ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        ' Roughing tool data is listed only for the two cut modes that include roughing, and
        ' finishing tool data only for the two that include finishing, so a combined job lists
        ' both sets of diameter, clearance and rapid height.
        If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Or myFab.b_Cuts = enmCuts.Rough_Cut_Only Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "ROUGH CUTTER DIA= " & myFab.dblToolDiameterRoughing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & "ROUGH CUTTER ABOVE BLANK AT START= " & myFab.dblToolZeroAboveStockRoughing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & "ROUGH CUTTER RAPID TO ABOVE STOCK AT START= " & myFab.dblRapidToAboveStockRoughing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        End If

        If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Or myFab.b_Cuts = enmCuts.Finish_Cut_Only Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "FINISH CUTTER DIA= " & myFab.dblToolDiameterFinishing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & "FINISH CUTTER ABOVE BLANK AT START= " & myFab.dblToolZeroAboveStockFinishing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & "FINISH CUTTER RAPID TO ABOVE STOCK AT START= " & myFab.dblRapidToAboveStockFinishing.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        End If

        ' Blank_Diameter is concatenated without a format pattern, unlike the rounded path width
        ' above, so it appears in whatever text form that member converts to.
        stmWriter.WriteLine(myFab.strNCCommentStart & "CAM O.D. = " & myBlank.Blank_Diameter & myFab.strNCCommentEnd & myFab.strNCEOB)

        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.d_Mill_Direction.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        stmWriter.WriteLine(myFab.strNCCommentStart & "Path surface is on " & myPath.Path_Surface.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        ' The rotary and linear axis letters here are read through myPath.objFabrication, not
        ' through myFab, so the header reflects the fabrication object the path carries. The six
        ' linear letters are concatenated with no separators between them.
        stmWriter.WriteLine(myFab.strNCCommentStart & "Rotary Axis:" & myPath.objFabrication.cncA.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "XYZIJK:" & myPath.objFabrication.cncX.ToString & myPath.objFabrication.cncY.ToString & myPath.objFabrication.cncZ.ToString & _
                    myPath.objFabrication.cncI.ToString & myPath.objFabrication.cncJ.ToString & myPath.objFabrication.cncK.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)

        ' Lists each segment as a comment: motion type, start and end angle to one decimal, then
        ' start and end offset formatted with the path's decimal pattern followed by its length
        ' units string. The loop leaves objPathSegment on the last segment, which is why it is
        ' reset to the first segment before the motion code.
        For Each objPathSegment In myPath.colSegments
            stmWriter.WriteLine(myFab.strNCCommentStart & objPathSegment.enmMotionType.ToString & "  " & Format(objPathSegment.dblStartAngle, "##0.0  ") & Format(objPathSegment.dblEndAngle, "##0.0  ") & _
            Format(objPathSegment.dblStartOffset, myPath.strDecimals & myPath.LengthUnits) & "  " & _
            Format(objPathSegment.dblEndOffset, myPath.strDecimals & myPath.LengthUnits) & myFab.strNCCommentEnd & myFab.strNCEOB)
        Next
        ' An empty comment line separates the segment table from the start of the program body.
        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & " START OF NC DATA:" & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' Program-start markers differ by controller: the generic case writes a TA line, a percent
        ' line and an N.001 line; one case writes only '%'; one writes only an end-of-block; and
        ' the BEGIN PGM case names the program with the space-free file name. Any other enum value
        ' writes nothing here.
        Select Case myFab.a_Machine_Controller
            Case enmMachineController.Generic_G_Code
                stmWriter.WriteLine("TA,1" & myFab.strNCEOB)
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine("N.001 ")
            Case enmMachineController.HAAS
                stmWriter.WriteLine("%" & myFab.strNCEOB)
            Case enmMachineController.MAZAK
                stmWriter.WriteLine(myFab.strNCEOB)
            Case enmMachineController.Heidenhain
                stmWriter.WriteLine("BEGIN PGM " & strProgramName & myFab.strNCEOB)
        End Select
        ' The BEGIN PGM controller gets no O-number line. Each other controller gets an O line
        ' with b_Program_Number and the full file name as a comment, then an N100 label for all of
        ' them except one, then a G90G80G40 line.
        Select Case myFab.a_Machine_Controller
            Case enmMachineController.Heidenhain 'Doesn't use O000 
            Case Else
                stmWriter.WriteLine(myFab.strLinePreString & "O" & myFab.b_Program_Number & myFab.strNCCommentStart & strFileName _
                    & myFab.strNCCommentEnd & myFab.strNCEOB)

                If myFab.a_Machine_Controller <> enmMachineController.MAZAK Then
                    stmWriter.WriteLine(myFab.strLinePreString & "N100")
                End If
                ' myFab's default member is called with an empty string, and whatever it returns
                ' is placed between the G90G80G40 codes and the end-of-block.
                stmWriter.WriteLine(myFab.strLinePreString & "G90G80G40" & myFab("") & myFab.strNCEOB)
        End Select

        ' G8 is written only for the generic controller, just before the unit code.
        If myFab.a_Machine_Controller = enmMachineController.Generic_G_Code Then
            stmWriter.WriteLine("G8" & myFab.strNCEOB)
        End If
        ' The unit code depends on myFab.LengthUnits and the controller: inch gives G20, G70 or
        ' IN, and millimetre gives G21, G71 or MM. A LengthUnits value other than 'in' or 'mm'
        ' writes no unit line, and the text fallbacks appear only for a controller outside the
        ' four members tested.
        Select Case myFab.LengthUnits
            Case "in"
                If myFab.a_Machine_Controller = enmMachineController.Generic_G_Code Then
                    stmWriter.WriteLine("G20")
                ElseIf myFab.a_Machine_Controller = enmMachineController.HAAS Then
                    stmWriter.WriteLine("G70")
                ElseIf myFab.a_Machine_Controller = enmMachineController.Heidenhain Then
                    stmWriter.WriteLine("IN")
                ElseIf myFab.a_Machine_Controller = enmMachineController.MAZAK Then
                    stmWriter.WriteLine("G20")
                Else
                    stmWriter.WriteLine(" unknown controller - designation for inch units")
                End If

            Case "mm"
                If myFab.a_Machine_Controller = enmMachineController.Generic_G_Code Then
                    stmWriter.WriteLine("G21")
                ElseIf myFab.a_Machine_Controller = enmMachineController.HAAS Then
                    stmWriter.WriteLine("G71")
                ElseIf myFab.a_Machine_Controller = enmMachineController.Heidenhain Then
                    stmWriter.WriteLine("MM")
                ElseIf myFab.a_Machine_Controller = enmMachineController.MAZAK Then
                    stmWriter.WriteLine("G21")
                Else
                    stmWriter.WriteLine("unknown controller - designation for mm units")
                End If
        End Select

        ' All mirroring is cancelled first, so the G51.1 lines that follow start from an
        ' unmirrored state and do not stack on a mirror left active by an earlier program.
        stmWriter.WriteLine(myFab.strNCCommentStart & "CANCEL ALL MIRRORING" & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & "G50.1" & myFab.strNCEOB) 'Custom code to Kill all Mirror Images - G50.1 needs to be activated in EvroRix.ini file.

        ' Each linear mirror is a G51.1 about zero on the mapped axis letter, written only when
        ' its myFab flag is set. X and Y are tested independently, so both mirrors can be active
        ' together.
        If myFab.c_Mirror_X_Direction Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE '" & myFab.cncX & "' AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncX & "0.0" & myFab.strNCEOB)
        End If
        If myFab.d_Mirror_Y_Direction Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE '" & myFab.cncY & "' AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncY & "0.0" & myFab.strNCEOB)
        End If
        '*******************************************************************************************************
        'Have to find out if Active Surface is the Cylinder (inside or outside) because if it is, then 
        'the mirror ring for the Rotary axis has to be applied first, because the axis will automatically be 
        'mirrored by the machine. Whereas the Planar surface is going to be a mirror image of the current way
        'the code is written. But the other way around if it is mirroring the planar surface, the controller may
        'sometimes mirror the rotary axis automatically using the plane selection by the assumption of the
        'line up of the axis that are assigned to the rotary axis and the X Y or Z planar axis.
        'The Heidenhain controllers do not condone a fixed 2d line up of axis. So the machine geometry determines
        'where the axis are. This is what pipes into the standard way this code should work.
        'So when writing this code, make it work for Heidenhain first. Make this code is written for Heidenhain.
        'That means, mirroring always shouldn't be mentioned for the rotary axis.
        '*******************************************************************************************************
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            'What Plane are we going to use for the Rotary milling ?
            If myFab.a_Machine_Controller = enmMachineController.MAZAK Then
                ' Plane selection is written only on a cylinder surface and only for the one
                ' controller the enclosing test checks. With the X letter mapped to 'X', G19 is
                ' chosen when the Y letter is 'Z' and the Z letter is not. With it mapped to 'Y',
                ' G19 is chosen when the Y letter is 'Z'. With it mapped to 'Z', G19 is chosen
                ' when the Z letter is 'X'. Every other combination gives G17, and an X letter
                ' outside X, Y and Z writes no plane line.
                stmWriter.WriteLine(myFab.strNCCommentStart & "CIRCULAR INTERPOLATION SETUP" & myFab.strNCCommentEnd & myFab.strNCEOB)
                If myFab.cncX = "X" Then
                    If myFab.cncZ = "Z" Then
                        stmWriter.WriteLine(myFab.strLinePreString & "G17" & myFab.strNCEOB)
                    ElseIf myFab.cncY = "Z" Then
                        stmWriter.WriteLine(myFab.strLinePreString & "G19" & myFab.strNCEOB)
                    Else
                        stmWriter.WriteLine(myFab.strLinePreString & "G17" & myFab.strNCEOB)
                    End If

                ElseIf myFab.cncX = "Y" Then
                    If myFab.cncY = "Z" Then
                        stmWriter.WriteLine(myFab.strLinePreString & "G19" & myFab.strNCEOB)
                    Else
                        stmWriter.WriteLine(myFab.strLinePreString & "G17" & myFab.strNCEOB)
                    End If

                ElseIf myFab.cncX = "Z" Then
                    If myFab.cncZ = "X" Then
                        stmWriter.WriteLine(myFab.strLinePreString & "G19" & myFab.strNCEOB)
                    Else
                        stmWriter.WriteLine(myFab.strLinePreString & "G17" & myFab.strNCEOB)
                    End If
                End If
            End If
            'If the Direction of travel is CCW, then we confine that we have to mirror the Rotary direction.
            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                ' On a cylinder surface a counter-clockwise blank inverts the rotary mirror flag:
                ' the mirror is written when e_Mirror_Rotary_Direction is False and skipped when
                ' it is True. For a clockwise blank the mirror follows the flag directly. So CCW
                ' with the flag False and CW with the flag True both produce the same G51.1 on the
                ' rotary axis letter.
                If myFab.e_Mirror_Rotary_Direction Then
                Else
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
                End If
            Else
                If myFab.e_Mirror_Rotary_Direction Then
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
                End If
            End If
        Else
            ' Surfaces other than the cylinder follow the rotary mirror flag directly, with no
            ' dependence on the blank's rotation direction.
            If myFab.e_Mirror_Rotary_Direction Then
                stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
            End If
        End If
        '*******************************************************************************************************
        objPathSegment = myPath.colSegments.Item(1)
        ' Converts the linear roughing feed to degrees per time unit by dividing by the blank
        ' circumference and multiplying by 360. Example: feed 20 on a 4.0 diameter gives 20 /
        ' 12.566 * 360, about 573.0. This line is written for every cut mode, including
        ' finish-only jobs, before any tool change.
        stmWriter.WriteLine(myFab.strLinePreString & myFab.strNCFeedRate & Format(myFab.dblFeedRateRoughing / (Math.PI * myBlank.dblBlankDiameter) * 360, "#0.0") & myFab.strNCEOB)
        ' Roughing block for Rough_Cut_Only and Finish_and_Rough_Cuts. Its order is: retract, tool
        ' change, spindle start, retract again, coolant, position the cutter at the chosen end of
        ' the path, then call the rough helper.
        If myFab.b_Cuts = enmCuts.Rough_Cut_Only Or myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
            ' A Z move to the safe height goes through myFab's default member first. A comment and
            ' a plain G00 move to that same height then come before M6, so the tool change follows
            ' a move to strStartZPosition.
            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & " TOOL CHANGE, ROUGH CUTTER" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G00 " & myFab.cncZ & strStartZPosition & myFab.strNCEOB)


            ' Tool number and spindle speed come from the roughing fields; the finishing block
            ' repeats this with its own tool and speed fields.
            stmWriter.WriteLine(myFab.strLinePreString & "M6 T" & myFab.intToolNumberRoughing.ToString)
            stmWriter.WriteLine("M3 S" & myFab.intSplindleSpeedRoughing.ToString & myFab.strNCEOB)

            stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
            ' Coolant: mist writes M7 and flood writes M8, each after a comment line. None, or any
            ' other value, writes no coolant code, and the M9 at the program end is written either
            ' way.
            Select Case myFab.e_Coolant
                Case enmCoolant.Mist
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN ON MIST COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M7" & myFab.strNCEOB)
                Case enmCoolant.Flood
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN ON FLOOD COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M8" & myFab.strNCEOB)
                Case enmCoolant.None
            End Select

            stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & myFab.strNCCommentEnd & myFab.strNCEOB)
            'OK, now need to know if Climb or Conventional.
            'Determine Mirror Axis, which will determine Which end of the path will need true center offset to position the cutter.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                Dim blnReverse As Boolean = True
                ' Climb: cleared for clockwise on centre-only, centre-with-both-surfaces and
                ' upper-only, and for counter-clockwise on lower-only. The cleared cases are
                ' exactly those where the positioning below starts the cutter at the last
                ' segment's end.
                If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                    Select Case myFab.a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                    End Select
                Else
                    ' Conventional: cleared for counter-clockwise on centre-with-both-surfaces and
                    ' upper-only, and for clockwise on lower-only. Centre-only keeps True in both
                    ' directions, matching the positioning below, which always starts that case at
                    ' the first segment.
                    Select Case myFab.a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                    End Select

                End If

                ' Set to True just before the segment data is rebuilt. It lives on Default1 and is
                ' not reset here, so the value stays True after this method returns.
                Default1.blnRecalculate = True
                Dim db2(,) As Double
                Dim dbCursor2 As Double

                If blnReverse Then
                    ' GetSegmentData fills the local db2 for the first segment at that segment's
                    ' precision, then CalcOffsets works from db2 together with the CalcPath table
                    ' db. The Y offset is cell (0,15) of db minus the first column of row 12 of
                    ' db2.
                    Call CamFormulas.GetSegmentData(myPath, objPathSegment, db2, objPathSegment.enmPrecision, 0, True, True)
                    Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, objPathSegment, db2, db, 0, dbCursor2, True) 'We need to see if at 0, Zero, that is what is wanted.

                    dblCenterCutOffset = db(0, 15) - db2(12, 0)
                Else
                    ' The same calculation on the last segment. The column index is the total
                    ' element count of db divided by 16, minus one, so it is set by the size of
                    ' db.
                    Call CamFormulas.GetSegmentData(myPath, objLastPathSegment, db2, objLastPathSegment.enmPrecision, 0, True, True)
                    Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, objLastPathSegment, db2, db, 0, dbCursor2, True) 'We need to see if at 0, Zero, that is what is wanted.
                    dblCenterCutOffset = db(0, 15) - db2(12, db.Length / 16 - 1)
                End If

            Else
                ' A non-oscillating follower uses the path's fixed translating offset as the Y
                ' position.
                dblCenterCutOffset = myPath.dblTranslatingOffset
            End If

            ' Places the cutter before cutting with three moves through myFab's default member: A
            ' to an angle, X to an offset and Y to dblCenterCutOffset. Each case picks either the
            ' first segment's start or the last segment's end and writes a '+' or '-' after the
            ' rotary letter. dblOffsetsUpOrDown keeps the chosen X offset for the depth
            ' calculation below.
            If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                Select Case myFab.a_Surfaces_to_Cut
                    ' Climb, centre-only: counter-clockwise starts at the first segment's start,
                    ' clockwise at the last segment's end; both write '-' after the rotary letter.
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    ' Climb, centre with both surfaces: counter-clockwise starts at the first
                    ' segment's start with '+', clockwise at the last segment's end with '-'.
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    ' Climb, lower surface only: counter-clockwise starts at the last segment's
                    ' end and clockwise at the first segment's start, both with '+'.
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    ' Climb, upper surface only: counter-clockwise starts at the first segment's
                    ' start and clockwise at the last segment's end, both with '-'.
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                End Select
            Else
                ' Conventional, centre-only: both rotation directions write the same three moves,
                ' starting at the first segment's start with '-'.
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    ' Conventional, centre with both surfaces: counter-clockwise starts at the
                    ' last segment's end and clockwise at the first segment's start, both with
                    ' '-'.
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    ' Conventional, lower surface only: counter-clockwise starts at the first
                    ' segment's start and clockwise at the last segment's end, both with '+'.
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    ' Conventional, upper surface only: counter-clockwise starts at the last
                    ' segment's end and clockwise at the first segment's start, both with '-'.
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                End Select
            End If
            ' The oscillator radius is half of the reduced width less the rougher diameter: (0.48
            ' - 0.25) / 2 = 0.115. dblDepth is the Y centre offset minus the X offset recorded at
            ' the start position. Both go to the swinging-arm rough helper along with the peck
            ' feed and the finish-pass flag.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                Dim dblRadiusOfOscillator As Double = (sngRadiusOfPath - myFab.dblToolDiameterRoughing) / 2.0
                Dim dblDepth As Double = dblCenterCutOffset - dblOffsetsUpOrDown
                BarrelCutsRoughSwingingArm(stmWriter, myFab, myPath, myBlank.Direction_Rotation, dblOffsetsUpOrDown, dblCenterCutOffset, dblDepth, dblRadiusOfOscillator, myFab.d_Mill_Direction, blnDoFinishPass, sngPeckFeedRate)
            Else
                ' A non-oscillating follower passes the reduced width and the rougher diameter
                ' straight to BarrelCutsRough, together with the mill direction and the
                ' finish-pass flag.
                Call BarrelCutsRough(stmWriter, myFab, myPath, sngRadiusOfPath, myFab.dblToolDiameterRoughing, myFab.d_Mill_Direction, blnDoFinishPass)
            End If
            ' The finishing feed is converted the same way as the roughing feed and closes the
            ' roughing block, so a combined job enters the finishing block with that feed already
            ' set.
            stmWriter.WriteLine(myFab.strLinePreString & myFab.strNCFeedRate & Format(myFab.dblFeedRateFinishing / (Math.PI * myBlank.dblBlankDiameter) * 360, "#0.0") & myFab.strNCEOB)
        End If
        ' Finishing block for Finish_Cut_Only and Finish_and_Rough_Cuts. It repeats the roughing
        ' sequence with the finishing tool number, spindle speed and diameter.
        If myFab.b_Cuts = enmCuts.Finish_Cut_Only Or myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
            If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
                ' Both cut modes retract to the same safe Z height before the finishing tool
                ' change.
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
            Else
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
            End If
            stmWriter.WriteLine(myFab.strNCCommentStart & " TOOL CHANGE, FINISH CUTTER" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G00 " & myFab.cncZ & strStartZPosition & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "M6 T" & myFab.intToolNumberFinishing.ToString)


            stmWriter.WriteLine("M3 S" & myFab.intSplindleSpeedFinishing.ToString & myFab.strNCEOB)


            stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
            Select Case myFab.e_Coolant
                Case enmCoolant.Mist
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN On MIST COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M7" & myFab.strNCEOB)
                Case enmCoolant.Flood
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN On FLOOD COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M8" & myFab.strNCEOB)
                Case enmCoolant.None
            End Select

            stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & myFab.strNCCommentEnd & myFab.strNCEOB)
            'OK, now need to know if Climb or Conventional.
            'Determine Mirror Axis, which will determine Which end of the path will need true center offset to position the cutter.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                Dim blnReverse As Boolean = True
                If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                    Select Case myFab.a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                    End Select
                Else
                    Select Case myFab.a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                            End If
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            Else
                                blnReverse = False
                            End If
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                blnReverse = False
                            Else
                            End If
                    End Select

                End If

                Default1.blnRecalculate = True
                Dim db2(,) As Double
                Dim dbCursor2 As Double

                If blnReverse Then
                    Call CamFormulas.GetSegmentData(myPath, objPathSegment, db2, objPathSegment.enmPrecision, 0, True, True)
                    Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, objPathSegment, db2, db, 0, dbCursor2, True) 'We need to see if at 0, Zero, that is what is wanted.

                    dblCenterCutOffset = db(0, 15) - db2(12, 0)
                Else
                    Call CamFormulas.GetSegmentData(myPath, objLastPathSegment, db2, objLastPathSegment.enmPrecision, 0, True, True)
                    Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, objLastPathSegment, db2, db, 0, dbCursor2, True) 'We need to see if at 0, Zero, that is what is wanted.
                    dblCenterCutOffset = db(0, 15) - db2(12, db.Length / 16 - 1)
                End If

            Else
                dblCenterCutOffset = myPath.dblTranslatingOffset
            End If

            ' The finishing positioning follows the same table as roughing, so the finisher starts
            ' at the same end as the rougher.
            If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                End Select
            Else
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objLastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objLastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objLastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(objPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(objPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(dblCenterCutOffset, "#0.0000"))
                            dblOffsetsUpOrDown = objPathSegment.dblStartOffset
                        End If
                End Select
            End If
            ' dblDepth is formed as in roughing from the offsets just recorded, and goes to the
            ' swinging-arm finishing helper with the finishing tool diameter.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                Dim dblDepth As Double = dblCenterCutOffset - dblOffsetsUpOrDown
                BarrelCutsFinishSwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, dblOffsetsUpOrDown, dblCenterCutOffset, dblDepth, myFab.dblToolDiameterFinishing, myFab.d_Mill_Direction)
            Else
                ' A non-oscillating follower hands only the finishing diameter and mill direction
                ' to BarrelCutsFinish; the path supplies the rest.
                Call BarrelCutsFinish(stmWriter, myFab, myPath, myFab.dblToolDiameterFinishing, myFab.d_Mill_Direction)
            End If
        End If
        ' Program end: retract Z first, then return X and Y to zero, then the rotary axis to zero,
        ' so the tool is raised before any linear or rotary return move. Coolant and spindle stop
        ' after the axes are home.
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strStartZPosition) & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX & "0.0 " & myFab.cncY & "0.0") & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & " 0.0000") & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & "M9" & myFab.strNCEOB) 'Coolant OFF
        stmWriter.WriteLine(myFab.strLinePreString & "M5" & myFab.strNCEOB) 'Spindle OFF
        stmWriter.WriteLine(myFab.strLinePreString & "H0" & myFab.cncZ & strStartZPosition & myFab.strNCEOB) 'Home G28   [ENDP]
        ' End-of-program text by controller. The generic case writes two percent lines before
        ' strNCEndOfProg, and the BEGIN PGM case appends the space-free program name. An enum
        ' value outside the four listed writes a plain text line.
        Select Case myFab.a_Machine_Controller
            Case enmMachineController.Generic_G_Code
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine(myFab.strNCEndOfProg & " (End of Program)" & myFab.strNCEOB)
            Case enmMachineController.HAAS
                stmWriter.WriteLine(myFab.strNCEndOfProg & " (End Of Program)" & myFab.strNCEOB)
            Case enmMachineController.Heidenhain
                stmWriter.WriteLine(myFab.strNCEndOfProg & strProgramName)
            Case enmMachineController.MAZAK
                stmWriter.WriteLine(myFab.strNCEndOfProg & myFab.strNCEOB)
            Case Else
                stmWriter.WriteLine("no controller spec - End Of program")
        End Select

        'Begin subs that are called along the way.
        If myFab.b_Cuts <> enmCuts.Finish_Cut_Only Then

            ' When the finish-pass flag is clear, a centre rough body is written with offset 0
            ' using Process_G_Code_Barrel for either follower type. When the flag is set, only a
            ' comment is written here.
            If blnDoFinishPass = False Then
                'name change 'R' to 'F' 3/6/2012
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)

                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0.0!, CutSurface.Center, intLineNum, db, myFab.dblFeedRateRoughing)
                ' With G93 enabled, the roughing feed value from myFab is written at the end of
                ' the body, before the return line.
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            Else
                stmWriter.WriteLine(myFab.strNCCommentStart & "Rougher Is large enough In diameter, no center cut needed." & myFab.strNCCommentEnd & myFab.strNCEOB)
            End If

            ' Offset for the surface roughing bodies: half the reduced width less half the rougher
            ' diameter, for example 0.48 / 2 - 0.25 / 2 = 0.115. The same value serves both the
            ' upper and the lower body; the CutSurface argument differs between them.
            sngRadiusOfFinishCutter = CSng(sngRadiusOfPath / 2 - myFab.dblToolDiameterRoughing / 2) 'Some we are Barrel Cutting, we don't have a true radius.

            ' Centre-only jobs with the finish-pass flag set get a centre rough body under the
            ' same name skipped above. The two tests are exclusive on the flag, so that name is
            ' written at most once; here an oscillating follower uses the swinging-arm helper.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Center_only And blnDoFinishPass Then
                'name change 'R' to 'F' 3/6/2012
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0.0!, CutSurface.Center, intLineNum, _
                    db, myFab.dblFeedRateRoughing)
                Else
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0.0!, CutSurface.Center, intLineNum, db, myFab.dblFeedRateRoughing)
                End If
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            End If

            ' Upper rough body for upper-only and centre-with-both-surfaces jobs, offset by the
            ' value just computed and cut at the roughing feed.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                'name change 'R' to 'F' 3/6/2012
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutUpperSurface("") & myFab.strNCSubTail & myFab.strNCEOB)
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                    CutSurface.Upper, intLineNum, db, myFab.dblFeedRateRoughing)
                Else

                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                    CutSurface.Upper, intLineNum, db, myFab.dblFeedRateRoughing)
                End If
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            End If

            ' Lower rough body for lower-only and centre-with-both-surfaces jobs; it matches the
            ' upper body in every argument except CutSurface.Lower.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                'name change 'R' to 'F' 3/6/2012
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutLowerSurface("") & myFab.strNCSubTail & myFab.strNCEOB)
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                    CutSurface.Lower, intLineNum, db, myFab.dblFeedRateRoughing)
                Else
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                    CutSurface.Lower, intLineNum, db, myFab.dblFeedRateRoughing)
                End If
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            End If
        End If

        ' The finishing subroutines are written for every cut mode except Rough_Cut_Only.
        If myFab.b_Cuts <> enmCuts.Rough_Cut_Only Then

            sngRadiusOfRoughCutter = 1.0!
            ' Centre finishing body with offset 0 at the finishing feed, written only for
            ' centre-only jobs and only once, not once per pass.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Center_only Then
                'name change 'R' to 'F' 3/6/2012
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0.0!, CutSurface.Center, intLineNum, _
                    db, myFab.dblFeedRateFinishing)
                Else
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0.0!, CutSurface.Center, intLineNum, _
                    db, myFab.dblFeedRateFinishing)
                End If
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            End If

            If myFab.a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                'need to repeat this section for every pass that exists.
                Dim intCurrentPass As Single
                ' One upper finishing body per pass, named with the pass number, each removing an
                ' equal share of the stock. With 0.01 stock and 2 passes the depths are 0.005 and
                ' 0. With a 0.50 width and a 0.25 tool the offsets are 0.25 - 0.125 - 0.005 =
                ' 0.120, then 0.125 on the last pass, which reaches the finished wall. A pass
                ' count below 1 skips the loop and writes no upper body.
                For intCurrentPass = 1 To myFab.intNumberofPassesFinishing
                    sngPassDepth = CSng(myFab.dblStockforFinishing - ((myFab.dblStockforFinishing) * (intCurrentPass / myFab.intNumberofPassesFinishing)))
                    sngRadiusOfFinishCutter = CSng((myPath.dblPathWidth / 2) - (myFab.dblToolDiameterFinishing / 2) - sngPassDepth)
                    'name change 'R' to 'F' 3/6/2012
                    stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutUpperSurface(intCurrentPass.ToString) & myFab.strNCSubTail & _
                    myFab.strNCEOB)
                    If myPath.Follower_Type = FollowerType.Oscillating Then
                        Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                        CutSurface.Upper, intLineNum, db, myFab.dblFeedRateFinishing)
                    Else
                        Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                        CutSurface.Upper, intLineNum, db, myFab.dblFeedRateFinishing)
                    End If
                    If myFab.h_Use_G93 Then
                        stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                    End If
                    stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
                Next
            End If

            If myFab.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                'need to repeat this section for every pass that exists.
                Dim intCurrentPass As Single
                ' Lower finishing bodies use the same pass depths, offsets and numbering as the
                ' upper ones. Combined surface jobs therefore write one upper and one lower body
                ' for each pass.
                For intCurrentPass = 1 To myFab.intNumberofPassesFinishing
                    sngPassDepth = CSng(myFab.dblStockforFinishing - ((myFab.dblStockforFinishing) * (intCurrentPass / myFab.intNumberofPassesFinishing)))
                    sngRadiusOfFinishCutter = CSng((myPath.dblPathWidth / 2) - (myFab.dblToolDiameterFinishing / 2) - sngPassDepth)
                    'name change 'R' to 'F' 3/6/2012
                    stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutLowerSurface(intCurrentPass.ToString) & myFab.strNCSubTail & _
                    myFab.strNCEOB)
                    If myPath.Follower_Type = FollowerType.Oscillating Then
                        Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                        CutSurface.Lower, intLineNum, db, myFab.dblFeedRateFinishing)
                    Else
                        Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, sngRadiusOfFinishCutter, _
                        CutSurface.Lower, intLineNum, db, myFab.dblFeedRateFinishing)
                    End If

                    If myFab.h_Use_G93 Then
                        stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                    End If
                    stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
                Next
            End If

        End If
        ' For one controller a closing percent line is written after all subroutine bodies, so the
        ' percent markers bracket the entire file, bodies included.
        If myFab.a_Machine_Controller = enmMachineController.HAAS Then
            stmWriter.WriteLine("%" & myFab.strNCEOB)
        End If
    End Sub

End Module
