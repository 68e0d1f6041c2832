' Writes the NC program text for the finishing passes of a dual disk path to a StreamWriter,
' repeating the work for each depth cut and each finishing pass. One segment of the CamPath is
' chosen from its first or last entry by cut direction and path surface. On every pass that
' segment goes through GetSegmentData and CalcOffsets twice, building two offset point arrays that
' supply a start point and an arc end point. The enmCutSurface setting then decides whether the
' outer side, the inner side, both in that order, or nothing is written. Each side feeds down,
' arcs in and out around a jump line or moves straight back, and retracts Z.
Option Strict Off
Option Explicit On

Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgePart

Partial Module FormulasFabrication

    ''' <summary>
    ''' Only writes lines. It reads myFab for counts, feeds, NC formatting strings and axis letters,
    ''' and mypath for segments, depth, width, surface and translating offset. intClimb above zero
    ''' and intClimb of zero or below mirror the segment choice, the start row and the arc
    ''' direction. Nothing is written when intDepthCutsFinishing or intNumberofPassesFinishing is
    ''' below 1, because the loops then do not run.
    ''' </summary>
    Public Sub DiskCutsFinishDualPathTranslating(ByVal stmWriter As StreamWriter, _
                                          ByVal myFab As Fabrication, _
                                          ByVal mypath As CamPath, _
                                          ByVal iBarrelDirection As Short, _
                                          ByVal myBlankWidth As Double, _
                                          ByVal myBlankThickness As Double, _
                                          ByVal sngCutterDiameter As Single, _
                                          ByVal intClimb As Integer)

        Dim a As Long
        Dim oneDepth As Single
        Dim secondDepth As Single
        ' Loop counter for finishing passes. Because it is a Single, intPasses / count is a
        ' floating division, and intPasses.ToString gives whole-number text such as "2" for the
        ' jump line.
        Dim intPasses As Single
        Dim onePassStock As Single

        Dim xTopPlugLayer As Single
        Dim yTopPlugLayer As Single
        Dim iTopPlugLayer As Single
        Dim jTopPlugLayer As Single

        Dim xOuterTopPlugLayer As Single
        Dim yOuterTopPlugLayer As Single
        Dim iOuterTopPlugLayer As Single
        Dim jOuterTopPlugLayer As Single

        Dim xBottomPlugLayer As Single
        Dim yBottomPlugLayer As Single
        Dim iBottomPlugLayer As Single
        Dim jBottomPlugLayer As Single

        Dim xOuterBottomPlugLayer As Single
        Dim yOuterBottomPlugLayer As Single
        Dim iOuterBottomPlugLayer As Single
        Dim jOuterBottomPlugLayer As Single


        ' Row of the offset arrays that supplies the start point when intClimb is zero or below;
        ' it is set to the last row.
        Dim intStartIndex As Integer

        ' dblCircle and dblCircleOuter receive the CalcOffsets results on each pass. dblCircleData
        ' is handed from GetSegmentData to CalcOffsets and is reused for both calls.
        Dim dblCircle(,) As Double = Nothing
        Dim dblCircleOuter(,) As Double = Nothing
        Dim dblCircleData(,) As Double = Nothing


        Dim myseg As CamPathSegment
        ' Climb cutting (intClimb > 0) takes the first segment on the Top surface and the last one
        ' otherwise. Conventional cutting swaps them, so a Top path cut conventionally starts from
        ' its last segment. The surface is compared as the enum name text.
        If intClimb > 0 Then
            If mypath.Path_Surface = PathSurface.Top.ToString Then
                myseg = mypath.colSegments(1)
            Else
                myseg = mypath.colSegments(mypath.colSegments.Count)
            End If
        Else
            If mypath.Path_Surface = PathSurface.Top.ToString Then
                myseg = mypath.colSegments(mypath.colSegments.Count)
            Else
                myseg = mypath.colSegments(1)
            End If
        End If

        With myFab
            ' Rapid-approach Z height: the tool-zero height minus the rapid clearance, read from
            ' mypath.objFabrication rather than myFab. With 0.1 and 0.05 it writes 0.0500. Only
            ' the outer side uses it.
            secondDepth = CSng(mypath.objFabrication.dblToolZeroAboveStockFinishing - _
                mypath.objFabrication.dblRapidToAboveStockFinishing)
            ' Each depth cut goes a further equal share of dblPathDepth below the tool-zero
            ' height, and the last one reaches the full depth.
            For a = 1 To .intDepthCutsFinishing
                ' For example, tool zero 0.1, path depth 0.2 and 4 depth cuts give 0.15, 0.2, 0.25
                ' and 0.3 for a = 1 to 4.
                oneDepth = CSng(mypath.objFabrication.dblToolZeroAboveStockFinishing + (mypath.dblPathDepth * (a / .intDepthCutsFinishing)))
                For intPasses = 1 To .intNumberofPassesFinishing
                    ' The stock left on this pass shrinks linearly to zero. With 0.02 stock and 2
                    ' passes, pass 1 leaves 0.01 and pass 2 leaves 0, so the last pass cuts to
                    ' size.
                    onePassStock = CSng(.dblStockforFinishing - ((.dblStockforFinishing * (intPasses / .intNumberofPassesFinishing))))
                    ' Distance from the path centre line to the cutter centre: half the path
                    ' width, less the tool radius, less the remaining stock. Width 1.0, tool 0.5
                    ' and stock 0.01 give 0.5 - 0.25 - 0.01 = 0.24. The same value sizes the entry
                    ' and exit arcs.
                    Dim dblCutterCompPathWidth As Single = CSng((mypath.dblPathWidth / 2) - (.dblToolDiameterFinishing / 2) - onePassStock)

                    ' The flag is raised before each GetSegmentData call. The offsets are rebuilt
                    ' on every pass because the compensated width changes with the remaining
                    ' stock.
                    Default1.blnRecalculate = True
                    GetSegmentData(mypath, myseg, dblCircleData, myseg.enmPrecision, 2, True, True)
                    CalcOffsets(mypath.objBlank, mypath, myseg, dblCircleData, dblCircle, 2, dblCutterCompPathWidth, True)

                    ' The second offset is built the same way, differing only in the argument 3
                    ' instead of 2. Its results, held in the Outer-named variables, drive the
                    ' inner-side moves further down.
                    Default1.blnRecalculate = True
                    GetSegmentData(mypath, myseg, dblCircleData, myseg.enmPrecision, 3, True, True)
                    CalcOffsets(mypath.objBlank, mypath, myseg, dblCircleData, dblCircleOuter, 3, dblCutterCompPathWidth, True)


                    ' Climb cutting starts from row 0 of each array. In both arrays, columns 0 and
                    ' 2 give the start X and Y. The arc end point comes from columns 12 and 14 in
                    ' dblCircle, but from columns 9 and 11 in dblCircleOuter.
                    If intClimb > 0 Then 'This is for the Best Fit Line Followed By The Segment Points
                        xTopPlugLayer = CSng(dblCircle(0, 0))
                        yTopPlugLayer = CSng(dblCircle(0, 2))
                        iTopPlugLayer = CSng(dblCircle(0, 12))
                        jTopPlugLayer = CSng(dblCircle(0, 14))

                        xOuterTopPlugLayer = CSng(dblCircleOuter(0, 0))
                        yOuterTopPlugLayer = CSng(dblCircleOuter(0, 2))
                        iOuterTopPlugLayer = CSng(dblCircleOuter(0, 9))
                        jOuterTopPlugLayer = CSng(dblCircleOuter(0, 11))
                    Else 'This is for the Segment Lines in order from the CATIA Geometry (This Reverses the Lines) Clockwise
                        ' Last row index, derived from the total element count on the basis of 16
                        ' columns per row: 80 elements give 80 / 16 - 1 = 4.
                        intStartIndex = CInt((dblCircle.Length / 16) - 1)

                        xTopPlugLayer = CSng(dblCircle(intStartIndex, 0))
                        yTopPlugLayer = CSng(dblCircle(intStartIndex, 2))
                        iTopPlugLayer = CSng(dblCircle(intStartIndex, 12))
                        jTopPlugLayer = CSng(dblCircle(intStartIndex, 14))

                        ' The outer array is read at the same row index, which was taken from
                        ' dblCircle.
                        xOuterTopPlugLayer = CSng(dblCircleOuter(intStartIndex, 0))
                        yOuterTopPlugLayer = CSng(dblCircleOuter(intStartIndex, 2))
                        iOuterTopPlugLayer = CSng(dblCircleOuter(intStartIndex, 9))
                        jOuterTopPlugLayer = CSng(dblCircleOuter(intStartIndex, 11))
                    End If
                    ' Every branch builds its lines from the same myFab members: comment start and
                    ' end markers, line prefix, end-of-block, and the axis letters cncX, cncY,
                    ' cncZ, cncI and cncJ.
                    Select Case .a_Surfaces_to_Cut
                        ' Center_only writes nothing, although the offsets above are still
                        ' computed on every pass.
                        Case enmCutSurface.Center_only

                        Case enmCutSurface.Upper_or_Outer_Surface_Only

                            ' X and Y are positioned on separate lines at the start point, before
                            ' any Z move.
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE OUTER PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncX) & Format(xTopPlugLayer, "#0.0000") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncY) & Format(yTopPlugLayer, "#0.0000") & .strNCEOB)
                            ' The rapid to the approach height is written on every pass of the
                            ' first depth cut only. Later depth cuts feed straight down from the Z
                            ' 0.0 retract at the Z feed rate.
                            If a = 1 Then
                                stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & .signZ & Format(secondDepth, "#0.0000")) & .strNCEOB)
                            End If
                            stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(oneDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            ' Sets the finishing feed on its own line, so the following cutting
                            ' moves run at it rather than at the plunge feed.
                            stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                            ' A translating offset under 0.0001 in magnitude counts as zero and
                            ' gets arc-in and arc-out moves. Otherwise the jump line is written
                            ' directly, followed by a straight return.
                            If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Arc direction: climb on Top gives G03 and climb elsewhere gives
                                ' G02. Conventional cutting reverses both, so Top gives G02 and
                                ' other surfaces give G03. The exit arc below repeats the same
                                ' choice.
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
                                stmWriter.WriteLine(.cncX & Format(iTopPlugLayer, "#0.0000") & " " & .cncY & Format(jTopPlugLayer, "#0.0000") & " " & .cncI & Format(-dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                ' Jump line for the outer surface, selected by the current pass
                                ' number.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(xTopPlugLayer, "#0.0000") & " " & .cncY & Format(yTopPlugLayer, "#0.0000") & " " & .cncI & Format(dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                            Else
                                ' With a nonzero translating offset there is no entry arc; the
                                ' jump line follows the plunge and finishing feed directly.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & .strNCCommentEnd & .strNCEOB)
                                ' The straight return is written as X and Y only, without the line
                                ' prefix or a motion code.
                                stmWriter.WriteLine(.cncX & Format(xTopPlugLayer, "#0.0000") & " " & .cncY & Format(yTopPlugLayer, "#0.0000") & " " & .strNCEOB)
                            End If
                            ' Retracts Z to 0.0 through strAxisCodes, which ends this side for the
                            ' current pass.
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & "0.0") & .strNCEOB)

                        Case enmCutSurface.Lower_or_Inner_Surface_Only

                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE INNER OF PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncX) & Format(xOuterTopPlugLayer, "#0.0000") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncY) & Format(yOuterTopPlugLayer, "#0.0000") & .strNCEOB)
                            ' Unlike the outer side, the rapid lower is written on every depth cut
                            ' and pass. Its height is computed from myFab instead of reusing
                            ' secondDepth.
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(oneDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                            If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO CENTER OF INNER PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(iOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(jOuterTopPlugLayer, "#0.0000") & " " & .cncI & Format(dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(xOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(yOuterTopPlugLayer, "#0.0000") & " " & .cncI & Format(-dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.cncX & Format(xOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(yOuterTopPlugLayer, "#0.0000") & " " & .strNCEOB)

                            End If
                            ' Retract to Z 0.0 before the next pass or depth cut.
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & "0.0") & .strNCEOB)

                        ' Both sides in one pass: the outer sequence first, then the inner one,
                        ' each with its own retract. They differ from the single-side cases only
                        ' in the F word added to the straight returns and in writing the finishing
                        ' feed again there.
                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE OUTER PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncX) & Format(xTopPlugLayer, "#0.0000") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncY) & Format(yTopPlugLayer, "#0.0000") & .strNCEOB)
                            If a = 1 Then
                                stmWriter.WriteLine(.strNCCommentStart & " Rapid Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & .signZ & Format(secondDepth, "#0.0000")) & .strNCEOB)
                            End If
                            stmWriter.WriteLine(.strNCCommentStart & " Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(oneDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(iTopPlugLayer, "#0.0000") & " " & .cncY & Format(jTopPlugLayer, "#0.0000") & " " & .cncI & Format(-dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(xTopPlugLayer, "#0.0000") & " " & .cncY & Format(yTopPlugLayer, "#0.0000") & " " & .cncI & Format(dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strNCJump & .strFinishCutOuterSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & .strNCCommentEnd & .strNCEOB)
                                ' This straight return also restates the finishing feed.
                                stmWriter.WriteLine(.cncX & Format(xTopPlugLayer, "#0.0000") & " " & .cncY & Format(yTopPlugLayer, "#0.0000") & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                            End If
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & "0.0") & .strNCEOB)

                            ' The inner side starts after the outer retract, and it always rapids
                            ' down again regardless of the depth cut.
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE INNER OF PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncX) & Format(xOuterTopPlugLayer, "#0.0000") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & myFab.cncY) & Format(yOuterTopPlugLayer, "#0.0000") & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(oneDepth, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                            stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                            If Math.Abs(mypath.dblTranslatingOffset) < 0.0001 Then
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER TO CENTER OF INNER PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(iOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(jOuterTopPlugLayer, "#0.0000") & " " & .cncI & Format(dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)

                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(intPasses.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & .strNCCommentEnd & .strNCEOB)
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
                                stmWriter.WriteLine(.cncX & Format(xOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(yOuterTopPlugLayer, "#0.0000") & " " & .cncI & Format(-dblCutterCompPathWidth / 2, "#0.0000") & " " & .cncJ & Format(0, "#0.0000") & .strNCEOB)
                            Else
                                stmWriter.WriteLine(.strNCJump & .strFinishCutInnerSurface(intPasses.ToString) & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & " MOVE THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & .strNCCommentEnd & .strNCEOB)
                                ' This straight return also restates the finishing feed.
                                stmWriter.WriteLine(.cncX & Format(xOuterTopPlugLayer, "#0.0000") & " " & .cncY & Format(yOuterTopPlugLayer, "#0.0000") & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)
                            End If
                            ' Final retract for this pass, so the next pass or depth cut starts
                            ' its XY move from Z 0.0.
                            stmWriter.WriteLine(.strLinePreString & .strAxisCodes(" " & .cncZ & "0.0") & .strNCEOB)

                    End Select
                Next
            Next
        End With

    End Sub



End Module
