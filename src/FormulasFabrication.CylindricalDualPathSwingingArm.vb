' Turns a cylindrical cam profile with two follower paths into an NC program, writing every block
' straight to stmWriter in one forward pass. The output runs in a fixed order: descriptive header
' comments and a table of path segments, a controller-specific preamble with units and mirroring,
' then the main program. The main program does a rough tool change, start positioning and
' barrel-cut call, then a finish tool change, positioning and barrel-cut call, and ends with a
' controller-specific end of program. Rough and finish subroutines for the center, upper and lower
' surfaces are appended after that end block. The start point comes from the first or last path
' segment and from offsets that GetSegmentData and CalcOffsets place in the shared db and d
' arrays.
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart
Imports SolidEdgeGeometry
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Module FormulasFabrication
    'These modules are used by all fabrication processing.
#Region "CUTTER COMPUTATION"
    ''' <summary>
    ''' Builds the whole program for one path. myFab supplies machine, tool and format settings;
    ''' myBlank supplies the diameter and rotation direction; myPath supplies the segments. db is
    ''' both read and passed on to CalcOffsets and to the subroutine writers. When the roughing tool
    ''' is too wide for a one-sided cut request, it returns early after a message box, and nothing
    ''' from this call reaches stmWriter.
    ''' </summary>
    Public Sub ProcessCylindricalDualPathSwingingArm(ByVal stmWriter As StreamWriter, ByVal strFileName As String, ByVal myFab As Fabrication, ByVal myBlank As CamBlankCylinder, ByVal myPath As CamPath, ByVal db(,) As Double)
        'FOR THE CAM CLASS

        '********************************************************************************
        '*	PROGRAM TO CONVERT CIRCULAR CAM PROFILE INTO NC-DELCAM FORMAT
        '*	BASED ON A FREE-FORMAT INFORMATION CONTAINED IN A PARAMETER FILE
        '* 	CAM Rotates About  ZERO  Star Point is Indexed From Zero to 359.9999
        '* 	THIS MACHINE HAS LATHE STYLE GEOMETRY.  X IS AXIS DISPLACEMENT INTO
        '* 	THE  WORKPIECE. Y IS MILLING CUTTER HORIZONTAL MOVEMENT
        '* 	Z IS MILLING CUTTER VERTICAL MOVEMENT
        '* 	C IS ANGULAR POSITION OF ROTATION OF ROTARY TABLE
        '* 	SOME OF THIS CODE IS OUTPUT TO ASSIST IN RUNNING A
        '* 	SIMULATION IN EvroRix
        '* 4/26/05: FORMULA CAN ONLY BE USED IF THE PATH IS CLONED! ONE OF THE FOLLOWERS
        '* NEEDS A WHEEL THAT IS LARGER (OR SMALLER).
        'Barrel cam processor: 
        'If the rougher is LARGER than the path, then only simulate (actual)
        'If the rougher is SMALLER than the path then:
        '     Three cuts are made at the MAJOR radii that the PO starts at.
        '     Re-cut the taper where two paths meet.
        '     Finish cut MUST be outside radii.
        '- Only cut at the furthest away point. Report an error if not furthest away (so the answer to cut direction doesage change.).
        '
        'Compute number of subroutines required to complete the job.
        '	 N	-  1 center at path center
        '	 Extent  2*N  -  For wide paths (inner and outer cuts) for coarse path.
        '	 N -- (R - Rp) / 2Kr
        Dim bln As Boolean
        ' Holds the X offset of the chosen entry point, either the first segment's start offset or
        ' the last segment's end offset. It is taken before the clearance is applied. The rough
        ' branch then subtracts the clearance once. Each branch passes y minus this value to its
        ' barrel-cut routine as the distance to the center.
        Dim dblDistRemainingFromCenter As Double
        ' Starts at zero and is never changed here. It is passed to the center-cut subroutine
        ' writers in the argument position where the side cuts pass a Surface value.
        Dim intSubLoopCount As Integer
        ' sngX4 is the sideways offset from the path center for side passes. sngOSFToolTipStart is
        ' the finishing stock still left for a given finish pass. z is the rough cut path width,
        ' meaning the path width minus finishing stock on both sides.
        Dim sngPasses, sngYMaximum, sngX4, sngOSFToolTipStart, z, sngPass As Single
        Dim cntSeg As CamPathSegment
        ' Taken as Item(Count) of colSegments, so the path must hold at least one segment. Entry
        ' points that begin at the end of the profile use its end angle and end offset.
        Dim cntSegLast As CamPathSegment
        Dim dblStartAngle, dblA1 As Double
        Dim strName As String
        Dim sngClearance As Single
        Dim strEndOffset As String
        Dim dblF1, dblA4, dblA5, dblCtrRadiusEnd, dblOuterStartOffset, dblInnerStartOffset As Double

        ' Row index into db for the path center. Every db read in this routine uses this row.
        Const cntCenter As Integer = 0

        'Initialize variables.
        cntSegLast = CType(myPath.colSegments.Item(myPath.colSegments.Count), CamPathSegment)
        dblStartAngle = db(cntCenter, 1)
        dblA1 = db(cntCenter, 9)                        'Get the slope of the offset
        ' Program name for Heidenhain headers and footers: the file name without folder or
        ' extension, with all spaces removed. For example, "Cam Part 7.nc" becomes "CamPart7".
        strName = Replace(System.IO.Path.GetFileNameWithoutExtension(strFileName), " ", "")
        sngYMaximum = myBlank.dblBlankDiameter * Math.PI / 3600     'Angular displacement of table if centerline
        ' Half the spacing between the two followers. The upper or outer entry X is the segment
        ' offset minus this value, and the lower or inner entry X is the offset plus it. With a
        ' separation of 0.5 and a start offset of 2.0, the outer start is 1.75 and the inner start
        ' is 2.25.
        sngClearance = myPath.dblDualFollowerSeparation / 2

        ' Everything with a leading dot inside this block reads a setting on the Fabrication
        ' object, including the comment delimiters, the line prefix and the end-of-block text used
        ' on nearly every line.
        With myFab
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                ' Safe Z for retracts when depth moves are measured from the rotary axis: the
                ' blank radius plus the finishing tool's height above stock. The finishing height
                ' is used here even for the rough tool change. For example, a diameter of 4.0 with
                ' 0.5 above stock gives "2.5000".
                strEndOffset = Format(myBlank.dblBlankDiameter / 2 + .dblToolZeroAboveStockFinishing, "#0.0000") ' X designtes thickness direction of the sheet passing under the spindle axis.
            Else
                ' When depth is not measured from the rotary axis, retracts go to Z zero.
                strEndOffset = "0.00"
            End If

            ' Pass count handed to the rough barrel-cut routine. The finishing section later sets
            ' it to 1, but that value is not passed anywhere in this routine.
            sngPasses = 10.0!

            'Rough pass: Cutter plus clearance > 25% of path width...make two passes.
            '		REM finish ONE PASS ONLY
            z = myPath.dblPathWidth - .dblStockforFinishing * 2

            ' z was just set to the path width less the finishing stock on both sides. bln records
            ' whether the roughing tool is wider than half of that width. With a width of 1.0 and
            ' stock of 0.02, z is 0.96, so any rougher wider than 0.48 sets bln. When bln is true,
            ' the separate rough center subroutine is skipped further down.
            If .dblToolDiameterRoughing > z / 2 Then
                bln = True
            End If
            'Because the path width is constant and cams come off at regular intervals, this check is ok (not a function of angle)
            If CBool(.a_Surfaces_to_Cut) Then
                If .b_Cuts = enmCuts.Finish_Cut_Only Or .b_Cuts = enmCuts.Rough_Cut_Only Then
                    ' A roughing tool wider than z cannot fit in the rough cut path. The message
                    ' shows z, and Exit Sub leaves before any header line is written.
                    If .dblToolDiameterRoughing > z Then

                        MsgBox("The cutter specified For roughing Is larger than the rough cut path width. RCPW=:  " & z, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If
            ' Reset before the header so that every center-cut call below receives zero.
            intSubLoopCount = 0
            ' The time is built from Hour and Minute with no padding, so the minute appears
            ' without a leading zero when it is below ten.
            stmWriter.WriteLine(.strNCCommentStart & "Date: " & Now.ToShortDateString & "  Time: " & Now.Hour.ToString & ":" & Now.Minute.ToString & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & "FILE NAME: " & strFileName & .strNCCommentEnd & .strNCEOB)
            ' These header comment lines are read back by the BraleNex simulation, so their
            ' wording and order should be kept.
            stmWriter.WriteLine(.strNCCommentStart & "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." & .strNCCommentEnd & .strNCEOB)
            ' These header lines use only comment delimiters, so the controller ignores them. Only
            ' their text and order matter to anything that reads the file back.
            stmWriter.WriteLine(.strNCCommentStart & "MACHINE CONTROLLER: " & .a_Machine_Controller.ToString & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & "PATH WIDTH= " & Math.Round(myPath.dblPathWidth, 4).ToString & .strNCCommentEnd & .strNCEOB)
            ' Rough tool data is listed only when roughing is requested, and finish tool data only
            ' when finishing is requested, so a single-operation program shows just one tool.
            If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Rough_Cut_Only Then
                stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER DIA= " & .dblToolDiameterRoughing.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER ABOVE BLANK AT START= " & .dblToolZeroAboveStockRoughing.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "ROUGH CUTTER RAPID TO ABOVE STOCK AT START= " & .dblRapidToAboveStockRoughing.ToString & .strNCCommentEnd & .strNCEOB)
            End If
            If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Finish_Cut_Only Then
                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER DIA= " & .dblToolDiameterFinishing.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER ABOVE BLANK AT START= " & .dblToolZeroAboveStockFinishing.ToString & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUTTER RAPID TO ABOVE STOCK AT START= " & .dblRapidToAboveStockFinishing.ToString & .strNCCommentEnd & .strNCEOB)
            End If
            stmWriter.WriteLine(.strNCCommentStart & "CAM O.D. = " & myBlank.Blank_Diameter & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & .d_Mill_Direction.ToString & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & "Path surface is on " & myPath.Path_Surface.ToString & .strNCCommentEnd & .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart & "Rotary Axis:" & myPath.objFabrication.cncA.ToString & .strNCCommentEnd & .strNCEOB)
            ' Writes the six axis letters run together with no separators, recording which letters
            ' this program uses.
            stmWriter.WriteLine(.strNCCommentStart & "XYZIJK:" & myPath.objFabrication.cncX.ToString & myPath.objFabrication.cncY.ToString & myPath.objFabrication.cncZ.ToString & myPath.objFabrication.cncI.ToString & myPath.objFabrication.cncJ.ToString & myPath.objFabrication.cncK.ToString & .strNCCommentEnd & .strNCEOB)

            stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)


            ' Lists each segment as a comment: motion type, start and end angle to one decimal,
            ' then start and end offsets in the path's own decimal format and units. cntSeg is
            ' reused as the loop variable here and is reassigned to the first segment before any
            ' motion is computed.
            For Each cntSeg In myPath.colSegments
                stmWriter.WriteLine(.strNCCommentStart & cntSeg.enmMotionType.ToString & "  " & Format(cntSeg.dblStartAngle, "##0.0  ") & Format(cntSeg.dblEndAngle, "##0.0  ") & Format(cntSeg.dblStartOffset, myPath.strDecimals & myPath.LengthUnits) & "  " & Format(cntSeg.dblEndOffset, myPath.strDecimals & myPath.LengthUnits) & .strNCCommentEnd & .strNCEOB)
            Next


            stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
            ' Marks where the comment header stops and the controller-readable blocks begin.
            stmWriter.WriteLine(.strNCCommentStart & " START OF NC DATA:" & .strNCCommentEnd & .strNCEOB)

            'CONTROLLER SPECIFIC CONVERSIONS HERE
            Select Case .a_Machine_Controller
                ' The opening lines depend on the controller. Generic G-code gets "TA,1", a
                ' percent line and an unterminated "N.001 ". HAAS gets only a percent line, which
                ' the final HAAS check closes with a second percent after the subroutines. MAZAK
                ' gets an empty block, and Heidenhain gets BEGIN PGM with strName.
                Case enmMachineController.Generic_G_Code
                    stmWriter.WriteLine("TA,1" & .strNCEOB)
                    stmWriter.WriteLine("%" & .strNCEOB)
                    stmWriter.WriteLine("N.001 ")
                Case enmMachineController.HAAS
                    stmWriter.WriteLine("%" & .strNCEOB)
                Case enmMachineController.MAZAK

                    stmWriter.WriteLine(.strNCEOB)

                Case enmMachineController.Heidenhain

                    stmWriter.WriteLine("BEGIN PGM " & strName & .strNCEOB)
            End Select

            ' Heidenhain skips the O-number program header entirely. Every other controller gets
            ' the program number with the file name as a trailing comment.
            Select Case .a_Machine_Controller
                Case enmMachineController.Heidenhain
                Case Else
                    stmWriter.WriteLine(.strLinePreString & "O" & .b_Program_Number & .strNCCommentStart & strFileName & .strNCCommentEnd & .strNCEOB)
                    ' Block number N100 is written for all controllers except MAZAK.
                    If Not (.a_Machine_Controller = enmMachineController.MAZAK) Then stmWriter.WriteLine(.strLinePreString & "N100") 'Number the blocks.

                    ' Absolute positioning, canned cycles off, cutter compensation off and rapid
                    ' mode, so no modal state from an earlier program affects the moves that
                    ' follow.
                    stmWriter.WriteLine(.strLinePreString & "G90" & "G80" & "G40" & "G00" & .strNCEOB)
            End Select


            ' Only the generic controller receives this extra G8 block.
            If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
                stmWriter.WriteLine("G8" & .strNCEOB)
            End If
            'UNITS CHECK...INCH IS ASSUMED OTHERWISE.
            Select Case .LengthUnits
                ' Unit codes depend on the controller. Generic and MAZAK use G20 and G21, HAAS
                ' uses G70 and G71, and Heidenhain uses the words IN and MM. A LengthUnits value
                ' other than "in" or "mm" writes no unit line at all.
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


            '****************************************************************************************
            'CHECK FOR MIRROR
            '****************************************************************************************
            stmWriter.WriteLine(.strNCCommentStart & "CANCEL ALL MIRRORING" & .strNCCommentEnd & .strNCEOB)
            ' G50.1 first clears any earlier mirroring. The G51.1 lines below then mirror about
            ' zero only for the axes requested.
            stmWriter.WriteLine(.strLinePreString & "G50.1" & .strNCEOB)

            ' Mirrors the linear X axis about zero when the c_Mirror_X_Direction flag is set.
            If .c_Mirror_X_Direction = True Then
                stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncX & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strLinePreString & "G51.1 " & .cncX & "0.0" & .strNCEOB)
            End If
            ' Mirrors the Y axis about zero when the d_Mirror_Y_Direction flag is set. Unlike the
            ' X line, no space is written after G51.1.
            If .d_Mirror_Y_Direction = True Then
                stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE '" & .cncY & "' AXIS" & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strLinePreString & "G51.1" & .cncY & "0.0" & .strNCEOB)
            End If
            'MIRROR THE ROTARY AXIS
            'Mirror for a cylinder
            If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
                If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                    If .e_Mirror_Rotary_Direction = True Then
                    Else
                        stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE ROTARY AXIS" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G51.1 " & .cncA & "0.0" & .strNCEOB)
                    End If
                Else
                    If .e_Mirror_Rotary_Direction = True Then
                        stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE ROTARY AXIS" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G51.1 " & .cncA & "0.0" & .strNCEOB)
                    End If
                End If
            Else
                ' For surfaces other than a cylinder, the rotary axis is mirrored exactly when
                ' e_Mirror_Rotary_Direction is set.
                If .e_Mirror_Rotary_Direction = True Then
                    stmWriter.WriteLine(.strNCCommentStart & "MIRROR THE ROTARY AXIS" & .strNCCommentEnd & .strNCEOB)
                    stmWriter.WriteLine(.strLinePreString & "G51.1 " & .cncA & "0.0" & .strNCEOB)

                End If
            End If
            '*********************************************************************
            'CalcOffsets
            'now do for the remainder of process
            '*********************************************************************

            stmWriter.WriteLine(.strLinePreString & .strNCFeedRate & Format(.dblFeedRateRoughing / (Math.PI * myBlank.dblBlankDiameter) * 360, "#0.0") & .strNCEOB)

            'Find the starting angle around the CAM
            'make sure this starting angle is consistent
            'cntSeg.dblStartAngle is the starting angle of the first segment for the cam "A" axis.

            cntSeg = CType(myPath.colSegments.Item(1), CamPathSegment)
            ' d starts unassigned. GetSegmentData has to supply it before d(12, 0) is read below.
            ' The segment used throughout this section is the first one in the collection, and
            ' both calls below use it.
            Dim d(,) As Double
            ' Gets segment data for path 3 first, so that the center radius at the start of the
            ' pulse can be taken from it.
            GetSegmentData(myPath, cntSeg, d, cntSeg.enmPrecision, 3, True, True)
            ' CalcOffsets works on the shared db array. The value at db(0, 15) is read right after
            ' each call, so its meaning depends on which path was processed last.
            CalcOffsets(myPath.objBlank, myPath, cntSeg, d, db, 3, 0, True)
            ' The entry Y used by both the rough and finish starts. It must be read here, before
            ' the path-2 call, because that call works on the same db and d arrays.
            dblF1 = db(cntCenter, 15) - d(12, 0)        'Get the radii at the pulse start for 1-2 path. Update each center.
            dblA4 = db(cntCenter, 4)
            'Note that it is ok to check only path #2 because both paths have the same end points. v2.040.003
            GetSegmentData(myPath, cntSeg, d, cntSeg.enmPrecision, 2, True, True)
            ' Repeats the calculation for path 2 on the same segment. db is left with this call's
            ' results when it is later handed to the subroutine writers.
            CalcOffsets(myPath.objBlank, myPath, cntSeg, d, db, 2, 0, True)
            dblCtrRadiusEnd = db(cntCenter, 15) - d(12, 0)   'Get the radii at the pulse start for 1-2 path
            dblA5 = db(cntCenter, 7)
            ' The outer (upper) start and inner (lower) start sit one clearance either side of the
            ' first segment's start offset. Both barrel-cut routines receive them.
            dblOuterStartOffset = cntSeg.dblStartOffset - sngClearance
            dblInnerStartOffset = cntSeg.dblStartOffset + sngClearance
            ' The rough block is written only when roughing is requested. It retracts, changes to
            ' the rough tool, starts the spindle and coolant, moves to an entry point and hands
            ' off to the rough barrel cuts.
            If .b_Cuts = enmCuts.Rough_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then

                'Tool change for rougher 

                stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
                ' The retract to strEndOffset is written just before this comment, so the tool
                ' change happens clear of the blank.
                stmWriter.WriteLine(.strNCCommentStart & " TOOL CHANGE, ROUGH CUTTER" & .strNCCommentEnd & .strNCEOB)


                stmWriter.WriteLine(.strLinePreString & "G00 " & .cncZ & strEndOffset & .strNCEOB)
                ' M6 changes to the roughing tool number. No end-of-block text is added to this
                ' line.
                stmWriter.WriteLine(.strLinePreString & "M6 T" & .intToolNumberRoughing.ToString)


                ' M3 starts the spindle at the roughing speed. This line has no line prefix.
                stmWriter.WriteLine("M3 S" & .intSplindleSpeedRoughing.ToString & .strNCEOB)

                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)
                ' A second retract after the spindle starts, so coolant and positioning begin from
                ' the safe Z.
                stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)

                ' M7 turns on mist coolant and M8 turns on flood coolant. A setting of None writes
                ' nothing.
                Select Case .e_Coolant
                    Case enmCoolant.Mist
                        stmWriter.WriteLine(.strNCCommentStart & "TURN On MIST COOLANT" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "M7" & .strNCEOB)
                    Case enmCoolant.Flood
                        stmWriter.WriteLine(.strNCCommentStart & "TURN On FLOOD COOLANT" & .strNCCommentEnd & .strNCEOB)

                        stmWriter.WriteLine(.strLinePreString & "M8" & .strNCEOB)
                    Case enmCoolant.None
                End Select

                ' Only a comment naming the target surface is written here. The actual moves come
                ' from the entry-point selection below, and Center_only writes no comment.
                Select Case .a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only

                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER To THE PATH CENTER Of THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                    Case enmCutSurface.Lower_or_Inner_Surface_Only

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER To THE PATH CENTER Of THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                    Case enmCutSurface.Upper_or_Outer_Surface_Only

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER To THE PATH CENTER Of THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                End Select
                ' The Y entry coordinate for every rough start is the center radius taken from the
                ' path-3 calculation.
                Dim y As Double = dblF1
                ' The entry point depends on the mill direction, the surface and the blank's
                ' rotation. Each case writes A, then X, then Y, and records the unadjusted segment
                ' offset for the distance calculation.
                If .d_Mill_Direction = enmMillDirection.Climb_Mill Then
                    Select Case .a_Surfaces_to_Cut

                        ' Center entry in climb mode: a counterclockwise blank starts at the first
                        ' segment's start angle and offset, and a clockwise blank starts at the
                        ' last segment's end angle and offset. Neither applies the clearance.
                        Case enmCutSurface.Center_only

                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If

                        ' For all three surfaces the rotary word takes a sign and X is pulled in
                        ' by one clearance toward the outer path. With a start offset of 2.0 and a
                        ' clearance of 0.25, X is written as 1.7500.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            'Move the cam out for the upper path.  The diameter of the cutter will get this.
                            'cutter radius
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If
                        ' The inner surface adds the clearance instead. Unlike the upper case, a
                        ' counterclockwise climb cut starts at the last segment's end rather than
                        ' the first segment's start.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            'Move the cutter out.
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If

                        ' The same placement as the outer part of the combined case, but the
                        ' rotary word carries a minus sign for both rotations.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If
                    End Select
                Else
                    ' Conventional milling reverses which end of the profile each rotation
                    ' direction starts from, compared with the climb cases above, except for the
                    ' center.
                    Select Case .a_Surfaces_to_Cut
                        ' The two branches are identical here: both rotations start at the first
                        ' segment's start angle and offset.
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If

                        ' Counterclockwise starts at the last segment's end and clockwise at the
                        ' first segment's start, each moved outward by one clearance.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            'Move the cam out for the upper path.  The diameter of the cutter will get this.
                            'cutter radius
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If
                        ' The inner surface adds the clearance. Counterclockwise starts at the
                        ' first segment and clockwise at the last segment.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            'Move the cutter out.
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If

                        ' The same start points as the combined case above, with X reduced by the
                        ' clearance.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If
                    End Select

                End If
                'Center path depth  out to path width only.
                dblDistRemainingFromCenter = dblDistRemainingFromCenter - sngClearance  'THIS IS FOR A SINGLE PASS (1/2 path width)
                ' The line above has already taken one clearance off the recorded offset.
                ' dblRoughWidth is the material on each side once the rough cutter sits at the
                ' path center. With z at 0.96 and a 0.375 cutter, that is 0.2925.
                Dim dblRoughWidth As Double = (z - myFab.dblToolDiameterRoughing) / 2
                ' The distance from the entry Y to the adjusted offset. With y at 3.0 and an
                ' offset of 2.0 less a clearance of 0.25, the result is 1.25.
                Dim dblDistToCenter As Double = y - dblDistRemainingFromCenter
                ' The rough barrel cuts receive the blank rotation, the inner and outer start
                ' offsets, y, this distance, the per-side rough width, the mill direction, the bln
                ' flag for a wide rougher, and sngPasses, which is 10.
                BarrelCutsRoughDualPathSwingingArm(stmWriter, myFab, myPath, CShort(myBlank.Direction_Rotation), dblInnerStartOffset, dblOuterStartOffset, y, dblDistToCenter, CSng(dblRoughWidth), .d_Mill_Direction, bln, sngPasses)
                ' Only the combined center, upper and lower case writes extra moves here: a
                ' retract, then X to the outer start position before finishing begins.
                If Not (.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces) Then
                Else
                    stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
                    ' This uses half the follower separation, which equals sngClearance, so the X
                    ' value matches dblOuterStartOffset.
                    stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - myPath.dblDualFollowerSeparation / 2, "#0.0000") & .strNCEOB)
                End If

                ' Switches the feed to the finishing rate by turning the linear feed into degrees
                ' of table rotation: the feed divided by the blank circumference, times 360. A
                ' feed of 20 on a 4.0 diameter gives 20 / 12.566 × 360, about 573.0. The roughing
                ' rate earlier in the file uses the same formula.
                stmWriter.WriteLine(.strLinePreString & .strNCFeedRate & Format(.dblFeedRateFinishing / (Math.PI * myBlank.dblBlankDiameter) * 360, "#0.0") & .strNCEOB)

            End If

            ' The finish block is written whenever finishing is requested, whether or not a rough
            ' block came before it. Its sequence follows the rough block: retract, tool change,
            ' spindle, coolant, entry point, barrel cuts.
            If .b_Cuts = enmCuts.Finish_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then


                'TOOL CHANGE AND MOVE TO  ABOVE WORKPIECE WITH ROTARY AXIS LOCKED
                '
                'Insert a tool change and a rapid to the next depth
                If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
                    ' Both branches write the same retract, so the retract does not depend on
                    ' whether roughing preceded this block.
                    stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
                Else
                    stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
                End If
                stmWriter.WriteLine(.strNCCommentStart & " TOOL CHANGE, FINISH CUTTER" & .strNCCommentEnd & .strNCEOB)
                stmWriter.WriteLine(.strLinePreString & "G00 " & .cncZ & strEndOffset & .strNCEOB)

                ' Changes to the finishing tool, then starts the spindle at the finishing speed.
                ' As in the rough block, neither line carries the line prefix on both words.
                stmWriter.WriteLine(.strLinePreString & "M6 T" & .intToolNumberFinishing.ToString)
                stmWriter.WriteLine("M3 S" & .intSplindleSpeedFinishing.ToString & .strNCEOB)


                stmWriter.WriteLine(.strNCCommentStart & .strNCCommentEnd & .strNCEOB)

                ' Retract again after the spindle starts, before coolant is switched on.
                stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
                ' Coolant is switched on again after the tool change, with the same codes as the
                ' rough block.
                Select Case .e_Coolant
                    Case enmCoolant.Mist
                        stmWriter.WriteLine(.strNCCommentStart & "TURN On MIST COOLANT" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "M7" & .strNCEOB)
                    Case enmCoolant.Flood
                        stmWriter.WriteLine(.strNCCommentStart & "TURN On FLOOD COOLANT" & .strNCCommentEnd & .strNCEOB)

                        stmWriter.WriteLine(.strLinePreString & "M8" & .strNCEOB)
                    Case enmCoolant.None
                End Select

                ' These comments are written for the operator only. Here the combined case says
                ' the lower path, while the moves below start from the same point as the rough
                ' block.
                Select Case .a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only

                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER PATH" & .strNCCommentEnd & .strNCEOB)

                    Case enmCutSurface.Lower_or_Inner_Surface_Only

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER PATH" & .strNCCommentEnd & .strNCEOB)

                    Case enmCutSurface.Upper_or_Outer_Surface_Only

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE UPPER PATH" & .strNCCommentEnd & .strNCEOB)
                End Select



                'Move the milling tool to Z=0 or above the cam whichever is higher.
                Dim y As Double = dblF1
                ' This selection matches the rough block's selection case for case, with the same
                ' segments, signs and clearances. Changing one without the other would start rough
                ' and finish at different points.
                If .d_Mill_Direction = enmMillDirection.Climb_Mill Then
                    'Roll the cutter out from bottom
                    Select Case .a_Surfaces_to_Cut

                        ' Center entry without clearance: counterclockwise uses the first
                        ' segment's start and clockwise uses the last segment's end.
                        Case enmCutSurface.Center_only

                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset

                            End If

                        ' X is moved inward by one clearance from the selected segment offset, the
                        ' same as the rough entry for this surface.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            'Move the cam out for the upper path.  The diameter of the cutter will get this.
                            'cutter radius
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset

                            End If
                        ' The inner path is entered one clearance outward from the selected
                        ' offset.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            'Move the cutter out.
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If

                        ' Outer-only entry: the rotary word is always negative and X is reduced by
                        ' the clearance.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only

                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If
                    End Select

                Else
                    'Roll the cutter out from top
                    Select Case .a_Surfaces_to_Cut
                        ' In conventional milling the center entry uses the first segment for both
                        ' rotations.
                        Case enmCutSurface.Center_only
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If

                        ' Counterclockwise starts from the last segment's end and clockwise from
                        ' the first segment's start.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            'Move the cam out for the upper path.  The diameter of the cutter will get this.
                            'cutter radius
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If

                        ' Counterclockwise starts from the first segment's start and clockwise
                        ' from the last segment's end, adding the clearance.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            'Move the cutter out.
                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "+") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset + sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            End If

                        ' The same start points as the combined case above, moved in by one
                        ' clearance.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only

                            If myBlank.Direction_Rotation = DirectionRotational.CounterClockWise Then

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSegLast.dblEndAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSegLast.dblEndOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSegLast.dblEndOffset
                            Else

                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncA & "-") & Format(cntSeg.dblStartAngle, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncX) & Format(cntSeg.dblStartOffset - sngClearance, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & myFab(" " & myFab.cncY) & Format(y, "#0.0000"))
                                dblDistRemainingFromCenter = cntSeg.dblStartOffset
                            End If
                    End Select
                End If

                'CALCULATE THE DISTANCE REMAINING FROM THE CENTER TO THE END OF THE PASS.
                Dim dblDistToCenter As Double = y - dblDistRemainingFromCenter
                ' Unlike the rough call, no clearance is taken off here before the distance is
                ' formed. The finishing tool diameter is passed where the rough call passes the
                ' per-side rough width.
                BarrelCutsFinishDualPathSwingingArm(stmWriter, myFab, myPath, CShort(.d_Mill_Direction), dblInnerStartOffset, dblOuterStartOffset, y, dblDistToCenter, CSng(.dblToolDiameterFinishing), .d_Mill_Direction)

            End If
            ' End sequence of the main program: retract, move X and Y to zero, return the rotary
            ' axis to zero, then M9 turns coolant off and M5 stops the spindle.
            stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncZ & strEndOffset) & .strNCEOB)
            stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncX & "0.0" & .cncY & "0.0") & .strNCEOB)
            stmWriter.WriteLine(.strLinePreString & myFab(" " & .cncA & "0.0000") & .strNCEOB)
            stmWriter.WriteLine(.strLinePreString & "M9" & .strNCEOB)
            stmWriter.WriteLine(.strLinePreString & "M5" & .strNCEOB)
            ' The last move repeats the retract height with an H0 word.
            stmWriter.WriteLine(.strLinePreString & "H0" & .cncZ & strEndOffset & .strNCEOB)

            'CONTROLLER SPECIFIC END OF PROGRAM;
            Select Case .a_Machine_Controller

                ' The end of program depends on the controller. Generic code gets two percent
                ' lines and then the end code. HAAS and MAZAK get only the end code. Heidenhain
                ' gets the end code followed by strName, matching the BEGIN PGM header.
                Case enmMachineController.Generic_G_Code
                    stmWriter.WriteLine("%" & .strNCEOB)
                    stmWriter.WriteLine("%" & .strNCEOB)
                    stmWriter.WriteLine(.strNCEndOfProg & " (End of Program)" & .strNCEOB)
                Case enmMachineController.HAAS

                    stmWriter.WriteLine(.strNCEndOfProg & " (End Of Program)" & .strNCEOB)

                Case enmMachineController.Heidenhain

                    stmWriter.WriteLine(.strNCEndOfProg & strName)

                Case enmMachineController.MAZAK

                    stmWriter.WriteLine(.strNCEndOfProg & .strNCEOB)

                ' For an unrecognised controller only a plain text line is written, which is not a
                ' valid block.
                Case Else

                    stmWriter.WriteLine("no controller spec - End Of program")
            End Select


            ' 2021.07.13: do not allow the user to request a cut from the axis of rotation if it is not the longest path at j=0, ie the center (defined by the default radius.)
            If CBool(.b_Cuts) Then
                'This loop processes the center cut first.

                If CBool(True) = bln Then
                    'Rough cutting diameter > path width
                    'if true then rougher is plenty big enough to not hit the center.  Do not cut it (a rough cut on the center.
                    stmWriter.WriteLine(.strNCCommentStart & "Rougher Is large enough In diameter, no center cut needed." & .strNCCommentEnd & .strNCEOB)
                Else
                    ' This runs when the roughing tool is not wider than half the rough width. It
                    ' writes a center rough subroutine between the subroutine head and tail text,
                    ' and strRoughCutCenter is given an empty suffix.
                    stmWriter.WriteLine(.strNCSubHead & .strRoughCutCenter("") & .strNCSubTail & .strNCEOB)
                    ' This center pass uses Process_G_Code_Barrel with a zero sideways offset,
                    ' whereas every other subroutine below uses the swinging-arm writer.
                    Process_G_Code_Barrel(stmWriter, myFab, myPath, .d_Mill_Direction, 0, CutSurface.Center, intSubLoopCount, db, .dblFeedRateRoughing)
                    ' With inverse-time feed (G93) turned on, the normal roughing feed word is
                    ' written again before the return.
                    If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateRoughingNC)
                    ' Every subroutine ends with the return text, so each head has exactly one
                    ' matching return.
                    stmWriter.WriteLine(.strNCRET & .strNCEOB)
                End If

                ' The sideways offset of the rough side passes from the path center: half of z
                ' minus the cutter radius. With z at 0.96 and a 0.375 cutter, it is 0.2925, the
                ' same value given to the rough barrel cuts.
                sngX4 = z / 2 - .dblToolDiameterRoughing / 2

                'The cut direction does NOT change for the sides of the cam.  Only for where the path is CLOSEST to the machine zero.
                If .a_Surfaces_to_Cut = enmCutSurface.Center_only And bln Then    'DO CENTER
                    ' This center rough subroutine is written only for the center-only setting
                    ' with a wide rougher. The narrow-rougher center cut above is written
                    ' regardless of the surface setting.
                    stmWriter.WriteLine(.strNCSubHead & .strRoughCutCenter("") & .strNCSubTail & .strNCEOB)
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, 0, CutSurface.Center, intSubLoopCount, db, .dblFeedRateRoughing)
                    If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateRoughingNC)
                    stmWriter.WriteLine(.strNCRET & .strNCEOB)
                End If

                'UPPER PATH
                If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                    ' Upper rough subroutine at +sngX4 from the center, for the upper-only and
                    ' combined surface settings.
                    stmWriter.WriteLine(.strNCSubHead & .strRoughCutUpperSurface("") & .strNCSubTail & .strNCEOB)

                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, sngX4, CutSurface.Upper, Surface.Upper, db, .dblFeedRateRoughing)
                    If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateRoughingNC)
                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                End If

                'LOWER PATH
                If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                    ' Lower rough subroutine, for the lower-only and combined surface settings,
                    ' using the same offset magnitude as the upper one.
                    stmWriter.WriteLine(.strNCSubHead & .strRoughCutLowerSurface("") & .strNCSubTail & .strNCEOB)

                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, sngX4, CutSurface.Lower, Surface.Lower, db, .dblFeedRateRoughing)
                    If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateRoughingNC)
                    stmWriter.WriteLine(.strNCRET & .strNCEOB)

                End If

            End If


            ' FINISH CUTS
            If CBool(.b_Cuts <> enmCuts.Rough_Cut_Only) Then
                sngPasses = 1.0!              'Start with 1 pass for finishing surfaces

                'UPPER CUTS
                If .a_Surfaces_to_Cut = enmCutSurface.Center_only Then    'DO CENTER
                    ' Finish center subroutine, written only for center-only jobs, with zero
                    ' sideways offset and the finishing feed.
                    stmWriter.WriteLine(.strNCSubHead & .strFinishCutCenter("") & .strNCSubTail & .strNCEOB)
                    Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, 0, CutSurface.Center, intSubLoopCount, db, .dblFeedRateFinishing)
                    If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateFinishingNC)
                    stmWriter.WriteLine(.strNCRET & .strNCEOB)
                End If

                ' One upper finishing subroutine is written for each finishing pass. A pass count
                ' of zero writes none, so the divisions below are never reached.
                If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                    For sngPass = 1 To .intNumberofPassesFinishing
                        ' The stock left shrinks evenly until it reaches zero on the last pass.
                        ' With stock of 0.02 and two passes, pass 1 leaves 0.01 and pass 2 leaves
                        ' 0.
                        sngOSFToolTipStart = .dblStockforFinishing - (.dblStockforFinishing * (sngPass / .intNumberofPassesFinishing))
                        ' The sideways offset grows as the stock is removed. With a width of 1.0
                        ' and a 0.5 cutter, the offsets are 0.24 and then 0.25. The pass number,
                        ' converted to text, is added to each subroutine name.
                        sngX4 = myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngOSFToolTipStart
                        stmWriter.WriteLine(.strNCSubHead & .strFinishCutUpperSurface(sngPass.ToString) & .strNCSubTail & .strNCEOB)
                        Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, sngX4, CutSurface.Upper, Surface.Upper, db, .dblFeedRateFinishing)
                        If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateFinishingNC)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    Next
                End If

                ' The lower finishing passes use the same stock schedule and offsets as the upper
                ' passes, in their own numbered subroutines.
                If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
                    For sngPass = 1 To .intNumberofPassesFinishing
                        sngOSFToolTipStart = .dblStockforFinishing - (.dblStockforFinishing * (sngPass / .intNumberofPassesFinishing))
                        sngX4 = myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngOSFToolTipStart
                        stmWriter.WriteLine(.strNCSubHead & .strFinishCutLowerSurface(sngPass.ToString) & .strNCSubTail & .strNCEOB)
                        Process_G_Code_XYA_Barrel_SwingingArm(stmWriter, myFab, myPath, .d_Mill_Direction, sngX4, CutSurface.Lower, Surface.Lower, db, .dblFeedRateFinishing)
                        If .h_Use_G93 = True Then stmWriter.WriteLine(.strNCFeedRate & .FeedRateFinishingNC)
                        stmWriter.WriteLine(.strNCRET & .strNCEOB)
                    Next
                End If

            End If

            ' For HAAS, the percent line written in the preamble is matched by a closing percent
            ' after the last subroutine.
            If .a_Machine_Controller = enmMachineController.HAAS Then
                stmWriter.WriteLine("%" & .strNCEOB)
            End If

        End With
    End Sub
#End Region

End Module
