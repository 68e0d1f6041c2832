' Writes the finishing-pass NC program for one path to a text stream, by looping over depth cuts
' and, inside each depth, over finishing passes. For every pass it recomputes offset geometry for
' the path's first and last segments with GetSegmentData and CalcOffsets, because the offset
' shrinks the stock left from pass to pass. The surface option in myFab then selects the block
' sequence: position at the path centre, plunge, an arc or straight lead-in, a jump to a finishing
' routine, a lead-out and a Z retract. The sign of intClimb decides which path end each cut starts
' from and whether arcs are G02 or G03.
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports SolidEdgePart

Partial Module FormulasFabrication
#Region "    Variables"

#End Region

#Region "    Code"


    ''' <summary>
    ''' The NC text goes to stmWriter. myFab supplies the NC syntax pieces, feeds and pass counts.
    ''' mypath supplies the segments, depth, width and surface. A positive intClimb selects climb
    ''' direction, and any other value selects the reverse. db receives the first segment's offset
    ''' rows from CalcOffsets and is read by every case below. The caller must pass a path with at
    ''' least one segment. Its first and last segments are read even when they are the same segment.
    ''' </summary>
    Public Sub DiskCutsFinish(stmWriter As IO.StreamWriter, myFab As Fabrication, mypath As CamPath, ByVal iBarrelDirection As Short,
                              ByVal myBlankWidth As Double, ByVal myBlankThickness As Double, ByVal sngCutterDiameter As Single,
                              ByVal intClimb As Integer, db(,) As Double)
#Region "Current Variables:No Hungarian"
        ' Depth-cut counter, running from 1 to intDepthCutsFinishing. A value of 1 marks the first
        ' depth, where the rapid lower to clearance is written.
        Dim myDepthCut As Long
        ' Z depth of the current depth cut. It is written after signZ, so it is kept as a positive
        ' amount.
        Dim dblCurrentDepth As Single
        ' Height for the one-time rapid lower: tool zero height above stock minus rapid height
        ' above stock.
        Dim dblZClearance As Single
        ' Pass counter held as a Single. It only takes whole values, so its ToString gives text
        ' such as "1" or "2" for the finishing-routine calls.
        Dim IntNumberPasses As Single
        ' Start point of the move or arc being written. It is reused for each lead-in, lead-out
        ' and crossing arc.
        Dim secondToolXPosition As Single
        Dim secondToolYPosition As Single
#End Region

#Region "Arrays"
        ' Scratch data filled by GetSegmentData and consumed by CalcOffsets. Each GetSegmentData
        ' call overwrites it, so each CalcOffsets call must follow its own GetSegmentData call
        ' directly.
        Dim arcdbl(,) As Double
        ' Offset rows for the last segment. Its last row, at intLoopLength, gives the points at
        ' the far end of the path.
        Dim tempdb(,) As Double = Nothing
        Dim myArcSegment As CamPathSegment
        Dim LastArcSegment As CamPathSegment
        ' Index of the last row of tempdb. It is set once before the loops and reused for every
        ' pass.
        Dim intLoopLength As Integer
        ' End point of the current move or arc.
        Dim dblEndX As Single
        Dim dblEndY As Single
        Dim dblCenterX As Single
        Dim dblCenterY As Single
#End Region

        ' The segment collection is indexed from 1, so this is the first segment.
        myArcSegment = mypath.colSegments.Item(1)

        ' The shared recalculation flag is set to True before every GetSegmentData call in this
        ' method.
        blnRecalculate = True
        GetSegmentData(mypath, myArcSegment, arcdbl, myArcSegment.enmPrecision, 0, True, True)
        Dim sngOffsetDia As Single
        ' sngOffsetDia has not been assigned yet, so it holds its default 0. These first calls
        ' shape db and tempdb so that intLoopLength can be taken. The loops redo them with the
        ' real offset.
        CalcOffsets(mypath.objBlank, mypath, myArcSegment, arcdbl, db, 0, sngOffsetDia, True)
        'Now get data for last arc segment
        LastArcSegment = mypath.colSegments.Item(mypath.colSegments.Count)
        blnRecalculate = True
        ' Calling this overwrites arcdbl, which is why db had to be computed from the first
        ' segment before this call.
        GetSegmentData(mypath, LastArcSegment, arcdbl, LastArcSegment.enmPrecision, 0, True, True)
        CalcOffsets(mypath.objBlank, mypath, LastArcSegment, arcdbl, tempdb, 0, sngOffsetDia, True)
        ' Dividing the total element count by 16 gives the row count when each row holds 16
        ' values, and subtracting 1 gives the last row's index. For example, 10 rows of 16 values
        ' is 160 elements, which gives index 9. The rows use columns 0 and 2 as X and Y at the
        ' path centre, columns 3 and 5 at the outer surface, and columns 6 and 8 at the inner
        ' surface.
        intLoopLength = (tempdb.Length / 16) - 1

        With myFab
            ' For example, a tool zero of 0.5 above stock and a rapid height of 0.1 above stock
            ' give a clearance Z of 0.4.
            dblZClearance = mypath.objFabrication.dblToolZeroAboveStockFinishing - mypath.objFabrication.dblRapidToAboveStockFinishing

            ' Depth cuts are the outer loop, so every finishing pass is completed at one depth
            ' before the next depth starts.
            For myDepthCut = 1 To .intDepthCutsFinishing
                ' The depth grows linearly and reaches tool zero plus the full path depth on the
                ' last cut. For example, a tool zero of 0.1, a path depth of 0.3 and 3 cuts give
                ' 0.2, 0.3 and 0.4. The division is done in floating point, so 1/3 does not
                ' truncate to 0.
                dblCurrentDepth = mypath.objFabrication.dblToolZeroAboveStockFinishing + (mypath.dblPathDepth * (myDepthCut / .intDepthCutsFinishing))
                ' Passes step the cutter outward within one depth.
                For IntNumberPasses = 1 To .intNumberofPassesFinishing
                    ' The stock left shrinks to zero on the last pass. For example, 0.02 of
                    ' finishing stock over 2 passes leaves 0.01, then 0. Despite its name, the
                    ' variable is a Single.
                    Dim intStockleave As Single = .dblStockforFinishing - .dblStockforFinishing * (IntNumberPasses / .intNumberofPassesFinishing)
                    ' The offset is half the path width, less half the tool diameter, less the
                    ' stock still left. For example, width 0.5, tool 0.25 and stock left 0.01 give
                    ' 0.25 - 0.125 - 0.01 = 0.115, and the last pass gives 0.125.
                    sngOffsetDia = (mypath.dblPathWidth / 2) - (.dblToolDiameterFinishing / 2) - intStockleave

                    ' The offset changes each pass, so both segments are recomputed here. The
                    ' first segment must again be finished into db before arcdbl is reused for the
                    ' last segment.
                    blnRecalculate = True
                    GetSegmentData(mypath, myArcSegment, arcdbl, myArcSegment.enmPrecision, 0, True, True)
                    CalcOffsets(mypath.objBlank, mypath, myArcSegment, arcdbl, db, 0, sngOffsetDia, True)
                    blnRecalculate = True
                    GetSegmentData(mypath, LastArcSegment, arcdbl, LastArcSegment.enmPrecision, 0, True, True)
                    CalcOffsets(mypath.objBlank, mypath, LastArcSegment, arcdbl, tempdb, 0, sngOffsetDia, True)

                    ' Only the four listed surface options write anything. Any other value writes
                    ' nothing for the pass.
                    Select Case .a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            With myFab
                                ' A positive intClimb starts at the first row of the first
                                ' segment. Otherwise the cut starts at the last row of the last
                                ' segment.
                                If intClimb > 0 Then
                                    secondToolXPosition = db(0, 0)
                                    secondToolYPosition = db(0, 2)
                                    ' X and Y are written on separate lines. Each axis letter goes
                                    ' through .Item, and the formatted coordinate is appended.
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(secondToolXPosition, "#0.0000") & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(secondToolYPosition, "#0.0000") & .strNCEOB)
                                    ' In this case the rapid lower happens only once for the whole
                                    ' operation. Later plunges feed down from the Z0.0 written at
                                    ' the end of each pass.
                                    If myDepthCut = 1 And IntNumberPasses = 1 Then
                                        stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                        stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(dblZClearance, "#0.0000")) & .strNCEOB)
                                    End If
                                    ' The plunge to depth runs at the Z feed rate. The next line
                                    ' then switches to the finishing feed for the cut itself.
                                    stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(dblCurrentDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                                    stmWriter.WriteLine(.strNCCommentStart & " CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                    ' The centre cut is done by jumping to the finishing routine
                                    ' for the centre. It gets an empty argument, so it does not
                                    ' depend on the pass.
                                    stmWriter.WriteLine(.strNCJump & .strFinishCutCenter("") & .strNCEOB)
                                    ' Z goes back to 0.0 after the cut, as in the surface cases
                                    ' below, before the cutter moves to the next start.
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)
                                Else
                                    ' Conventional direction starts from the centre point of the
                                    ' last row of the last segment, at the far end of the path.
                                    secondToolXPosition = tempdb(intLoopLength, 0)
                                    secondToolYPosition = tempdb(intLoopLength, 2)
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(secondToolXPosition, "#0.0000") & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(secondToolYPosition, "#0.0000") & .strNCEOB)
                                    If myDepthCut = 1 And IntNumberPasses = 1 Then
                                        stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                        stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(dblZClearance, "#0.0000")) & .strNCEOB)
                                    End If
                                    stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(dblCurrentDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                                    stmWriter.WriteLine(.strNCCommentStart & " CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strNCJump & .strFinishCutCenter("") & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)
                                End If
                            End With
                        ' The outer surface only. The cutter is brought from the centre point to
                        ' the outer-surface point at one end, the outer finishing routine runs,
                        ' and the cutter returns to the centre point at the other end.
                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            With myFab
                                ' Climb enters at the first row of db and conventional enters at
                                ' the last row of tempdb. The lead-out below uses the opposite
                                ' end.
                                If intClimb > 0 Then
                                    secondToolXPosition = db(0, 0)
                                    secondToolYPosition = db(0, 2)
                                    dblEndX = db(0, 3)
                                    dblEndY = db(0, 5)
                                Else
                                    secondToolXPosition = tempdb(intLoopLength, 0)
                                    secondToolYPosition = tempdb(intLoopLength, 2)
                                    dblEndX = tempdb(intLoopLength, 3)
                                    dblEndY = tempdb(intLoopLength, 5)
                                End If
                                dblCenterX = (dblEndX - secondToolXPosition) / 2
                                dblCenterY = (dblEndY - secondToolYPosition) / 2

                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(secondToolXPosition, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(secondToolYPosition, "#0.0000") & .strNCEOB)
                                ' Unlike the centre-only case, the rapid lower is repeated on
                                ' every pass of the first depth cut.
                                If myDepthCut = 1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(dblZClearance, "#0.0000")) & .strNCEOB)
                                End If
                                stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(dblCurrentDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                                ' A translating offset within 0.0001 of zero counts as none and
                                ' gets arc lead-ins. Any larger offset gets straight moves
                                ' instead.
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' Arc direction comes from two tests. Climb on a Top surface
                                    ' gives G03, and climb on any other surface gives G02.
                                    ' Conventional gives the reverse of each.
                                    If intClimb > 0 Then
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                          .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    ' No G word is written here, so this straight move relies on
                                    ' the G01 from the plunge staying modal.
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If


                                stmWriter.WriteLine(.strNCCommentStart & " FINISH CUT THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' The pass number is passed as text to the outer-surface finishing
                                ' routine.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(IntNumberPasses.ToString) & .strNCEOB)
                                ' The lead-out uses the same translating-offset test and the same
                                ' direction table as the lead-in.
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE OUTER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' After a climb cut the cutter leaves from the outer point of
                                    ' the last row of tempdb, at the far end, back to that row's
                                    ' centre point.
                                    If intClimb > 0 Then
                                        secondToolXPosition = tempdb(intLoopLength, 3)
                                        secondToolYPosition = tempdb(intLoopLength, 5)
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                        dblCenterX = (dblEndX - secondToolXPosition) / 2
                                        dblCenterY = (dblEndY - secondToolYPosition) / 2
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        ' After a conventional cut the cutter leaves at the first
                                        ' row of db. The centre here is again the midpoint between
                                        ' the outer point and the centre point.
                                        secondToolXPosition = db(0, 0)
                                        secondToolYPosition = db(0, 2)
                                        dblEndX = db(0, 3)
                                        dblEndY = db(0, 5)
                                        dblCenterX = (dblEndX - secondToolXPosition) / 2
                                        dblCenterY = (dblEndY - secondToolYPosition) / 2
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                        .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER OUT OF THE OUTER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' The straight lead-out ends at the same centre point the arc
                                    ' would reach.
                                    If intClimb > 0 Then
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                    Else
                                        dblEndX = db(0, 0)
                                        dblEndY = db(0, 2)
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If
                                ' Z returns to 0.0 at the end of every pass, before the next pass
                                ' positions X and Y.
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)
                            End With
                        ' The inner surface only. The ends are swapped compared with the outer
                        ' case: climb enters at the last row of tempdb and conventional at the
                        ' first row of db. Columns 6 and 8 give the inner-surface point.
                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            With myFab
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                                If intClimb > 0 Then
                                    secondToolXPosition = tempdb(intLoopLength, 0)
                                    secondToolYPosition = tempdb(intLoopLength, 2)
                                    dblEndX = tempdb(intLoopLength, 6)
                                    dblEndY = tempdb(intLoopLength, 8)
                                Else
                                    secondToolXPosition = db(0, 0)
                                    secondToolYPosition = db(0, 2)
                                    dblEndX = db(0, 6)
                                    dblEndY = db(0, 8)
                                End If

                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(secondToolXPosition, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(secondToolYPosition, "#0.0000") & .strNCEOB)
                                ' As in the outer case, the rapid lower is repeated for each pass
                                ' of the first depth.
                                If myDepthCut = 1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(dblZClearance, "#0.0000")) & .strNCEOB)
                                End If
                                stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(dblCurrentDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    dblCenterX = (dblEndX - secondToolXPosition) / 2
                                    dblCenterY = (dblEndY - secondToolYPosition) / 2
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE FINISH CUTTER FROM 0,0 TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    If intClimb > 0 Then
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                      .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE FINISH CUTTER FROM 0,0 TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If

                                stmWriter.WriteLine(.strNCCommentStart & " FINISH CUT THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' The pass number is passed as text to the inner-surface finishing
                                ' routine.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(IntNumberPasses.ToString) & .strNCEOB)
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE OUTER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' A climb cut ends at the first-segment end, so the lead-out
                                    ' arcs from db's inner point back to its centre point.
                                    If intClimb > 0 Then
                                        secondToolXPosition = db(0, 6)
                                        secondToolYPosition = db(0, 8)
                                        dblEndX = db(0, 0)
                                        dblEndY = db(0, 2)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        ' A conventional cut ends at the far end, so the lead-out
                                        ' uses the last row of tempdb.
                                        secondToolXPosition = tempdb(intLoopLength, 6)
                                        secondToolYPosition = tempdb(intLoopLength, 8)
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If
                                    End If
                                    ' The centre is computed after both branches have set the
                                    ' start and end points.
                                    dblCenterX = (dblEndX - secondToolXPosition) / 2
                                    dblCenterY = (dblEndY - secondToolYPosition) / 2
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                      .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE OUTER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' The straight lead-out ends at the same centre point as the
                                    ' arc branch.
                                    If intClimb > 0 Then
                                        dblEndX = db(0, 0)
                                        dblEndY = db(0, 2)
                                    Else
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If
                                ' Retract to Z0.0 before the next pass.
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)
                            End With
                        ' The outer surface and then the inner surface in one pass. The cutter
                        ' enters at one end, finishes the outer surface to the other end, crosses
                        ' to the inner surface there, finishes the inner surface back, and leaves
                        ' at the starting end. No centre routine is called in this case.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            With myFab
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                                'zero tool path
                                If intClimb > 0 Then
                                    ' The entry points match the outer-only case: climb uses the
                                    ' first row of db, and conventional uses the last row of
                                    ' tempdb.
                                    secondToolXPosition = db(0, 0)
                                    secondToolYPosition = db(0, 2)
                                    dblEndX = db(0, 3)
                                    dblEndY = db(0, 5)
                                Else
                                    secondToolXPosition = tempdb(intLoopLength, 0)
                                    secondToolYPosition = tempdb(intLoopLength, 2)
                                    dblEndX = tempdb(intLoopLength, 3)
                                    dblEndY = tempdb(intLoopLength, 5)
                                End If
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(secondToolXPosition, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(secondToolYPosition, "#0.0000") & .strNCEOB)
                                ' The rapid lower is repeated on every pass of the first depth
                                ' cut.
                                If myDepthCut = 1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(dblZClearance, "#0.0000")) & .strNCEOB)
                                End If
                                stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(dblCurrentDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    If intClimb > 0 Then

                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")

                                        End If
                                    End If
                                    ' Midpoint offset from the centre point to the outer point,
                                    ' giving a half-circle lead-in.
                                    dblCenterX = (dblEndX - secondToolXPosition) / 2
                                    dblCenterY = (dblEndY - secondToolYPosition) / 2
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                      .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If


                                ' The outer-surface finishing routine for this pass.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(IntNumberPasses.ToString) & .strNCEOB)
                                ' The crossing arc goes from the outer point to the inner point at
                                ' the end where the outer cut stopped. Its centre lies midway
                                ' between the two points.
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' A climb outer cut ended at the far end, so the crossing uses
                                    ' the last row of tempdb.
                                    If intClimb > 0 Then
                                        secondToolXPosition = tempdb(intLoopLength, 3)
                                        secondToolYPosition = tempdb(intLoopLength, 5)
                                        dblEndX = tempdb(intLoopLength, 6)
                                        dblEndY = tempdb(intLoopLength, 8)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        ' A conventional outer cut ended at the first-segment end,
                                        ' so the crossing uses the first row of db.
                                        secondToolXPosition = db(0, 3)
                                        secondToolYPosition = db(0, 5)
                                        dblEndX = db(0, 6)
                                        dblEndY = db(0, 8)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If

                                    End If
                                    ' For example, an outer point of (2.0, 0.0) and an inner point
                                    ' of (1.6, 0.0) give I -0.2 and J 0.0.
                                    dblCenterX = (dblEndX - secondToolXPosition) / 2
                                    dblCenterY = (dblEndY - secondToolYPosition) / 2
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                     .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)
                                Else
                                    ' The straight crossing ends at the same inner point as the
                                    ' arc branch.
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    If intClimb > 0 Then
                                        dblEndX = tempdb(intLoopLength, 6)
                                        dblEndY = tempdb(intLoopLength, 8)
                                    Else
                                        dblEndX = db(0, 6)
                                        dblEndY = db(0, 8)
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)
                                End If

                                ' The inner-surface finishing routine runs back toward the entry
                                ' end.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(IntNumberPasses.ToString) & .strNCEOB)

                                ' The lead-out arcs from the inner point to the centre point at
                                ' the end where the cutter first entered.
                                If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                    stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' A climb cut entered at db's first row, so the lead-out is
                                    ' there.
                                    If intClimb > 0 Then
                                        secondToolXPosition = db(0, 6)
                                        secondToolYPosition = db(0, 8)
                                        dblEndX = db(0, 0)
                                        dblEndY = db(0, 2)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        End If
                                    Else
                                        ' A conventional cut entered at the last row of tempdb, so
                                        ' the lead-out is there.
                                        secondToolXPosition = tempdb(intLoopLength, 6)
                                        secondToolYPosition = tempdb(intLoopLength, 8)
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                        If mypath.Path_Surface = PathSurface.Top.ToString Then
                                            stmWriter.Write(.strLinePreString & "G02 ")
                                        Else
                                            stmWriter.Write(.strLinePreString & "G03 ")
                                        End If
                                    End If
                                    ' Midpoint offset from the inner point to the centre point.
                                    dblCenterX = (dblEndX - secondToolXPosition) / 2
                                    dblCenterY = (dblEndY - secondToolYPosition) / 2
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & " " & _
                                      .cncI & Format(dblCenterX, "#0.0000") & " " & .cncJ & Format(dblCenterY, "#0.0000") & .strNCEOB)

                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                                    ' The straight lead-out ends at the same centre point as the
                                    ' arc branch.
                                    If intClimb > 0 Then
                                        dblEndX = db(0, 0)
                                        dblEndY = db(0, 2)
                                    Else
                                        dblEndX = tempdb(intLoopLength, 0)
                                        dblEndY = tempdb(intLoopLength, 2)
                                    End If
                                    stmWriter.WriteLine(.cncX & Format(dblEndX, "#0.0000") & " " & .cncY & Format(dblEndY, "#0.0000") & .strNCEOB)

                                End If
                                ' Retract to Z0.0, leaving the cutter ready for the next pass or
                                ' depth cut.
                                stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)
                            End With
                    End Select

                Next IntNumberPasses
            Next myDepthCut

        End With
    End Sub

#End Region

End Module
