' Writes a complete NC program for a cam path on a cylindrical blank, followed by two followers a
' set distance apart, to the supplied StreamWriter. The roughing cutter is first checked against
' the path width less the finishing stock, and the routine exits before writing anything if the
' cutter is too large. Next come header comments, the controller-specific program start, unit and
' mirroring codes, and a feed rate converted to degrees. Then, for each requested cut, it writes a
' tool change, coolant, a start position taken from the first or last path segment, and a call to
' BarrelCutsRough or BarrelCutsFinish. After the end-of-program block it appends subprograms built
' by Process_G_Code_Barrel for the center, upper and lower surfaces, each with its own
' compensation value. The db array is shared by CalcOffsets and Process_G_Code_Barrel.
Imports System.IO
Imports System.Math
Imports System.Data.OleDb
Imports SolidEdgeFramework
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Partial Module FormulasFabrication
    ''' <summary>
    ''' stmWriter must already be open; it receives every line and is not closed here. strFileName
    ''' is echoed into the header, and its bare name labels Heidenhain programs. myFab supplies the
    ''' controller, cut, tool, feed and coolant settings and the NC syntax strings. myBlank gives
    ''' the diameter and rotation direction, myPath gives the segments, width and follower
    ''' separation, and db is the offset table handed on to CalcOffsets and Process_G_Code_Barrel.
    ''' </summary>
    Public Sub ProcessCylindricalDualPathTranslating(ByVal stmWriter As StreamWriter, ByVal strFileName As String, ByVal myFab As Fabrication, ByVal myBlank As CamBlankCylinder, ByVal myPath As CamPath, ByVal db(,) As Double)
        ' Stays 0 and is passed as the offset index for every center-surface subprogram. Upper and
        ' lower subprograms pass 3 and 2 directly.
        Dim intOffsetIndex As Integer = 0
        Dim dblStartYTop As Double 'The starting y value for the cut
        Dim dblStartYBottom As Double 'The starting y value for the cut
        Dim dblStartX As Double 'The starting X value for the cut

        Dim dblStartAngleY, dblStartAngleZ, dblEndAngleY, dblEndAngleZ As Double

        Dim strOname As String

        ' Filled by GetSegmentData and read at row 12, column 0 after each CalcOffsets call.
        Dim NewDataSet(,) As Double 'All the new data will be put into this array.
        Dim myPathSegment, LastPathSegment As CamPathSegment
        Dim strPathToolDiaModeToUseUpper, strPathToolDiaModeToUseLower, strPathToolDiaModeLocation As String
        Dim myKey, myLoc As Integer
        Dim dblZeroLocation As Double
        Dim dblToolOverlap As Single
        Dim dblPassStartAngle, dblPassEndAngle, dblCornerStartAngle, dblCornerEndAngle, dblSweepAngle As Single
        Dim dblComp As Single
        ' Set when the roughing cutter is wider than half the available roughing width. It decides
        ' whether a separate center roughing subprogram is written, and it is also passed to
        ' BarrelCutsRough.
        Dim boolBiggerRougherBarrel As Boolean
        Dim dblAngleSave As Double


        ' The collection is indexed by Count here and by 1 for the first segment below, so it is
        ' addressed from 1. The last segment's end angle and end offset are the alternative start
        ' point for the positioning moves.
        LastPathSegment = myPath.colSegments(myPath.colSegments.Count)

        ' Both values come from row 0 of db before any CalcOffsets call, so they hold whatever the
        ' caller put there.
        dblAngleSave = db(0, 1)
        dblStartYTop = db(0, 9)
        ' The bare file name with spaces removed is used only in the Heidenhain BEGIN PGM and end
        ' lines. For example, "Cam Part 2.nc" becomes "CamPart2".
        strOname = Replace(Path.GetFileNameWithoutExtension(strFileName), " ", "")

        ' This is the arc length of one tenth of a degree on the blank's circumference. A 4.0
        ' diameter gives 12.566 / 3600, about 0.00349. The roughing section later reassigns it
        ' before it is passed to Process_G_Code_Barrel.
        dblComp = myBlank.dblBlankDiameter * PI / 3600

        ' Half the distance between the two followers is the amount each follower sits off the
        ' path offset. A separation of 0.5 gives 0.25, and it is added or subtracted from X in the
        ' start moves below.
        Dim dblTanOff As Single = myPath.dblDualFollowerSeparation / 2


9999:
        ' This Z text is reused for every retract, tool change and final H0 line in the program.
        If myFab.i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
            ' When the rotary axis is machine zero for depth moves, Z is measured from the axis,
            ' so the safe height is the radius plus the finishing clearance. A 4.0 blank with 0.1
            ' clearance gives "2.1000".
            strPathToolDiaModeLocation = Format(myBlank.dblBlankDiameter / 2 + myFab.dblToolZeroAboveStockFinishing, "#0.0000")
        Else
            ' Otherwise Z zero is taken at the stock surface and the retract height is written as
            ' a fixed text.
            strPathToolDiaModeLocation = "0.00"
        End If

        'Determine if the toolpath can acctomodate the tool diamters that were specified
        'Only concerned about the finish cutter if doing both a rough and finish cut
        dblToolOverlap = 10
GetCutterFit:
        ' The roughing width is the path width less the finishing stock left on both walls. For
        ' example, a width of 0.75 with 0.02 stock gives 0.71.
        Dim dblMaxToolDiameterRoughing As Single = myPath.dblPathWidth - (myFab.dblStockforFinishing * 2)
        ' With a 0.71 roughing width, any roughing cutter above 0.355 sets the flag. A 0.5 cutter
        ' sets it, so the separate center roughing pass is dropped later.
        If myFab.dblToolDiameterRoughing > dblMaxToolDiameterRoughing / 2 Then
            boolBiggerRougherBarrel = True
        End If

        ' a_Surfaces_to_Cut is read as a Boolean here, so the fit check is skipped when its enum
        ' value is zero. Only the choices that rough are tested against the roughing diameter.
        If myFab.a_Surfaces_to_Cut Then
            ' Finish-only jobs skip the check, because the roughing diameter is not used for them.
            If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Or myFab.b_Cuts = enmCuts.Rough_Cut_Only Then
                ' A 0.5 cutter passes against 0.71. A 0.75 cutter would fail, and the message
                ' reports the 0.71 limit.
                If myFab.dblToolDiameterRoughing > dblMaxToolDiameterRoughing Then
                    MsgBox("The cutter specified For roughing Is larger than the rough cut path width. RCPW=: " & dblMaxToolDiameterRoughing, MsgBoxStyle.Information)
                    ' The jump happens before the header, so a failed fit leaves the stream
                    ' untouched by this routine.
                    GoTo TheEnd
                End If
            End If
        End If

        ''If we have gotten her then we are all set to write the nc program.
        '
        'Build the general header of the NC program.
        '
        intOffsetIndex = 0
        ' The minute is written without zero padding, so 9:05 appears as "9:5".
        stmWriter.WriteLine(myFab.strNCCommentStart & "Date: " & Now.ToShortDateString & "  Time: " & Now.Hour.ToString & ":" & Now.Minute.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "FILE NAME: " & strFileName & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "MACHINE CONTROLLER: " & myFab.a_Machine_Controller.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "PATH WIDTH= " & System.Math.Round(myPath.dblPathWidth, 4).ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        ' The rough and finish tool details are written only for the cut types that use each tool.
        ' Finish_and_Rough_Cuts writes both groups.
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
        stmWriter.WriteLine(myFab.strNCCommentStart & "CAM O.D. = " & myBlank.Blank_Diameter & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.d_Mill_Direction.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "Path surface is on " & myPath.Path_Surface.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strNCCommentStart & "Rotary Axis:" & myPath.objFabrication.cncA.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' The six axis letters are joined with no separators. For example, X, Y, Z, I, J and K
        ' give "XYZIJK:XYZIJK".
        stmWriter.WriteLine(myFab.strNCCommentStart & "XYZIJK:" & myPath.objFabrication.cncX.ToString & myPath.objFabrication.cncY.ToString & myPath.objFabrication.cncZ.ToString & myPath.objFabrication.cncI.ToString & myPath.objFabrication.cncJ.ToString & myPath.objFabrication.cncK.ToString & myFab.strNCCommentEnd & myFab.strNCEOB)

        'CALC and Write comments about path for ref.
        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' A reference list with one comment line per segment: motion type, start and end angle to
        ' one decimal, then start and end offset formatted with the path's decimal pattern and
        ' unit suffix.
        For Each myPathSegment In myPath.colSegments
            stmWriter.WriteLine(myFab.strNCCommentStart & myPathSegment.enmMotionType.ToString & "  " & _
                Format(myPathSegment.dblStartAngle, "##0.0  ") & _
                Format(myPathSegment.dblEndAngle, "##0.0  ") & _
                Format(myPathSegment.dblStartOffset, myPath.strDecimals & myPath.LengthUnits) & "  " & _
                Format(myPathSegment.dblEndOffset, myPath.strDecimals & myPath.LengthUnits) & _
                myFab.strNCCommentEnd & myFab.strNCEOB)
        Next
        stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
        ' Everything above is comment text. From here on, the output depends on the selected
        ' controller.
        stmWriter.WriteLine(myFab.strNCCommentStart & " START OF NC DATA:" & myFab.strNCCommentEnd & myFab.strNCEOB)

        'If a machining center then, before anything else insert tool change code
        Select Case myFab.a_Machine_Controller
            ' Each controller gets its own program start marker. A controller value outside these
            ' four writes no start marker.
            Case enmMachineController.Generic_G_Code
                stmWriter.WriteLine("TA,1" & myFab.strNCEOB)
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine("N.001 ")
            Case enmMachineController.HAAS
                stmWriter.WriteLine("%" & myFab.strNCEOB)
            Case enmMachineController.MAZAK
                stmWriter.WriteLine(myFab.strNCEOB)
            Case enmMachineController.Heidenhain
                ' Heidenhain programs are named by the space-stripped file name, which the
                ' end-of-program line repeats.
                stmWriter.WriteLine("BEGIN PGM " & strOname & myFab.strNCEOB)
        End Select

        ' Heidenhain gets no O-number, sequence number or modal reset line. Every other controller
        ' gets the O-number line with the file name as a comment.
        If myFab.a_Machine_Controller = enmMachineController.Heidenhain Then
        Else
            'first write the PROGRAM COMMENT LINE and any required shut down M function. If running Mazek, then comment is just the name of the file.
            stmWriter.WriteLine(myFab.strLinePreString & "O" & myFab.b_Program_Number & myFab.strNCCommentStart & strFileName & myFab.strNCCommentEnd & myFab.strNCEOB)
            ' MAZAK omits the N100 sequence line. HAAS and the generic controller get it.
            If myFab.a_Machine_Controller <> enmMachineController.MAZAK Then
                stmWriter.WriteLine(myFab.strLinePreString & "N" & "100")
            End If
            ' G90, G80, G40 and G00 are run together with no spaces: absolute positioning, canned
            ' cycle cancel, cutter compensation cancel, and rapid mode.
            stmWriter.WriteLine(myFab.strLinePreString & "G90" & "G80" & "G40" & "G00" & myFab.strNCEOB)
        End If

        If myFab.a_Machine_Controller = enmMachineController.Generic_G_Code Then stmWriter.WriteLine("G8" & myFab.strNCEOB)
        ' The units text is matched exactly. A value other than "in" or "mm" writes no unit line
        ' at all.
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

        ' Mirroring is cancelled before any is applied, so mirror modes left active by an earlier
        ' program do not carry over. Each selected axis is then mirrored about 0.0.
        stmWriter.WriteLine(myFab.strNCCommentStart & "CANCEL ALL MIRRORING" & myFab.strNCCommentEnd & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & "G50.1" & myFab.strNCEOB)
        If myFab.c_Mirror_X_Direction = True Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE '" & myFab.cncX & "' AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncX & "0.0" & myFab.strNCEOB)
        End If
        If myFab.d_Mirror_Y_Direction = True Then
            stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE '" & myFab.cncY & "' AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncY & "0.0" & myFab.strNCEOB)
        End If
        ' On a cylinder path, counterclockwise rotation reverses the meaning of the rotary mirror
        ' flag. With CCW rotation the A axis is mirrored when e_Mirror_Rotary_Direction is False;
        ' with clockwise rotation it is mirrored when the flag is True.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                If myFab.e_Mirror_Rotary_Direction = True Then
                    'DO NOTHING'
                Else
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
                End If
            Else
                If myFab.e_Mirror_Rotary_Direction = True Then
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
                End If
            End If
        Else
            ' On other path surfaces the rotary mirror follows the flag directly, whatever the
            ' rotation direction.
            If myFab.e_Mirror_Rotary_Direction = True Then
                stmWriter.WriteLine(myFab.strNCCommentStart & "MIRROR THE ROTARY AXIS" & myFab.strNCCommentEnd & myFab.strNCEOB)
                stmWriter.WriteLine(myFab.strLinePreString & "G51.1 " & myFab.cncA & "0.0" & myFab.strNCEOB)
            End If
        End If

        ' The linear roughing feed is turned into degrees of blank rotation by dividing by the
        ' circumference and multiplying by 360. A feed of 10 on a 4.0 blank gives 10 / 12.566 ×
        ' 360 = 286.5.
        stmWriter.WriteLine(myFab.strLinePreString & myFab.strNCFeedRate & Format(myFab.dblFeedRateRoughing / (PI * myBlank.dblBlankDiameter) * 360, "#0.0") & myFab.strNCEOB)

        'Start writing the procss information START WITH THE FIRST SEGMENT


        'Get the Segment Data. ATTENTION we are going to use the first segment as kind of the master. 
        myPathSegment = myPath.colSegments(1)
        ' The first segment supplies the data for both follower calculations. Selector 3 here and
        ' 2 below match the offset indexes later paired with CutSurface.Upper and
        ' CutSurface.Lower.
        Call GetSegmentData(myPath, myPathSegment, NewDataSet, myPathSegment.enmPrecision, 3, True, True)
        ' db is read only after this call, so the start values below reflect whatever CalcOffsets
        ' leaves in it.
        Call CalcOffsets(myPath.objBlank, myPath, myPathSegment, NewDataSet, db, 3, 0, True)

        'Write roughing cuts. This entails writing the cuts for the inner and outer surfaces, or the inner surface only, of the path. 
        dblStartX = db(0, 15) - NewDataSet(12, 0)
        dblStartAngleY = db(0, 4)

        ' This repeats the same pair of calls with selector 2, which overwrites NewDataSet before
        ' the second follower's values are taken.
        Call GetSegmentData(myPath, myPathSegment, NewDataSet, myPathSegment.enmPrecision, 2, True, True)
        Call CalcOffsets(myPath.objBlank, myPath, myPathSegment, NewDataSet, db, 2, 0, True)


        ' The second follower's start value is taken the same way as the first, but from data
        ' rebuilt with selector 2.
        dblStartYBottom = db(0, 15) - NewDataSet(12, 0)
        dblStartAngleZ = db(0, 7)

        Dim dblTopOffsetOneway, dblBottomOffsetOneway As Double

        ' The one-way offsets split the first segment's start offset by the half separation. A
        ' start of 1.0 with 0.25 gives 0.75 and 1.25. The positioning branches below then reassign
        ' the top value.
        dblTopOffsetOneway = myPathSegment.dblStartOffset - dblTanOff
        dblBottomOffsetOneway = myPathSegment.dblStartOffset + dblTanOff


        ' The roughing block runs only when roughing was requested. It ends by writing the
        ' finishing feed rate, so a following finish block inherits that feed.
        If myFab.b_Cuts = enmCuts.Rough_Cut_Only Or myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
            ' Z goes to the retract location before the tool change and again after the spindle
            ' starts, so the cutter is clear of the blank both times.
            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & " TOOL CHANGE, ROUGH CUTTER" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G00 " & myFab.cncZ & strPathToolDiaModeLocation & myFab.strNCEOB)
            ' The roughing tool number and spindle speed come from the fabrication settings. M3
            ' starts the spindle clockwise.
            stmWriter.WriteLine(myFab.strLinePreString & "M6 T" & myFab.intToolNumberRoughing.ToString)
            stmWriter.WriteLine("M3 S" & myFab.intSplindleSpeedRoughing.ToString & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)

            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
            ' M7 is mist coolant and M8 is flood coolant. Any other coolant choice writes no
            ' coolant code, and M9 near the end turns coolant off.
            Select Case myFab.e_Coolant
                Case enmCoolant.Mist
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN ON MIST COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M7" & myFab.strNCEOB)
                Case enmCoolant.Flood
                    stmWriter.WriteLine(myFab.strNCCommentStart & "TURN ON FLOOD COOLANT" & myFab.strNCCommentEnd & myFab.strNCEOB)
                    stmWriter.WriteLine(myFab.strLinePreString & "M8" & myFab.strNCEOB)
            End Select

            ' These lines write comments only. No motion is written for any surface here.
            Select Case myFab.a_Surfaces_to_Cut
                Case enmCutSurface.Center_only
                Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE UPPER SURFACE" & myFab.strNCCommentEnd & myFab.strNCEOB)
                Case enmCutSurface.Lower_or_Inner_Surface_Only
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE LOWER SURFACE" & myFab.strNCCommentEnd & myFab.strNCEOB)
                Case enmCutSurface.Upper_or_Outer_Surface_Only
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE PATH CENTER OF THE UPPER SURFACE" & myFab.strNCCommentEnd & myFab.strNCEOB)
            End Select

            ' The translating offset is written as the Y position in every start move below.
            Dim TransOffset As Double
            Dim Tan As Boolean = True

            'TANGENT CUT OPTION
            TransOffset = myPath.dblTranslatingOffset


            ' Selects where the rough cut starts. The cut starts either at the first segment's
            ' start angle and offset or at the last segment's end angle and offset. The choice
            ' depends on mill direction, surface and blank rotation. The sign on the A word is
            ' written as literal text before the formatted angle.
            If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            ' For a center cut, climb milling on a counterclockwise blank starts
                            ' at the first segment's start. Clockwise rotation starts at the last
                            ' segment's end.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            ' X is placed one half separation below the path offset. A start
                            ' offset of 1.0 with 0.25 gives X0.7500.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            ' The top offset is reset to the raw path offset here and is reduced
                            ' by the half separation after the branches.
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset
                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            ' Lower-surface starts add the half separation to X, so the cutter
                            ' sits on the other follower's line. A 1.0 offset with 0.25 gives
                            ' X1.2500.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        End If
                End Select
            Else
                ' Conventional milling uses the same set of start points, but counterclockwise and
                ' clockwise swap between first-segment and last-segment starts. The exception is
                ' center-only, where both directions start at the first segment.
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        Else
                            ' In conventional center-only cutting, both rotation directions write
                            ' the same first-segment start.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset
                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        End If
                End Select

            End If

            ' Whichever branch ran, the top offset ends half a separation below its chosen path
            ' offset. For example, 1.0 becomes 0.75 with a 0.25 half separation.
            dblTopOffsetOneway = dblTopOffsetOneway - dblTanOff

            'Cut the open part of the path.
            BarrelCutsRough(stmWriter, myFab, myPath, dblMaxToolDiameterRoughing, myFab.dblToolDiameterRoughing, myFab.d_Mill_Direction, boolBiggerRougherBarrel)

            ' After roughing both surfaces, the cutter retracts and X returns to the first
            ' segment's start offset less half the separation, the same point as the upper start
            ' moves.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - myPath.dblDualFollowerSeparation / 2, "#0.0000") & myFab.strNCEOB)

            End If

            ' The finishing feed is converted like the roughing feed. A feed of 8 on a 4.0 blank
            ' gives 8 / 12.566 × 360 = 229.2.
            stmWriter.WriteLine(myFab.strLinePreString & myFab.strNCFeedRate & Format(myFab.dblFeedRateFinishing / (PI * myBlank.dblBlankDiameter) * 360, "#0.0") & myFab.strNCEOB)

        End If

        ' The finishing block runs for finish-only and for combined jobs. Both branches below
        ' write the same retract line.
        If myFab.b_Cuts = enmCuts.Finish_Cut_Only Or myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
            If myFab.b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
            Else
                stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
            End If

            ' The finishing tool change mirrors the roughing one, using the finishing tool number
            ' and spindle speed.
            stmWriter.WriteLine(myFab.strNCCommentStart & " TOOL CHANGE, FINISH CUTTER" & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "G00 " & myFab.cncZ & strPathToolDiaModeLocation & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & "M6 T" & myFab.intToolNumberFinishing.ToString)
            stmWriter.WriteLine("M3 S" & myFab.intSplindleSpeedFinishing.ToString & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strNCCommentStart & myFab.strNCCommentEnd & myFab.strNCEOB)
            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
            ' As in roughing, these lines write comments only. No motion is written for any
            ' surface here.
            Select Case myFab.a_Surfaces_to_Cut
                Case enmCutSurface.Center_only
                Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE UPPER PATH" & myFab.strNCCommentEnd & myFab.strNCEOB)
                Case enmCutSurface.Lower_or_Inner_Surface_Only
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER PATH" & myFab.strNCCommentEnd & myFab.strNCEOB)
                Case enmCutSurface.Upper_or_Outer_Surface_Only
                    stmWriter.WriteLine(myFab.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE UPPER PATH" & myFab.strNCCommentEnd & myFab.strNCEOB)
            End Select

            ' The same translating offset from the path is used for Y as in roughing.
            Dim TransOffset As Double
            Dim Tan As Boolean = True


            'TANGENT CUT OPTION
            TransOffset = myPath.dblTranslatingOffset


            ' The finishing start points repeat the roughing choices with one difference.
            ' Center-only cuts write X at the raw path offset, with no half separation added or
            ' subtracted.
            If myFab.d_Mill_Direction = enmMillDirection.Climb_Mill Then
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            ' The finish center cut starts on the path offset itself. A 1.0 offset
                            ' is written as X1.0000.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            ' Finishing both surfaces starts on the upper follower line, the same
                            ' point the roughing block uses.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset


                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset
                        End If
                End Select
            Else
                ' In the conventional finish branch, center-only uses the first segment for both
                ' rotations and writes X at the raw offset.
                Select Case myFab.a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        End If
                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        End If
                    Case enmCutSurface.Lower_or_Inner_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset

                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset + dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset

                        End If
                    Case enmCutSurface.Upper_or_Outer_Surface_Only
                        If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(LastPathSegment.dblEndAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(LastPathSegment.dblEndOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = LastPathSegment.dblEndOffset


                        Else
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(myPathSegment.dblStartAngle, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX) & Format(myPathSegment.dblStartOffset - dblTanOff, "#0.0000") & myFab.strNCEOB)
                            stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncY) & Format(TransOffset, "#0.0000"))
                            dblTopOffsetOneway = myPathSegment.dblStartOffset
                        End If
                End Select
            End If

            ' The finishing passes are cut here, using the finishing diameter and mill direction.
            BarrelCutsFinish(stmWriter, myFab, myPath, myFab.dblToolDiameterFinishing, myFab.d_Mill_Direction)

        End If
        ' The shutdown order is: retract Z, return X and Y to zero, return A to zero, M9 coolant
        ' off, M5 spindle stop.
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncZ & strPathToolDiaModeLocation) & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncX & "0.0" & myFab.cncY & "0.0") & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & myFab(" " & myFab.cncA & "0.0000") & myFab.strNCEOB)
        stmWriter.WriteLine(myFab.strLinePreString & "M9" & myFab.strNCEOB)

        stmWriter.WriteLine(myFab.strLinePreString & "M5" & myFab.strNCEOB)
        ' This closing line also carries the Z retract location.
        stmWriter.WriteLine(myFab.strLinePreString & "H0" & myFab.cncZ & strPathToolDiaModeLocation & myFab.strNCEOB)
        ' The end-of-program text depends on the controller. A controller outside the four listed
        ' writes a plain text line in its place.
        Select Case myFab.a_Machine_Controller
            Case enmMachineController.Generic_G_Code
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine("%" & myFab.strNCEOB)
                stmWriter.WriteLine(myFab.strNCEndOfProg & " (End of Program)" & myFab.strNCEOB)
            Case enmMachineController.HAAS
                stmWriter.WriteLine(myFab.strNCEndOfProg & " (End of Program)" & myFab.strNCEOB)
            Case enmMachineController.Heidenhain
                stmWriter.WriteLine(myFab.strNCEndOfProg & strOname)
            Case enmMachineController.MAZAK
                stmWriter.WriteLine(myFab.strNCEndOfProg & myFab.strNCEOB)
            Case Else
                stmWriter.WriteLine("no controller spec - end of program")
        End Select

        '********************** FINISH PROCESSING START NC PROGRAMMING GENERATION. ***************************
        If myFab.b_Cuts Then
            ' A rougher no wider than half the roughing width cannot clear the middle while
            ' cutting the walls. In that case a center subprogram with zero compensation is
            ' written, for every surface choice.
            If boolBiggerRougherBarrel = False Then
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)
                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0, CutSurface.Center, intOffsetIndex, db, myFab.dblFeedRateRoughing)
                ' With G93 in use, the roughing feed string is written again before the subprogram
                ' returns.
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)

            Else
                ' A rougher wider than half the roughing width covers the middle, so no center
                ' subprogram is written here. The center-only case is handled below.
                stmWriter.WriteLine(myFab.strNCCommentStart & "Rougher is large enough in diameter, no center cut needed." & myFab.strNCCommentEnd & myFab.strNCEOB)
            End If


            ' The wall compensation is the gap between the roughing width's centerline and the
            ' cutter's center. With 0.71 and a 0.5 cutter, 0.355 − 0.25 = 0.105.
            dblComp = dblMaxToolDiameterRoughing / 2 - myFab.dblToolDiameterRoughing / 2
            ' For center-only jobs with a wide rougher, this writes the center subprogram that the
            ' bigger-cutter branch skipped. A center-only job therefore always gets exactly one
            ' center roughing subprogram.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Center_only And boolBiggerRougherBarrel Then
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)
                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0, CutSurface.Center, intOffsetIndex, db, myFab.dblFeedRateRoughing)
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)

            End If

            ' The upper wall is roughed with offset index 3 and the wall compensation. This
            ' matches the selector 3 used for the first-follower start.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutUpperSurface("") & myFab.strNCSubTail & myFab.strNCEOB)
                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, dblComp, CutSurface.Upper, 3, db, myFab.dblFeedRateRoughing)
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)

            End If

            ' The lower wall uses offset index 2, which matches the selector 2 used for the
            ' second-follower start.
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strRoughCutLowerSurface("") & myFab.strNCSubTail & myFab.strNCEOB)
                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, dblComp, CutSurface.Lower, 2, db, myFab.dblFeedRateRoughing)
                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateRoughingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)

            End If

        End If

        ' Finishing subprograms are written for every cut choice except rough-only.
        If myFab.b_Cuts <> enmCuts.Rough_Cut_Only Then
            Dim sngFinishPassCounter As Single
            Dim dblCurrentStock As Single
            dblToolOverlap = 1

            '****************************************************************************************************************************
            'THE FOLLOWING LOOP CUTS THE FINISH PASSES CALLED BY THE PROCESS_G_CODE FOR BOTH THE INNER AND OUTER SURFACES.
            '****************************************************************************************************************************
            If myFab.a_Surfaces_to_Cut = enmCutSurface.Center_only Then
                ' A center-only finish is a single subprogram with zero compensation, at the
                ' finishing feed.
                stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutCenter("") & myFab.strNCSubTail & myFab.strNCEOB)
                Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, 0, CutSurface.Center, intOffsetIndex, db, myFab.dblFeedRateFinishing)

                If myFab.h_Use_G93 Then
                    stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                End If
                stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
            End If


            If myFab.a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                ' If the pass count is 0, the loop does not run, so no upper finish subprogram is
                ' written.
                For sngFinishPassCounter = 1 To myFab.intNumberofPassesFinishing
                    ' The stock left after each pass shrinks linearly to zero. With 0.02 stock and
                    ' 2 passes, pass 1 leaves 0.01 and pass 2 leaves 0.
                    dblCurrentStock = myFab.dblStockforFinishing - (myFab.dblStockforFinishing * (sngFinishPassCounter / myFab.intNumberofPassesFinishing))
                    ' Compensation moves toward the wall as the stock shrinks. With width 0.75, a
                    ' 0.25 cutter and 0.01 stock, 0.375 − 0.125 − 0.01 = 0.24; the last pass gives
                    ' 0.25.
                    dblComp = myPath.dblPathWidth / 2 - myFab.dblToolDiameterFinishing / 2 - dblCurrentStock
                    ' The pass number, written as text such as "1" or "2", labels each subprogram
                    ' so the passes get distinct headings.
                    stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutUpperSurface(sngFinishPassCounter.ToString) & myFab.strNCSubTail & myFab.strNCEOB)
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, dblComp, CutSurface.Upper, 3, db, myFab.dblFeedRateFinishing)
                    If myFab.h_Use_G93 Then
                        stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                    End If
                    stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)
                Next
            End If

            If myFab.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or myFab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                ' The lower wall repeats the same pass schedule and compensation as the upper
                ' wall, but with offset index 2 and the lower-surface label.
                For sngFinishPassCounter = 1 To myFab.intNumberofPassesFinishing
                    dblCurrentStock = myFab.dblStockforFinishing - (myFab.dblStockforFinishing * (sngFinishPassCounter / myFab.intNumberofPassesFinishing))
                    dblComp = myPath.dblPathWidth / 2 - myFab.dblToolDiameterFinishing / 2 - dblCurrentStock
                    stmWriter.WriteLine(myFab.strNCSubHead & myFab.strFinishCutLowerSurface(sngFinishPassCounter.ToString) & myFab.strNCSubTail & myFab.strNCEOB)
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, myFab.d_Mill_Direction, dblComp, CutSurface.Lower, 2, db, myFab.dblFeedRateFinishing)
                    If myFab.h_Use_G93 = True Then
                        stmWriter.WriteLine(myFab.strNCFeedRate & myFab.FeedRateFinishingNC)
                    End If
                    stmWriter.WriteLine(myFab.strNCRET & myFab.strNCEOB)

                Next

            End If

        End If


        ' HAAS output gets a closing "%" after all subprograms. The generic controller's "%" lines
        ' were already written with its end-of-program block.
        If myFab.a_Machine_Controller = enmMachineController.HAAS Then stmWriter.WriteLine("%" & myFab.strNCEOB)

' Reached directly when the roughing cutter is wider than the roughing width. In that case nothing
' has been written to stmWriter.
TheEnd:

    End Sub

End Module
