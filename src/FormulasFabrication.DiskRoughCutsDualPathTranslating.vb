' Generates roughing NC code for a single disk path segment by writing text blocks to a
' StreamWriter, one depth pass at a time. It samples the path's first segment twice through
' CamFormulas.GetSegmentData and CalcOffsets, once with selector 2 and once with selector 3,
' giving two offset tables. Start and end XY points are taken from one row of each table before
' any pass runs, and every pass reuses them. For each pass the chosen surface mode decides whether
' the outer, the inner or both contours are emitted. Each contour is a move over its start, a
' plunge, an optional arc lead-in, a jump line, a return to start and a retract.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeGeometry
Imports SolidEdgeFrameworkSupport

Partial Module FormulasFabrication

    ''' <summary>
    ''' Writes every roughing pass for myPath to stmWriter, using the Fabrication settings and the
    ''' rough-cut and cutter sizes. intClimb selects both the row the start and end points come from
    ''' and the G02/G03 arc direction. The remaining array and size arguments are not read in this
    ''' body.
    ''' </summary>
    Public Sub DiskCutsRoughDualPathTranslating(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal myBlankWidth As Double, ByVal myBlankThickness As Double, ByVal sngRoughCutWidth As Single, ByVal sngCutterDiameter As Single, ByVal intClimb As Integer, ByVal blnTwoPass As Boolean, ByVal dbBLAH(,) As Double)
        Dim dblX As Double
        Dim dblY As Single
        Dim sngDepth As Single
        ' The machining depth is a Single taken from Double fields. With Option Strict Off the
        ' narrowing happens silently, and the value is written with four decimals.
        Dim sngMachiningDepth As Single

        'Get data from path objects
        Dim myBlank As CamBlankCylinder = myPath.objBlank

        'Calculate outer offset
        Dim dblOuterOffset As Double(,) = Nothing

        ' finish path
        Dim dblOuterFinish As Double(,) = Nothing

        ' The same array variable is passed to both GetSegmentData calls and then to CalcOffsets.
        ' The second sampling therefore replaces whatever the first one left in it.
        Dim dblLinePointsOuter As Double(,) = Nothing
        ' Only the segment at Item(1) of colSegments is used. Any further segments in the
        ' collection are not read by this routine.
        Dim mySegmentOuter As CamPathSegment = myPath.colSegments.Item(1)
        ' The offset is half the rough-cut width less half the cutter diameter, so the cutter's
        ' edge rather than its centre lands at the cut width. Example: width 0.5 and cutter 0.25
        ' give 0.25 - 0.125 = 0.125. A cutter wider than the cut makes this negative.
        Dim sngRadiusOuter As Single = sngRoughCutWidth / 2 - sngCutterDiameter / 2

        '1 cut around for every pass
        Dim lngPass As Long
        ' intIndex holds the last row index of the offset table. It is only read when intClimb is
        ' zero or negative.
        Dim intIndex As Integer
        ' These eight start and end coordinates are fixed once, before the pass loop, so every
        ' depth pass enters and leaves at the same XY points.
        Dim sngOuterX_Start, sngOuterY_Start As Single
        Dim sngOuterX_End, sngOuterY_End As Single
        Dim sngInnerX_Start, sngInnerY_Start As Single
        Dim sngInnerX_End, sngInnerY_End As Single

        'Get data from Fabrication object
        Dim myFabrication As Fabrication = myFab

        'Get Minimum Depth
        sngMachiningDepth = myPath.objFabrication.dblToolZeroAboveStockRoughing - myPath.objFabrication.dblRapidToAboveStockRoughing

        'Recalculate segment
        Default1.blnRecalculate = True

        'Get line points, regardless
        Call CamFormulas.GetSegmentData(myPath, mySegmentOuter, dblLinePointsOuter, mySegmentOuter.enmPrecision, 2, True, True)
        ' Both offset tables use the same sngRadiusOuter. They differ only in the selector
        ' argument (2 here, 3 for dblOuterFinish), and their rows are later read with the same row
        ' index.
        Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, mySegmentOuter, dblLinePointsOuter, dblOuterOffset, 2, sngRadiusOuter, True)

        'Recalculate segment
        Default1.blnRecalculate = True

        'Get line points, regardless
        Call CamFormulas.GetSegmentData(myPath, mySegmentOuter, dblLinePointsOuter, mySegmentOuter.enmPrecision, 3, True, True)
        ' The blnRecalculate flag is set again before this second sampling, so both GetSegmentData
        ' calls run with it True.
        Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, mySegmentOuter, dblLinePointsOuter, dblOuterFinish, 3, sngRadiusOuter, True)

        ' Length of a two-dimensional array counts every element, so with 16 columns Length / 16
        ' is the row count. Example: 10 rows give 160 / 16 - 1 = 9. dblOuterFinish is indexed with
        ' this same value, so it needs at least as many rows as dblOuterOffset.
        intIndex = dblOuterOffset.Length / 16 - 1

        ' A positive intClimb takes the points from row 0 of each table. Zero or a negative value
        ' takes them from the last row.
        If intClimb > 0 Then
            'Get the starting point of the first segment of the path
            sngOuterX_Start = dblOuterOffset(0, 0)
            sngOuterY_Start = dblOuterOffset(0, 2)
            ' For dblOuterOffset the end point sits in columns 12 and 14, while its start is in
            ' columns 0 and 2.
            sngOuterX_End = dblOuterOffset(0, 12)
            sngOuterY_End = dblOuterOffset(0, 14)
            ' The inner contour uses the same row of dblOuterFinish, but its end point is read
            ' from columns 9 and 11 rather than 12 and 14.
            sngInnerX_Start = dblOuterFinish(0, 0)
            sngInnerY_Start = dblOuterFinish(0, 2)
            sngInnerX_End = dblOuterFinish(0, 9)
            sngInnerY_End = dblOuterFinish(0, 11)

        Else
            'Get the ending point of the last segment of the path
            intIndex = dblOuterOffset.Length / 16 - 1
            ' intIndex is recomputed here with the same formula, so this branch reads the final
            ' row of both tables.
            sngOuterX_Start = dblOuterOffset(intIndex, 0)
            sngOuterY_Start = dblOuterOffset(intIndex, 2)
            sngOuterX_End = dblOuterOffset(intIndex, 12)
            sngOuterY_End = dblOuterOffset(intIndex, 14)
            sngInnerX_Start = dblOuterFinish(intIndex, 0)
            sngInnerY_Start = dblOuterFinish(intIndex, 2)
            sngInnerX_End = dblOuterFinish(intIndex, 9)
            sngInnerY_End = dblOuterFinish(intIndex, 11)

        End If

        ' Passes run from 1 to intDepthCutsRoughing, so a count of zero or less writes no NC lines
        ' at all. Each pass goes a further 1/n of dblPathDepth past dblToolZeroAboveStockRoughing.
        ' Example: tool zero 0.1, path depth 0.6 and 3 passes give 0.3, 0.5 and 0.7, so the last
        ' pass reaches tool zero plus the full depth.
        For lngPass = 1 To myFabrication.intDepthCutsRoughing
            dblX = dblOuterOffset(0, 1)
            'Get the height of the cut
            sngDepth = myPath.objFabrication.dblToolZeroAboveStockRoughing + ((myPath.dblPathDepth * lngPass) / myFabrication.intDepthCutsRoughing)

            'Cut which surface?
            Select Case myFabrication.a_Surfaces_to_Cut
                ' Center_only has no statements, so that mode and any unmatched surface value
                ' produce nothing for the pass.
                Case enmCutSurface.Center_only

                ' Outer-only mode emits the outer contour sequence once per pass, at that pass's
                ' depth.
                Case enmCutSurface.Upper_or_Outer_Surface_Only
                    'Move the cutter to the start of the path, overcutting by the width of the cutter
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' The axis word is passed to the Fabrication object's default member, and the
                    ' text it returns is placed before the coordinate. "#0.0000" always gives four
                    ' decimals, for example 1.5 becomes 1.5000 and -0.25 becomes -0.2500.
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncX) & Format(sngOuterX_Start, "#0.0000") & myFabrication.strNCEOB)
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncY) & Format(sngOuterY_Start, "#0.0000") & myFabrication.strNCEOB)
                    ' The rapid descent is written on the first pass only. Later passes begin from
                    ' the Z0.0 retract at the end of the previous pass and reach depth through the
                    ' G01 plunge alone.
                    If lngPass = 1 Then
                        'Start the NC program and rapid to just above the stock
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " Rapid Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        ' sngMachiningDepth is dblToolZeroAboveStockRoughing minus
                        ' dblRapidToAboveStockRoughing. Example: 0.1 - 0.05 = 0.05. It is written
                        ' after signZ, so the sign convention comes from the Fabrication settings.
                        stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & myFabrication.signZ & Format(sngMachiningDepth, "#0.0000")) & myFabrication.strNCEOB)
                    End If

                    'Lower to the cut depth
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & " Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' The plunge feed uses dblFeedRateZ with two decimals. The roughing feed line
                    ' that follows is written with ToString, so here it is not rounded, unlike the
                    ' "#0.00" used in the inner-surface branch.
                    stmWriter.WriteLine(myFabrication.strLinePreString & "G01 " & myFabrication.cncZ & myFabrication.signZ & Format(sngDepth, "#0.0000") & " F" & Format(myFabrication.dblFeedRateZ, "#0.00") & myFabrication.strNCEOB)

                    'Set the feed rate
                    stmWriter.WriteLine(myFabrication.strLinePreString & " F" & myFabrication.dblFeedRateRoughing.ToString & myFabrication.strNCEOB)

                    'Cut the outer radius
                    If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                        ' An arc lead-in and lead-out are emitted only when dblTranslatingOffset
                        ' is within 0.0001 of zero. Otherwise the jump line is followed by a plain
                        ' XY move back to the start.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        ' Arc direction is a two-way table. A positive intClimb writes G03 for the
                        ' Top surface and G02 otherwise, while zero or negative writes G02 for Top
                        ' and G03 otherwise. Path_Surface is compared as a string with the enum's
                        ' name.
                        If intClimb > 0 Then
                            ' The G word is written with Write, without a line end, so the
                            ' coordinates on the next WriteLine complete the same block.
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_End, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_End, "#0.0000") & " " & myFabrication.cncI & Format((-sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                        'Cut around the outer perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutOuterSurface("") & myFabrication.strNCEOB)

                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        ' Ending the arc at the start point means the following retract lifts the
                        ' tool over the same XY where this pass began.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_Start, "#0.0000") & " " & myFabrication.cncI & Format((sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)
                    Else
                        'Cut around the outer perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutOuterSurface("") & myFabrication.strNCEOB)

                        ' Without the arc branch the tool returns to the outer start in a block
                        ' with only X and Y words, with no line prefix or G word of its own.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_Start, "#0.0000") & " " & myFabrication.strNCEOB)
                    End If

                    'Retract the tool to the start_z position
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & "0.0") & myFabrication.strNCEOB)

                Case enmCutSurface.Lower_or_Inner_Surface_Only
                    'Move the cutter to the start of the path, overcutting by the width of the cutter
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE INNER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' The inner start comes from columns 0 and 2 of dblOuterFinish, in the row
                    ' chosen by intClimb before the loop.
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncX) & Format(sngInnerX_Start, "#0.0000") & myFabrication.strNCEOB)
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncY) & Format(sngInnerY_Start, "#0.0000") & myFabrication.strNCEOB)

                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "RAPID LOWER THE " & myFabrication.cncZ & " AXIS" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' This computes the same value as sngMachiningDepth, but inline and as a
                    ' Double before formatting, so it can differ only in the fourth decimal from
                    ' the Single used elsewhere.
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & myFabrication.signZ & Format(myFabrication.dblToolZeroAboveStockRoughing - myFabrication.dblRapidToAboveStockRoughing, "#0.0000")) & myFabrication.strNCEOB)

                    'Lower to the cut depth
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' After this plunge the cutting feed is set from dblFeedRateRoughing, as in
                    ' the outer case.
                    stmWriter.WriteLine(myFabrication.strLinePreString & "G01 " & myFabrication.cncZ & myFabrication.signZ & Format(sngDepth, "#0.0000") & " F" & Format(myFabrication.dblFeedRateZ, "#0.00") & myFabrication.strNCEOB)

                    'Set the feed rate
                    stmWriter.WriteLine(myFabrication.strLinePreString & " F" & Format(myFabrication.dblFeedRateRoughing, "#0.00") & myFabrication.strNCEOB)

                    ' The same 0.0001 tolerance on dblTranslatingOffset decides between arcs and a
                    ' straight return for the inner contour.
                    If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER TO CENTER OF INNER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_End, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_End, "#0.0000") & " " & myFabrication.cncI & Format((sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                        'Cut around the inner perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutInnerSurface("") & myFabrication.strNCEOB)

                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        ' Example: radius 0.125 writes I-0.0625, so the inner arc pair runs with
                        ' signs opposite to the outer pair.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_Start, "#0.0000") & " " & myFabrication.cncI & Format((-sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                    Else
                        'Cut around the inner perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutInnerSurface("") & myFabrication.strNCEOB)

                        ' The straight return to the inner start has only X and Y words. Unlike
                        ' the combined branch, this inner-only branch adds no feed word to it.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " MOVE THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_Start, "#0.0000") & " " & myFabrication.strNCEOB)
                    End If

                    'Retract the tool to the start_z position
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & "0.0") & myFabrication.strNCEOB)

                ' The combined mode runs the outer sequence, retracts, then runs the inner
                ' sequence, all in one pass and at the same sngDepth. Each pass therefore cuts
                ' both contours before going deeper.
                Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                    'Move the cutter to the start of the path, overcutting by the width of the cutter
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncX) & Format(sngOuterX_Start, "#0.0000") & myFabrication.strNCEOB)
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncY) & Format(sngOuterY_Start, "#0.0000") & myFabrication.strNCEOB)
                    If lngPass = 1 Then
                        'Start the NC program and rapid to just above the stock
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " Rapid Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        ' As in the outer-only mode, the rapid to just above the stock is emitted
                        ' only on the first pass for the outer half.
                        stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & myFabrication.signZ & Format(sngMachiningDepth, "#0.0000")) & myFabrication.strNCEOB)
                    End If

                    'Lower to the cut depth
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & " Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' Both halves of the combined pass plunge to the same sngDepth at
                    ' dblFeedRateZ.
                    stmWriter.WriteLine(myFabrication.strLinePreString & "G01 " & myFabrication.cncZ & myFabrication.signZ & Format(sngDepth, "#0.0000") & " F" & Format(myFabrication.dblFeedRateZ, "#0.00") & myFabrication.strNCEOB)

                    'Set the feed rate
                    stmWriter.WriteLine(myFabrication.strLinePreString & " F" & myFabrication.dblFeedRateRoughing.ToString & myFabrication.strNCEOB)

                    'Cut the outer radius
                    If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER TO THE OUTER SURFACE" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        ' Example: radius 0.125 writes I-0.0625 J0.0000 for the outer lead-in in
                        ' this branch.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_End, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_End, "#0.0000") & " " & myFabrication.cncI & Format((-sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                        'Cut around the outer perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutOuterSurface("") & myFabrication.strNCEOB)

                        ' The lead-out direction is chosen again from intClimb and Path_Surface,
                        ' so it always matches the lead-in.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        ' The outer lead-out ends at the outer start, and the retract after it
                        ' lifts the tool before it moves to the inner start.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_Start, "#0.0000") & " " & myFabrication.cncI & Format((sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)
                    Else
                        'Cut around the outer perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutOuterSurface("") & myFabrication.strNCEOB)

                        ' In this branch the straight return also carries an F word with the
                        ' roughing feed, written through ToString.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " MOVE THE CUTTER FROM THE OUTER SURFACE TO CENTER OF OUTER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        ' The feed is added to the return move itself, so this block both sets the
                        ' feed and moves to the outer start.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngOuterX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngOuterY_Start, "#0.0000") & " F" & myFabrication.dblFeedRateRoughing.ToString & myFabrication.strNCEOB)
                    End If

                    'Retract the tool to the start_z position
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & "0.0") & myFabrication.strNCEOB)

                    'Move the cutter to the start of the path, overcutting by the width of the cutter
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE INNER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' After the Z0.0 retract, the tool is placed over the inner start before the
                    ' inner half is cut.
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncX) & Format(sngInnerX_Start, "#0.0000") & myFabrication.strNCEOB)
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFab.cncY) & Format(sngInnerY_Start, "#0.0000") & myFabrication.strNCEOB)

                    ' The inner half rapids down again on every pass, because the retract just
                    ' above has lifted the tool to Z0.0.
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "RAPID LOWER THE " & myFabrication.cncZ & " AXIS" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' The value is the tool-zero height minus the rapid clearance, the same
                    ' quantity as sngMachiningDepth.
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & myFabrication.signZ & Format(myFabrication.dblToolZeroAboveStockRoughing - myFabrication.dblRapidToAboveStockRoughing, "#0.0000")) & myFabrication.strNCEOB)

                    'Lower to the cut depth
                    stmWriter.WriteLine(myFabrication.strNCCommentStart & "Lower the " & myFabrication.cncZ & " axis" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                    ' In this combined branch the inner cut then runs at dblFeedRateRoughing, the
                    ' same feed as the outer cut.
                    stmWriter.WriteLine(myFabrication.strLinePreString & "G01 " & myFabrication.cncZ & myFabrication.signZ & Format(sngDepth, "#0.0000") & " F" & Format(myFabrication.dblFeedRateZ, "#0.00") & myFabrication.strNCEOB)

                    'Set the feed rate
                    stmWriter.WriteLine(myFabrication.strLinePreString & " F" & Format(myFabrication.dblFeedRateRoughing, "#0.00") & myFabrication.strNCEOB)

                    ' The inner contour's arc or straight choice uses the same
                    ' dblTranslatingOffset test as the outer half of this pass.
                    If Math.Abs(myPath.dblTranslatingOffset) < 0.0001 Then
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER TO CENTER OF INNER PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_End, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_End, "#0.0000") & " " & myFabrication.cncI & Format((sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                        'Cut around the inner perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutInnerSurface("") & myFabrication.strNCEOB)

                        ' The inner lead-out reuses the direction table and returns to the inner
                        ' start.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " ARC THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        If intClimb > 0 Then
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                'CNC cutting operation Deck-side side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            Else
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            End If
                        Else
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                stmWriter.Write(myFabrication.strLinePreString & "G02 ")
                            Else
                                'CNC cutting operation Top side of stock
                                stmWriter.Write(myFabrication.strLinePreString & "G03 ")
                            End If
                        End If
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_Start, "#0.0000") & " " & myFabrication.cncI & Format((-sngRadiusOuter / 2), "#0.0000") & " " & myFabrication.cncJ & Format(0, "#0.0000") & myFabrication.strNCEOB)

                    Else
                        'Cut around the inner perimeter
                        stmWriter.WriteLine(myFabrication.strNCJump & myFabrication.strRoughCutInnerSurface("") & myFabrication.strNCEOB)

                        ' The straight inner return in this combined branch carries the roughing
                        ' feed as an F word, matching the outer return above.
                        stmWriter.WriteLine(myFabrication.strNCCommentStart & " MOVE THE CUTTER OUT OF THE INNER SURFACE TO CENTER OF PATH" & myFabrication.strNCCommentEnd & myFabrication.strNCEOB)
                        ' The feed comes from ToString, so it is not rounded to two decimals as
                        ' the formatted feed line is.
                        stmWriter.WriteLine(myFabrication.cncX & Format(sngInnerX_Start, "#0.0000") & " " & myFabrication.cncY & Format(sngInnerY_Start, "#0.0000") & " F" & myFabrication.dblFeedRateRoughing.ToString & myFabrication.strNCEOB)
                    End If

                    'Retract the tool to the start_z position
                    stmWriter.WriteLine(myFabrication.strLinePreString & myFabrication(" " & myFabrication.cncZ & "0.0") & myFabrication.strNCEOB)

            End Select
        Next
        ' Setting the local variable to Nothing drops only this method's reference. The caller's
        ' myFab still refers to the same object.
        myFabrication = Nothing
    End Sub

End Module
