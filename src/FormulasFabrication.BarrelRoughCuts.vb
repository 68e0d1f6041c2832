' Writes the rough-milling NC program for a barrel cam track on a cylindrical blank, one group of
' motion lines per depth pass, streamed to the caller's writer. BarrelCutsRough first asks
' CamFormulas for offset cutter-centre points at the start of the first path segment and at the
' end of the last one. It then takes the X value of every entry, crossover and exit arc from those
' two buffers. Each pass jumps to separately named rough-cut blocks for the centre, upper or lower
' surface, and arcs between them; the arc direction comes from climb or conventional milling, the
' path surface and the blank's rotation. Dual-follower paths cut each side shifted by half the
' follower separation and retract at the end of every pass, while other paths feed straight down
' from one pass to the next.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Math
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeAssembly
Imports SolidEdgePart
Imports SolidEdgeGeometry


Partial Module FormulasFabrication
#Region "Macro NC Code Subroutines - Milling"
#Region "Rough Cut Geometry"
    ''' <summary>
    ''' Emits the whole roughing sequence for one barrel-cam path in a single call and writes no
    ''' header or program end of its own. sngRoughCutWidth and dblCutterDiameter only feed the
    ''' cutter-centre offset. myClimb picks both the arc G word and which end of the path each arc
    ''' reads. blnTwoPass only matters in the normal branch's centre-upper-lower case, where True
    ''' drops the centre jump. The method neither flushes nor closes stmWriter.
    ''' </summary>
    Public Sub BarrelCutsRough(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal sngRoughCutWidth As Single, _
                                  ByVal dblCutterDiameter As Single, ByVal myClimb As enmMillDirection, ByVal blnTwoPass As Boolean)
        ' Pass counter running from 1 to intDepthCutsRoughing. It scales the path depth, so the
        ' last pass reaches the full depth.
        Dim lngCount1 As Long
        ' Holds the Z value of the current pass. It is recomputed at the top of every pass and
        ' reused by each depth move written in that pass.
        Dim sngY As Single
        ' Offset points of the entry segment, filled by CalcOffsets. Only row 0, the start of the
        ' path, is read, at columns 1, 4 and 7.
        Dim dblBufferArray As Double(,) = Nothing
        ' Offset points of the exit segment. Only its last row, index lngConjunctExit, is read, at
        ' the same three columns as the entry buffer.
        Dim dblBuffer2Array As Double(,) = Nothing
        ' Scratch values for one arc at a time. Most arc blocks set them afresh, but the
        ' dual-follower lower-surface arcs reuse the X pair that was set before their rapid move.
        Dim sngFromX, sngFromY, sngToX, sngToY, sngI, sngJ As Single
        'Offset of the cutter centre from the path centre
        Dim sngOffset As Single = sngRoughCutWidth / 2 - dblCutterDiameter / 2
        ' Raw segment data filled by GetSegmentData and passed on to CalcOffsets. The same
        ' variable serves the entry segment first and the exit segment after it.
        Dim dblDataBuffer As Double(,) = Nothing
        ' First segment, by 1-based Item index. With a one-segment path this is also the exit
        ' segment, so both buffers then describe the same segment, read at its first and last
        ' rows.
        Dim segEnterMaster As CamPathSegment = CType(myPath.colSegments.Item(1), CamPathSegment)
        ' The shared recalculation flag is raised ahead of the CamFormulas calls for the entry
        ' segment, and again below before the exit offsets are calculated.
        Default1.blnRecalculate = True
        ' Fills dblDataBuffer for the entry segment at that segment's own precision. It has to run
        ' before CalcOffsets, which reads that buffer.
        Call CamFormulas.GetSegmentData(myPath, segEnterMaster, dblDataBuffer, segEnterMaster.enmPrecision, 0, True, True)
        ' Turns the entry data into cutter-centre points offset by sngOffset, for example 1.0 / 2
        ' - 0.5 / 2 = 0.25 for a 1.0 cut width and a 0.5 cutter. It runs before the data buffer is
        ' handed to the exit segment's GetSegmentData, so the entry result is built from entry
        ' data.
        Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, segEnterMaster, dblDataBuffer, dblBufferArray, 0, sngOffset, True)
        ' Last segment, found through the collection Count.
        Dim segExitMaster As CamPathSegment = CType(myPath.colSegments.Item(myPath.colSegments.Count), CamPathSegment)
        Call CamFormulas.GetSegmentData(myPath, segExitMaster, dblDataBuffer, segExitMaster.enmPrecision, 0, True, True)
        Default1.blnRecalculate = True
        ' The exit offsets go to a second buffer, so the entry and exit points stay available side
        ' by side for every arc below.
        Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, segExitMaster, dblDataBuffer, dblBuffer2Array, 0, sngOffset, True)
        ' Index of the last row of the exit buffer. Length counts every element of the 2-D array,
        ' and the code treats each row as 16 values: a buffer of 160 elements gives 160 / 16 - 1 =
        ' 9.
        Dim lngConjunctExit As Integer = CInt(dblBuffer2Array.Length / 16 - 1)
        ' The blank is cast to a cylinder so its diameter and rotation direction can be read;
        ' CType throws if the blank is of another type.
        Dim myBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)
        ' The raise between passes goes to the tool zero, or above the blank when Z is measured from
        ' the rotary axis.
        Dim strRaiseZ As String = If(myFab.i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves, Format(myBlank.dblBlankDiameter / 2 + myFab.dblToolZeroAboveStockRoughing, "#0.0000"), "0.0")
        ' Half the distance between the two followers. Dual-follower moves shift the upper side by
        ' minus this value and the lower side by plus it: a separation of 1.2 gives 0.6 either
        ' way.
        Dim sngAxisTranslationOffset As Single = CSng(myPath.dblDualFollowerSeparation / 2)
        ' Every NC word, prefix, comment delimiter, end-of-block string and feed below comes from
        ' myFab, so one body serves controls with different axis letters and syntax. strRaiseZ,
        ' set above, is the retract text: with a 4.0 blank diameter and 0.5 tool zero above stock
        ' it is 2.5000 from the rotary axis, otherwise 0.0.
        With myFab
            'Code to lower CNC to prepare for cut
            '*** RAPID LOWER THE Z AXIS ***
            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
            ' Initial rapid approach, written once before any pass. Measured from the rotary axis,
            ' it is the blank radius plus the rapid clearance: a 4.0 diameter with 0.1 clearance
            ' gives 2.1000.
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
            Else
                ' Measured from tool zero, it is the tool-zero height less the rapid clearance:
                ' 0.5 and 0.1 give 0.4000. MoveInAxis wraps the axis word before it is written.
                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
            End If
            ' The dual-follower branch ends every pass with a rapid to strRaiseZ, and reaches its
            ' lower side through a separate rapid X move and a second plunge. The normal branch
            ' below writes no retract between passes.
            If myPath.isDualFollower = True Then 'Dual Follower Barrel Cam Rough Code
                ' One iteration per depth pass. If intDepthCutsRoughing is zero or less, the body
                ' never runs, so only the approach move is written and the depth formula never
                ' divides by zero.
                For lngCount1 = 1 To .intDepthCutsRoughing
                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                        ' From the rotary axis, Z falls from the blank radius by an equal share of
                        ' the path depth per pass: a 4.0 diameter, 0.3 depth and three passes give
                        ' 1.9, 1.8 and 1.7.
                        sngY = CSng(myBlank.dblBlankDiameter / 2 - myPath.dblPathDepth * lngCount1 / .intDepthCutsRoughing)
                    Else
                        ' From tool zero, Z grows by the same share, added to the tool-zero
                        ' height: a 0.3 depth, three passes and 0.5 above stock give 0.6, 0.7 and
                        ' 0.8.
                        sngY = CSng(myPath.dblPathDepth * lngCount1 / .intDepthCutsRoughing + .dblToolZeroAboveStockRoughing)
                    End If
                    ' The surface choice is stored as a number and cast here. A value that matches
                    ' none of the four cases writes nothing for the pass.
                    Select Case CType(.a_Surfaces_to_Cut, enmCutSurface)
                        ' Only the centre jump and a retract are written in this case; sngY is
                        ' computed, but no depth move is written for it here.
                        Case enmCutSurface.Center_only 'Center Only Contour
                            stmWriter.WriteLine(.strNCCommentStart & " CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                            ' The centre is cut through a jump line built from strNCJump and the
                            ' text that strRoughCutCenter returns; that block's moves are not
                            ' written by this method.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter() & .strNCEOB)
                            ' For centre-only cuts in the dual follower branch, each pass ends
                            ' with a rapid retract to Z0, or above the blank from the rotary axis.
                            stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)
                        ' The upper side is cut first, followed by a retract, a rapid to the lower
                        ' side, a second plunge to the same sngY, and then the lower side.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces 'Center, Upper and Lower Contour
                            'Lower the Z axis to the new depth
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            ' Feeds Z down to this pass's depth at the Z feed rate, and the next
                            ' line switches to the roughing feed for the cut. In this branch the
                            ' roughing feed is written with default number formatting, while the
                            ' normal branch uses "#0.00".
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngY, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing & .strNCEOB)
                            'Arc out to the new Arc Upper Surface
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' Climb milling writes G02 on the Top surface and G03 on any other
                            ' surface, and conventional milling swaps the two. The same rule
                            ' recurs for every arc in this method; Path_Surface is compared as
                            ' text with the enum name.
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' Climb milling on a clockwise blank enters at the path start,
                                    ' row 0 of the entry buffer, and a counter-clockwise blank
                                    ' enters at the exit buffer's last row. Column 1 is the start
                                    ' X and column 4 the upper-surface X.
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                End If
                            Else
                                'Conventional Mill
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                ' Conventional milling swaps the ends: a clockwise blank enters
                                ' from the exit buffer and a counter-clockwise blank from the
                                ' entry buffer.
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                End If
                            End If
                            ' Both Y ends are the translating offset, so J is zero in every arc
                            ' this method writes and each arc spans only X.
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            'Arc the Cutter to the 0 axis Upper Arc
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(CSng(sngToX - sngAxisTranslationOffset), "#0.0000") & " " & myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the upper surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' Climb milling on a clockwise blank leaves from the exit
                                    ' buffer's last row, going from column 4 to column 1; a
                                    ' counter-clockwise blank leaves from row 0 of the entry
                                    ' buffer.
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                End If
                            Else
                                'Conventional Mill
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' Conventional milling again swaps which buffer each rotation
                                    ' direction reads.
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(CSng(sngToX - sngAxisTranslationOffset), "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            '*** BRING MILL CUTTER UP TO PATH POSITION ***
                            stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER TO MOVE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            'Make G00 Code to Raise Mill Cutter up to Z0 - Position, or above the blank from the rotary axis
                            stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)
                            'Rapid the MIll Cutter to the center of the arc on the Backside of track
                            If myClimb = enmMillDirection.Climb_Mill Then
                                ' The lower-side X pair is computed here with plus half the
                                ' separation already added. The arc blocks below use this pair
                                ' unchanged and only choose the G word. Column 7 is the
                                ' lower-surface X.
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 7) + sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7) + sngAxisTranslationOffset)
                                End If
                            Else
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7) + sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 7) + sngAxisTranslationOffset)
                                End If
                            End If
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' Rapid to the lower-side start with Y written as zero; the arcs that
                            ' follow use the translating offset for Y.
                            stmWriter.WriteLine("G00 " & .cncX & Format(sngFromX, "#0.0000") & " " & .cncY & "0.0000" & .strNCEOB)
                            ' Rapid the cutter down to Z0
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            ' Rapid back down to the approach height, by the same rule as the
                            ' first approach, before feeding to depth again.
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            End If
                            'Lower the Z axis to the new depth
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            ' Second plunge, to the same pass depth sngY that the upper side used.
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngY, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing & .strNCEOB)
                            'Arc out to the new Arc Lower Surface
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            'Arc Clockwise / Counterclockwise blend to new arc
                            If myClimb = enmMillDirection.Climb_Mill Then
                                ' Only the G word is chosen here; sngFromX and sngToX still hold
                                ' the shifted lower-side pair set before the rapid move.
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' With a separation of 1.2 and columns 1 and 7 at 1.0 and 1.5, the
                            ' pair is 1.6 and 2.1, so this arc ends at X2.1000 with I0.2500.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(sngToX, "#0.0000") & " " & myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the lower surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)
                            ' The exit arc reuses the same pair in the other direction and ends at
                            ' sngFromX, the lower-side start.
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE LOWER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = -(sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            ' The end X is sngFromX, so the cutter leaves the lower surface at the
                            ' X where the rapid placed it; a retract then closes the pass.
                            stmWriter.WriteLine(myFab.cncX & Format(sngFromX, "#0.0000") & " " & myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            '*** BRING MILL CUTTER UP TO PATH POSITION ***
                            stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER" & .strNCCommentEnd & .strNCEOB)
                            'Make G00 Code to Raise Mill Cutter up to Z0 - Position, or above the blank from the rotary axis
                            stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)
                        ' Lower side only: these are the same steps as the second half of the case
                        ' above, with the rapid to the shifted lower-side start as the first move
                        ' of the pass.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only  'Lower Only Contour
                            'Rapid the MIll Cutter to the center of the arc on the Backside of track
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' The entry end is chosen as for the upper arcs, with half the
                                    ' separation added. For climb milling on a clockwise blank, it
                                    ' is row 0 of the entry buffer.
                                    sngFromX = CSng(dblBufferArray(0, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 7) + sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7) + sngAxisTranslationOffset)
                                End If
                            Else
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7) + sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1) + sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 7) + sngAxisTranslationOffset)
                                End If
                            End If
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' Rapid to the shifted lower-side start with Y written as zero,
                            ' followed by the approach descent and the plunge to sngY.
                            stmWriter.WriteLine("G00 " & .cncX & Format(sngFromX, "#0.0000") & " " & .cncY & "0.0000" & .strNCEOB)
                            ' Rapid the cutter down to Z0
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            End If
                            'Lower the Z axis to the new depth
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngY, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing & .strNCEOB)
                            'Arc out to the new Arc Lower Surface
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            'Arc Clockwise / Counterclockwise blend to new arc
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            ' Arc into the lower side from sngFromX to sngToX, using the pair set
                            ' before the rapid; the G word above is the only thing this block
                            ' chooses.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(sngToX, "#0.0000") & " " & myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the lower surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE LOWER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = -(sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            ' The pass ends at the lower-side start X, and the retract that
                            ' follows is written as in every other dual-follower case.
                            stmWriter.WriteLine(myFab.cncX & Format(sngFromX, "#0.0000") & " " & myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            '*** BRING MILL CUTTER UP TO PATH POSITION ***
                            stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER" & .strNCCommentEnd & .strNCEOB)
                            'Make G00 Code to Raise Mill Cutter up to Z0 - Position, or above the blank from the rotary axis
                            stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)
                        ' Upper side only: the X pair is shifted by minus half the separation for
                        ' the rapid, then recomputed unshifted for the arcs and shifted again when
                        ' the end point is written.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            'Rapid the MIll Cutter to the center of the arc on the upper side of track
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' With a separation of 1.2 and column 1 at 2.0, the rapid goes
                                    ' to X1.4000.
                                    sngFromX = CSng(dblBufferArray(0, 1) - sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 4) - sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) - sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4) - sngAxisTranslationOffset)
                                End If
                            Else
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1) - sngAxisTranslationOffset)
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4) - sngAxisTranslationOffset)
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1) - sngAxisTranslationOffset)
                                    sngToX = CSng(dblBufferArray(0, 4) - sngAxisTranslationOffset)
                                End If
                            End If
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE UPPER PATH" & .strNCCommentEnd & .strNCEOB)
                            ' Rapid to the shifted upper-side start with Y written as zero, then
                            ' the approach descent and the plunge to this pass's depth.
                            stmWriter.WriteLine("G00 " & .cncX & Format(sngFromX, "#0.0000") & " " & .cncY & "0.0000" & .strNCEOB)
                            ' Rapid the cutter down to Z0
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strLinePreString & .MoveInAxis(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockRoughing - .dblRapidToAboveStockRoughing, "#0.0000")) & .strNCEOB)
                            End If
                            'Lower the Z axis to the new depth
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngY, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing & .strNCEOB)
                            'Arc out to the new Arc Upper Surface
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' Recomputed without the shift; the written end point
                                    ' subtracts it again, so the rapid start and the arc share the
                                    ' same shifted frame.
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                End If
                            Else
                                'Conventional Mill
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            'Arc the Cutter to the 0 axis Upper Arc
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(CSng(sngToX - sngAxisTranslationOffset), "#0.0000") & " " & _
                                myFab.cncY & Format(sngToY, "#0.0000") & " " & myFab.cncI & Format(sngI, "#0.0000") & " " & myFab.cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the upper surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)
                            ' Exit arc from column 4 back to column 1, read from the other buffer
                            ' than the entry, followed by a retract that closes the pass.
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    ' For climb milling on a clockwise blank, the exit reads the
                                    ' exit buffer's last row, while the entry read row 0 of the
                                    ' entry buffer.
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                End If
                            Else
                                'Conventional Mill
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(CSng(sngToX - sngAxisTranslationOffset), "#0.0000") & " " & .cncY & _
                                Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            '*** BRING MILL CUTTER UP TO PATH POSITION ***
                            stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER" & .strNCCommentEnd & .strNCEOB)
                            'Make G00 Code to Raise Mill Cutter up to Z0 - Position, or above the blank from the rotary axis
                            stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)
                    End Select
                Next lngCount1
            Else 'Normal Barrel Cam code is here

                ' Normal barrel path: each pass starts with a feed down from the current Z, with
                ' no rapid retract written between passes, and every surface is cut at the
                ' unshifted X values of the two buffers.
                For lngCount1 = 1 To .intDepthCutsRoughing
                    If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True Then
                        ' Same depth formula as the dual-follower branch, so the final pass again
                        ' reaches the full path depth.
                        sngY = CSng(myBlank.dblBlankDiameter / 2 - myPath.dblPathDepth * lngCount1 / .intDepthCutsRoughing)
                    Else
                        sngY = CSng(myPath.dblPathDepth * lngCount1 / .intDepthCutsRoughing + .dblToolZeroAboveStockRoughing)
                    End If
                    'Lower the Z axis to the new depth
                    stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis into material" & .strNCCommentEnd & .strNCEOB)
                    ' Plunge at the Z feed, then set the roughing feed, both formatted to two
                    ' decimals; every case below runs at this depth.
                    stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngY, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00").ToString & .strNCEOB)
                    stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateRoughing, "#0.00").ToString & .strNCEOB)
                    ' As in the dual-follower branch, a surface value that matches no case leaves
                    ' the pass as just the plunge and feed lines.
                    Select Case CType(.a_Surfaces_to_Cut, enmCutSurface)
                        ' Centre only: apart from the plunge, the whole pass is a single jump to
                        ' the centre rough-cut block.
                        Case enmCutSurface.Center_only 'Center Only Contour
                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter() & .strNCEOB)
                        ' Upper only: arc from the start X in column 1 to the upper-surface X in
                        ' column 4, jump to the upper block, then arc back to column 1 using the
                        ' other buffer.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only 'Upper or Outer Surface Only Contour
                            'Code to make cut at this depth - 7/19/99 changes the way the direction of mill is determined
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                ' For climb milling on a clockwise blank, the entry arc starts
                                ' from row 0 of the entry buffer; on a counter-clockwise blank it
                                ' starts from the exit buffer's last row.
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' Worked case: column 1 at 2.0 and column 4 at 2.25 give I 0.125 and J
                            ' 0.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            'Arc the Cutter to the 0 axis Upper Arc
                            stmWriter.WriteLine(.strLinePreString & .cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the upper surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)
                            ' The exit arc uses the buffer opposite to the entry arc's and swaps
                            ' the columns, so it ends back on a column 1 value.
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE OUTER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' An exit from 2.25 to 2.0 gives I -0.125.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)

                        ' Lower only: the buffer choice is the reverse of the upper-only case.
                        ' Climb milling on a clockwise blank enters from the exit buffer's last
                        ' row, going from column 1 to column 7.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only 'Lower only contour
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM 0,0 TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 7))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 7))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' Column 1 at 2.0 and column 7 at 1.75 give I -0.125.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the lower surface
                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' Jump to the lower-surface rough-cut block once the cutter sits on
                            ' the column 7 X.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)
                            ' Exit arc from column 7 back to column 1; for climb milling on a
                            ' clockwise blank it reads the entry buffer.
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 7))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 7))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' Going from 1.75 back to 2.0 gives I 0.125.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)

                        ' Centre, upper and lower in one pass: an optional centre jump, an entry
                        ' arc to the upper surface, the upper jump, a crossover arc to the lower
                        ' surface, the lower jump, and an exit arc back to column 1.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces 'Center, Upper and Lower Contour
                            If blnTwoPass = False Then
                                'For Two Pass the center cut is already made on the first pass
                                stmWriter.WriteLine(.strNCJump & .strRoughCutCenter() & .strNCEOB)
                            End If
                            'Code to make cut at this depth - 7/19/99 changes the way the direction of mill is determined
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' The entry arc uses the same end choice as the upper-only case: row 0
                            ' of the entry buffer for climb milling on a clockwise blank.
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 1))
                                    sngToX = CSng(dblBufferArray(0, 4))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            'Cut the upper surface
                            stmWriter.WriteLine(.strNCJump & .strRoughCutUpperSurface & .strNCEOB)
                            'Move the Mill cutter across to the lower surface
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                ' The crossover arc runs from column 4 to column 7 at the end
                                ' opposite the entry. For climb milling on a clockwise blank that
                                ' is the exit buffer's last row.
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 7))
                                End If
                            Else
                                'Conventional Mill
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 4))
                                    sngToX = CSng(dblBufferArray(0, 7))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 4))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' Worked case: column 4 at 2.25 and column 7 at 1.75 give I -0.25, a
                            ' half circle from the upper X to the lower X.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                            ' Jump to the lower-surface block straight after the crossover, with
                            ' no retract in between.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutLowerSurface & .strNCEOB)
                            ' Final arc from column 7 back to column 1. For climb milling on a
                            ' clockwise blank it reads the entry buffer again, so the pass ends at
                            ' the start X of the end where it began.
                            stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            'Move thru cut to final position
                            If myClimb = enmMillDirection.Climb_Mill Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                End If
                                'Climb Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBufferArray(0, 7))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                Else
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")     'Arc Counter clockwise
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")     'Arc Clockwise
                                End If
                                'Conventional Mill
                                If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngFromX = CSng(dblBuffer2Array(lngConjunctExit, 7))
                                    sngToX = CSng(dblBuffer2Array(lngConjunctExit, 1))
                                Else
                                    sngFromX = CSng(dblBufferArray(0, 7))
                                    sngToX = CSng(dblBufferArray(0, 1))
                                End If
                            End If
                            sngFromY = CSng(myPath.dblTranslatingOffset)
                            sngToY = CSng(myPath.dblTranslatingOffset)
                            ' Going from 1.75 to 2.0 gives I 0.125, and the next pass plunges from
                            ' this end point.
                            sngI = (sngToX - sngFromX) / 2
                            sngJ = (sngToY - sngFromY) / 2
                            stmWriter.WriteLine(.cncX & Format(sngToX, "#0.0000") & " " & .cncY & Format(sngToY, "#0.0000") & " " & .cncI & Format(sngI, "#0.0000") & " " & .cncJ & Format(sngJ, "#0.0000") & .strNCEOB)
                    End Select
                Next lngCount1
            End If
        End With
    End Sub

#End Region
#End Region


End Module
