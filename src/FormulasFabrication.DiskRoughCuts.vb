' Writes the rough-cutting NC program for a single-follower disk cam path to the given stream, one
' block of lines per depth pass. It first finds cutter-centre points at the start of the first
' path segment and at the end of the last one, using GetSegmentData and CalcOffsets with an offset
' of half the rough-cut width minus half the cutter diameter. Each pass moves to the path centre,
' rapids down on the first pass only, feeds Z to the pass depth, and writes jumps to the centre,
' outer and/or inner rough-cut routines chosen by the fabrication's surface setting. Each point
' row holds centre data in columns 0–2, outer data in 3–5 and inner data in 6–8, with the first
' and third column of each group used as X and Y. Entry, transfer and exit moves between these
' points are half-circle arcs when the path has no translating offset, and straight moves
' otherwise.
Imports System.Math
Imports SolidEdgeGeometry

Partial Module FormulasFabrication

    ''' <summary>
    ''' Emits lines only and returns nothing; intClimb above zero runs the cut from the start point
    ''' toward the end point, and zero or below runs it the other way. blnTwoPass suppresses the
    ''' centre-cut jump in the two surface cases that write one. myBlankWidth, myBlankThickness and
    ''' dbBLAH are not read.
    ''' </summary>
    Public Sub DiskCutsRough(ByVal stmWriter As IO.StreamWriter, _
                            ByVal myFab As Fabrication, _
                    ByVal myPath As CamPath, _
                    ByVal myBlankWidth As Double, _
                    ByVal myBlankThickness As Double, _
                    ByVal sngRoughCutWidth As Single, _
                    ByVal sngCutterDiameter As Single, _
                    ByVal intClimb As Integer, _
                    ByVal blnTwoPass As Boolean, _
                    ByVal dbBLAH(,) As Double)

        ' Any follower separation above 0.001 shows a message and leaves before anything is
        ' written, so the stream gets no lines for this path.
        If myPath.dblDualFollowerSeparation > 0.001 Then
            MessageBox.Show("Dual cam follower NC paths have not been programmed")
            Exit Sub '   This routine will need to be modified for dual cam follower surfaces
        End If

        Dim myBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)
        Dim dbStartCenter(,) As Double = Nothing
        Dim dbEndCenter(,) As Double = Nothing
        Dim dbCoords(,) As Double = Nothing

        ' The segment collection is indexed from 1 here, so item 1 is the first segment and item
        ' Count is the last.
        Dim myStartSeg As CamPathSegment = CType(myPath.colSegments(1), CamPathSegment)
        ' Distance from the path centreline to the cutter centre for each side cut, e.g. a 0.75
        ' rough width with a 0.5 cutter gives 0.375 − 0.25 = 0.125.
        Dim sngCutDistance As Single = sngRoughCutWidth / 2 - sngCutterDiameter / 2

        ' The module-level recalculate flag is raised before each segment fetch so GetSegmentData
        ' reads it as set for both the start and the end segment.
        blnRecalculate = True
        GetSegmentData(myPath, myStartSeg, dbCoords, myStartSeg.enmPrecision, 0, True, True)
        ' Offsets for the first segment go into dbStartCenter; only row 0 of it is used below, as
        ' the start of the path.
        CalcOffsets(myPath.objBlank, myPath, myStartSeg, dbCoords, dbStartCenter, 0, sngCutDistance, True)

        Dim myLastSeg As CamPathSegment = CType(myPath.colSegments(myPath.colSegments.Count), CamPathSegment)

        blnRecalculate = True
        ' dbCoords is refilled for the last segment only after the start offsets have been
        ' computed from it, so this call must stay after the CalcOffsets call above.
        GetSegmentData(myPath, myLastSeg, dbCoords, myLastSeg.enmPrecision, 0, True, True)
        CalcOffsets(myPath.objBlank, myPath, myLastSeg, dbCoords, dbEndCenter, 0, sngCutDistance, True)

        Dim sngX, sngY, sngZ, sngXOut, sngYOut As Single

        Dim sngZStart As Single
        Dim dbPathWidth As Double

        Dim intMaxDimY As Integer

        ' Treats each row of dbEndCenter as 16 values wide and picks the last row index, e.g. a
        ' 48-element array gives 48 / 16 − 1 = 2; all end-of-path points below read this row.
        intMaxDimY = CInt(dbEndCenter.Length / 16 - 1)

        With myFab
            ' Height of the first rapid lowering: the tool-zero height less the rapid clearance,
            ' written only on the first depth pass.
            sngZStart = myPath.objFabrication.dblToolZeroAboveStockRoughing - myPath.objFabrication.dblRapidToAboveStockRoughing
            'Loop through each depth cut Depth Cuts Roughing
            For i As Long = 1 To .intDepthCutsRoughing
                dbPathWidth = dbStartCenter(0, 1)

                ' Only the four listed surface choices write anything; any other value leaves the
                ' pass empty because there is no Case Else.
                Select Case .a_Surfaces_to_Cut
                    Case enmCutSurface.Center_only

                        ' Centre-only cuts always start from row 0 of the start offsets,
                        ' regardless of climb direction.
                        sngX = CSng(dbStartCenter(0, 0))
                        sngY = CSng(dbStartCenter(0, 2))
                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(sngX, "#0.0000") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(sngY, "#0.0000") & .strNCEOB)

                        ' Later passes are already below the rapid height from the previous pass,
                        ' so the rapid lowering is written on the first pass only.
                        If i = 1 Then
                            stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(sngZStart, "#0.0000")) & .strNCEOB)
                        End If
                        ' Pass depth grows evenly from the tool-zero height, e.g. tool zero 0.1,
                        ' path depth 0.5 and 4 passes give 0.225 on pass 1 and 0.6 on pass 4.
                        sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockRoughing + myPath.dblPathDepth * i / .intDepthCutsRoughing)
                        stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") _
                            & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        ' Sets the roughing feed on its own line before the cut routine; this
                        ' value is written with ToString rather than the fixed formats used for
                        ' coordinates and the Z feed.
                        stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing.ToString & .strNCEOB)
                        stmWriter.WriteLine(.strNCCommentStart & " CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strNCJump & .strRoughCutCenter("") & .strNCEOB)
                        ' After the centre routine, the centre-only case writes a Z zero line; the
                        ' other cases do not.
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & "0.0") & .strNCEOB)

                    Case enmCutSurface.Upper_or_Outer_Surface_Only

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)


                        ' Climb entry uses the start row and conventional entry uses the last end
                        ' row, so the outer cut that follows runs in opposite directions for the
                        ' two settings.
                        If intClimb > 0 Then
                            sngX = CSng(dbStartCenter(0, 0))
                            sngY = CSng(dbStartCenter(0, 2))
                            sngXOut = CSng(dbStartCenter(0, 3))
                            sngYOut = CSng(dbStartCenter(0, 5))
                        Else
                            sngX = CSng(dbEndCenter(intMaxDimY, 0))
                            sngY = CSng(dbEndCenter(intMaxDimY, 2))
                            sngXOut = CSng(dbEndCenter(intMaxDimY, 3))
                            sngYOut = CSng(dbEndCenter(intMaxDimY, 5))
                        End If

                        ' Arc centre offsets are half the chord from the entry point to the outer
                        ' point, making a half-circle entry, e.g. X 1.0 to 1.5 gives I = 0.25.
                        Dim sngRadOuterX As Single = (sngXOut - sngX) / 2
                        Dim sngRadOuterY As Single = (sngYOut - sngY) / 2


                        'Loop from the center of the cut to the outer surface
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(sngX, "#0.0000") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(sngY, "#0.0000") & .strNCEOB)

                        If i = 1 Then
                            stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(sngZStart, "#0.0000")) & .strNCEOB)
                        End If
                        sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockRoughing + myPath.dblPathDepth * i / .intDepthCutsRoughing)
                        stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") _
                            & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing.ToString & .strNCEOB)

                        ' When not two-pass, the centre cut jump is written here on every depth
                        ' pass, after the Z feed and before the entry to the outer surface.
                        If blnTwoPass = False Then
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter("") & .strNCEOB)
                        End If

                        ' Arcs are written only when the translating offset is practically zero
                        ' (below 0.0001); any larger offset gets straight moves instead.
                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)

                            ' The arc word follows one rule used for every arc in this routine:
                            ' climb on a Top surface or conventional on any other surface gives
                            ' G03, and the remaining two combinations give G02.
                            If intClimb > 0 Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    ' Write leaves the line open, so the coordinate text written
                                    ' next completes this same NC line; the two calls must stay
                                    ' together and in this order.
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If

                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If

                        stmWriter.WriteLine(.strNCCommentStart & " ROUGH CUT THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                        ' Writes the jump to the outer-surface rough-cut routine, which moves the
                        ' cutter along the outer offset from the entry end to the other end.
                        stmWriter.WriteLine(.strNCJump & .strRoughCutOuterSurface("") & .strNCEOB)

                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE OUTER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                            ' The exit is at the opposite end from the entry: after a climb cut it
                            ' leaves from the last end row, after a conventional cut from start
                            ' row 0, going from the outer point back to the centre point.
                            If intClimb > 0 Then
                                sngX = CSng(dbEndCenter(intMaxDimY, 3))
                                sngY = CSng(dbEndCenter(intMaxDimY, 5))
                                sngXOut = CSng(dbEndCenter(intMaxDimY, 0))
                                sngYOut = CSng(dbEndCenter(intMaxDimY, 2))

                                ' The exit arc is the mirror of the entry arc, so its centre
                                ' offsets have the opposite sign, e.g. outer X 1.5 back to centre
                                ' 1.0 gives I = −0.25.
                                sngRadOuterX = (sngXOut - sngX) / 2
                                sngRadOuterY = (sngYOut - sngY) / 2


                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                sngX = CSng(dbStartCenter(0, 3))
                                sngY = CSng(dbStartCenter(0, 5))
                                sngXOut = CSng(dbStartCenter(0, 0))
                                sngYOut = CSng(dbStartCenter(0, 2))

                                sngRadOuterX = (sngXOut - sngX) / 2
                                sngRadOuterY = (sngYOut - sngY) / 2


                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE OUTER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            ' The straight exit picks the same centre target as the arc exit: the
                            ' end row after a climb cut, start row 0 otherwise.
                            sngXOut = CSng(If(intClimb > 0, dbEndCenter(intMaxDimY, 0), dbStartCenter(0, 0)))
                            sngYOut = CSng(If(intClimb > 0, dbEndCenter(intMaxDimY, 2), dbStartCenter(0, 2)))

                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If


                    Case enmCutSurface.Lower_or_Inner_Surface_Only

                        ' Inner cuts take the reverse ends from outer cuts: climb enters at the
                        ' last end row and leaves at start row 0, conventional does the opposite.
                        If intClimb > 0 Then
                            sngX = CSng(dbEndCenter(intMaxDimY, 0))
                            sngY = CSng(dbEndCenter(intMaxDimY, 2))
                            sngXOut = CSng(dbEndCenter(intMaxDimY, 6))
                            sngYOut = CSng(dbEndCenter(intMaxDimY, 8))
                        Else
                            sngX = CSng(dbStartCenter(0, 0))
                            sngY = CSng(dbStartCenter(0, 2))
                            sngXOut = CSng(dbStartCenter(0, 6))
                            sngYOut = CSng(dbStartCenter(0, 8))
                        End If

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(sngX, "#0.0000") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(sngY, "#0.0000") & .strNCEOB)
                        If i = 1 Then
                            stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(sngZStart, "#0.0000")) & .strNCEOB)
                        End If
                        sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockRoughing + myPath.dblPathDepth * i / .intDepthCutsRoughing)
                        stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") _
                            & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing.ToString & .strNCEOB)

                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            ' These locals exist only within this branch; each Case block has its
                            ' own scope, so the same names can be declared again in the other
                            ' cases.
                            Dim sngRadOuterX As Single = (sngXOut - sngX) / 2
                            Dim sngRadOuterY As Single = (sngYOut - sngY) / 2

                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER FROM THE PATH CENTER TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            If intClimb > 0 Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER FROM THE PATH CENTER TO THE INNER SURFACE" _
                                         & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                 Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If

                        stmWriter.WriteLine(.strNCCommentStart & " CUT THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                        ' Writes the jump to the inner-surface rough-cut routine, which runs
                        ' between the entry and exit ends chosen above.
                        stmWriter.WriteLine(.strNCJump & .strRoughCutInnerSurface("") & .strNCEOB)

                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE OUTER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)
                            ' After a climb inner cut the cutter is at start row 0, so the exit
                            ' goes from its inner point (columns 6 and 8) back to the centre
                            ' point; conventional uses the last end row.
                            If intClimb > 0 Then
                                sngX = CSng(dbStartCenter(0, 6))
                                sngY = CSng(dbStartCenter(0, 8))
                                sngXOut = CSng(dbStartCenter(0, 0))
                                sngYOut = CSng(dbStartCenter(0, 2))

                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                sngX = CSng(dbEndCenter(intMaxDimY, 6))
                                sngY = CSng(dbEndCenter(intMaxDimY, 8))
                                sngXOut = CSng(dbEndCenter(intMaxDimY, 0))
                                sngYOut = CSng(dbEndCenter(intMaxDimY, 2))

                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If
                            ' Computed after the endpoints are reassigned so the centre offsets
                            ' describe this exit arc, not the entry arc.
                            Dim sngRadOuterX As Single = (sngXOut - sngX) / 2
                            Dim sngRadOuterY As Single = (sngYOut - sngY) / 2
                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                    Format(sngYOut, "#0.0000") & " " &
                                                    .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                     Format(sngRadOuterY, "#0.0000") & .strNCEOB)

                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE OUTER SURFACE TO 0,0" & .strNCCommentEnd & .strNCEOB)
                            ' The straight exit picks the same centre target as the arc exit:
                            ' start row 0 after a climb cut, the end row otherwise.
                            sngXOut = CSng(If(intClimb > 0, dbStartCenter(0, 0), dbEndCenter(intMaxDimY, 0)))
                            sngYOut = CSng(If(intClimb > 0, dbStartCenter(0, 2), dbEndCenter(intMaxDimY, 2)))
                            stmWriter.WriteLine(myFab.strLinePreString & .cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If

                    Case enmCutSurface.Center_Upper_and_Lower_Surfaces


                        ' All three surfaces are cut in one pass sequence: enter at the outer
                        ' surface, run the outer cut, cross over to the inner surface at the far
                        ' end, run the inner cut back, then return to the centre.
                        If intClimb > 0 Then
                            sngX = CSng(dbStartCenter(0, 0))
                            sngY = CSng(dbStartCenter(0, 2))
                            sngXOut = CSng(dbStartCenter(0, 3))
                            sngYOut = CSng(dbStartCenter(0, 5))
                        Else
                            sngX = CSng(dbEndCenter(intMaxDimY, 0))
                            sngY = CSng(dbEndCenter(intMaxDimY, 2))
                            sngXOut = CSng(dbEndCenter(intMaxDimY, 3))
                            sngYOut = CSng(dbEndCenter(intMaxDimY, 5))
                        End If

                        Dim sngRadOuterX As Single = (sngXOut - sngX) / 2
                        Dim sngRadOuterY As Single = (sngYOut - sngY) / 2

                        stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE START OF PATH" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncX) & Format(sngX, "#0.0000") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & .Item(" " & myFab.cncY) & Format(sngY, "#0.0000") & .strNCEOB)
                        If i = 1 Then
                            stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .Item(" " & .cncZ & .signZ & Format(sngZStart, "#0.0000")) & .strNCEOB)
                        End If
                        sngZ = CSng(myPath.objFabrication.dblToolZeroAboveStockRoughing + myPath.dblPathDepth * i / .intDepthCutsRoughing)
                        stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(sngZ, "#0.0000") _
                            & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        stmWriter.WriteLine(.strLinePreString & " F" & .dblFeedRateRoughing.ToString & .strNCEOB)

                        '***************************Cut the center of the cut***************************
                        If i = 1 And blnTwoPass = False Then
                            ' Unlike the outer-only case, the centre jump here is written on the
                            ' first depth pass only, and only when blnTwoPass is False.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter("") & .strNCEOB)
                        End If

                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)


                            If intClimb > 0 Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If

                        '''''''''Cut in the outer path
                        stmWriter.WriteLine(.strNCJump & .strRoughCutOuterSurface("") & .strNCEOB)

                        ' The outer cut ends at the far end from the entry, so the crossover
                        ' starts from that end's outer point: the last end row for climb, start
                        ' row 0 otherwise.
                        If intClimb > 0 Then
                            sngX = CSng(dbEndCenter(intMaxDimY, 3))
                            sngY = CSng(dbEndCenter(intMaxDimY, 5))
                            sngXOut = CSng(dbEndCenter(intMaxDimY, 6))
                            sngYOut = CSng(dbEndCenter(intMaxDimY, 8))
                        Else
                            sngX = CSng(dbStartCenter(0, 3))
                            sngY = CSng(dbStartCenter(0, 5))
                            sngXOut = CSng(dbStartCenter(0, 6))
                            sngYOut = CSng(dbStartCenter(0, 8))
                        End If


                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            ' The crossover arc spans the gap between outer and inner offset
                            ' points, e.g. outer Y 2.0 and inner Y 1.0 give J = −0.5, a half
                            ' circle of radius 0.5.
                            sngRadOuterX = (sngXOut - sngX) / 2
                            sngRadOuterY = (sngYOut - sngY) / 2

                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            ' The same arc-direction rule as the entry arc is used for the
                            ' crossover.
                            If intClimb > 0 Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If

                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO THE INNER SURFACE" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If


                        ''''''''''''''''''''Cut the lower path
                        stmWriter.WriteLine(.strNCJump & .strRoughCutInnerSurface("") & .strNCEOB)

                        ' The inner cut runs back toward the entry end, so the final exit starts
                        ' from that end's inner point and returns to its centre point: start row 0
                        ' for climb, the last end row otherwise.
                        If intClimb > 0 Then
                            sngX = CSng(dbStartCenter(0, 6))
                            sngY = CSng(dbStartCenter(0, 8))
                            sngXOut = CSng(dbStartCenter(0, 0))
                            sngYOut = CSng(dbStartCenter(0, 2))
                        Else
                            sngX = CSng(dbEndCenter(intMaxDimY, 6))
                            sngY = CSng(dbEndCenter(intMaxDimY, 8))
                            sngXOut = CSng(dbEndCenter(intMaxDimY, 0))
                            sngYOut = CSng(dbEndCenter(intMaxDimY, 2))
                        End If


                        If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                            stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            If intClimb > 0 Then
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                End If
                            Else
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    stmWriter.Write(.strLinePreString & "G02 ")
                                Else
                                    stmWriter.Write(.strLinePreString & "G03 ")
                                End If
                            End If
                            ' Half-chord offsets are taken after the exit endpoints are set,
                            ' giving a half-circle from the inner point back to the centre.
                            sngRadOuterX = (sngXOut - sngX) / 2
                            sngRadOuterY = (sngYOut - sngY) / 2

                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & " " &
                                                .cncI & Format(sngRadOuterX, "#0.0000") & " " & .cncJ &
                                                 Format(sngRadOuterY, "#0.0000") & .strNCEOB)
                        Else
                            ' Without arcs the cutter goes straight from the inner point to the
                            ' centre point at the same end chosen above.
                            stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.cncX & Format(sngXOut, "#0.0000") & " " & .cncY &
                                                Format(sngYOut, "#0.0000") & .strNCEOB)
                        End If

                End Select
            Next
        End With
    End Sub
End Module
