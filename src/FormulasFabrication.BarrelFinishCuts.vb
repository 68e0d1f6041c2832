' Generates the finishing NC program for a path milled into a cylindrical blank and writes it line
' by line to the given StreamWriter. An outer loop steps through the depth cuts, and an inner loop
' steps through the stock-removal passes at each depth. Each pass recomputes offset points for the
' path's first and last segments with GetSegmentData and CalcOffsets, then feeds to depth. The
' chosen surfaces, mill direction, path surface and blank rotation pick G02 or G03 and decide
' which end-of-path offset row gives each arc's X values. Arcs lead the cutter into and out of
' each surface, and the cutting itself is written as jumps to subprograms named by the Fabrication
' settings.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports Statements "

Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeDraft
Imports BraleNex.GeneralRoutines

#End Region

Partial Module FormulasFabrication

#Region " Methods "

#Region " BarrelCuts "

    ''' <summary>
    ''' Every block ends with strNCEOB, and every NC comment is wrapped in strNCCommentStart and
    ''' strNCCommentEnd, so comment and end-of-block syntax come from myFab. stmWriter is written to
    ''' but neither flushed nor closed here, so the caller keeps ownership of it. For dual-follower
    ''' paths the arc X values are shifted by half the follower separation. When both surfaces are
    ''' cut with dual followers, Z is raised and lowered again between the upper and lower cuts.
    ''' </summary>
    Public Sub BarrelCutsFinish(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal sngCutterDiameter As Single, ByVal myClimb As enmMillDirection)

        ' Cutter offset radius handed to CalcOffsets. It is recomputed each pass from the path
        ' width, the finishing tool diameter and the stock still left for that pass.
        Dim sngRadius As Single
        Dim lngCounter As Long
        ' Depth for the current depth cut. Every offset pass within that cut feeds to this same
        ' value before writing its arcs.
        Dim Z_Value As Single
        ' Declared Single, so the pass fraction below divides in floating point. intpass.ToString
        ' gives "1", "2" and so on for the subprogram index.
        Dim intpass As Single
        ' Finishing stock still left after the current pass. It shrinks to zero on the last pass,
        ' so the last pass cuts at the full offset radius.
        Dim sngOffset As Single
        ' Offset rows for the path's first segment. Only row 0, the start of the path, is read
        ' here, in columns 1, 4 and 7.
        Dim dblOffsetValues1(,) As Double = Nothing
        ' Offset rows for the path's last segment. Only row T1, its final row, is read here, again
        ' in columns 1, 4 and 7.
        Dim dblOffsetValues2(,) As Double = Nothing
        Dim sngX1 As Single
        ' End X of the arc being written. Upper-surface arcs pair column 1 with column 4, and
        ' lower-surface arcs pair column 1 with column 7.
        Dim sngX2 As Single
        ' Arc start Y. It is always set to the path's translating offset, the same value as sngY2.
        Dim sngY1 As Single
        ' Arc end Y. It is set the same as sngY1, so every arc written here stays at one Y.
        Dim sngY2 As Single
        Dim sngX As Single
        Dim sngY As Single
        Dim sngXOffset As Single
        ' J word of each arc. Because sngY1 and sngY2 are always equal, it always comes out as 0.
        Dim sngYOffset As Single
        ' Point buffer passed from GetSegmentData into CalcOffsets. The same variable is used
        ' again for the first and the last segment in every pass.
        Dim dblPointsDual(,) As Double = Nothing
        ' First segment of the path. Its offsets supply the start-of-path arc X values through row
        ' 0.
        Dim mySegment As CamPathSegment
        ' Last segment of the path. Its offsets supply the end-of-path arc X values through row
        ' T1.
        Dim myLastSegment As CamPathSegment
        Dim sngLastX As Double
        Dim blnFirstPart As Boolean

        ' colSegments is read at 1 and at Count. With a single segment, mySegment and
        ' myLastSegment are the same object and both offset arrays come from it.
        mySegment = CType(myPath.colSegments(1), CamPathSegment)
        myLastSegment = CType(myPath.colSegments(myPath.colSegments.Count), CamPathSegment)
        sngLastX = mySegment.dblStartOffset
        ' The path's blank must convert to CamBlankCylinder, because CType on an incompatible
        ' object throws InvalidCastException. Its diameter and rotation direction are read
        ' throughout the method.
        Dim myBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)
        ' The raise between passes goes to the tool zero, or above the blank when Z is measured from
        ' the rotary axis.
        Dim strRaiseZ As String = If(myFab.i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves, Format(myBlank.dblBlankDiameter / 2 + myFab.dblToolZeroAboveStockFinishing, "#0.0000"), "0.0")

        'Take a value of half the dual follower separation for use when dual followers
        'are being used.
        Dim sngOneHalfDual As Single = CSng(myPath.dblDualFollowerSeparation / 2)

        ' Inside this block every dotted name reads a setting or helper of myFab, including the
        ' axis letters, sign, feeds and subprogram names.
        With myFab
            ' The opening rapid is written once, before any depth cut. Later depth cuts begin from
            ' wherever the previous pass left the cutter.
            stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)
            If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                ' Z is measured from the rotary axis here, so the rapid height is the blank radius
                ' plus the rapid clearance. A 2.0 diameter with 0.1 clearance gives 1.1000.
                stmWriter.WriteLine(.strLinePreString & .r_rapidZ(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            Else 'Rotary Zero is at -2 since the barrel will stick out of the chuck by 1.5"
                ' With Z measured from the tool zero, the rapid height is the tool-zero height
                ' less the rapid clearance. Values of 0.5 and 0.1 give 0.4000.
                stmWriter.WriteLine(.strLinePreString & .r_rapidZ(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
            End If

            'Cut the barrel for the number of depth cuts desired

            For lngCounter = 1 To CLng(.intDepthCutsFinishing)

                ' Both branches step the depth evenly by lngCounter over the count, and "/"
                ' divides in floating point. From the rotary axis, a 2.0 diameter, 0.1 path depth
                ' and 2 cuts give 1.0 - 0.05 = 0.95, then 0.90. From the tool zero, the same depth
                ' and cuts with a 0.5 tool zero give 0.55, then 0.60. If the count is 0 or less,
                ' the loop never runs and only the opening rapid is written.
                If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                    'Go to the Z depth for this pass
                    Z_Value = CSng(myBlank.dblBlankDiameter / 2 - myPath.dblPathDepth * (lngCounter / .intDepthCutsFinishing))
                Else
                    'Go to the Z depth at max diameter for this pass
                    Z_Value = CSng(myPath.dblPathDepth * lngCounter / .intDepthCutsFinishing + .dblToolZeroAboveStockFinishing)
                End If

                'For each depth, start a separate offset pass
                If myPath.isDualFollower Then

                    ' Dual-follower branch. Every pass recomputes offsets and feeds to Z_Value
                    ' again. If intNumberofPassesFinishing is 0 or less, nothing is written for
                    ' this depth.
                    For intpass = 1 To .intNumberofPassesFinishing

                        ' Stock left shrinks linearly to zero. A stock of 0.02 over 4 passes gives
                        ' 0.015, 0.010, 0.005 and 0.000.
                        sngOffset = CSng(.dblStockforFinishing - .dblStockforFinishing * (intpass / .intNumberofPassesFinishing))
                        ' Offset radius is half the path width, less half the tool, less the
                        ' remaining stock. Width 0.5, tool 0.25 and 0.015 stock give 0.25 - 0.125
                        ' - 0.015 = 0.11, and the last pass reaches 0.125.
                        sngRadius = CSng(myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngOffset)

                        '****************************************************************
                        'Get barrel points for offsets for all segments desired
                        '****************************************************************

                        blnRecalculate = True
                        ' blnRecalculate is not declared in this method, so it is state shared
                        ' beyond it, and it is set to True before each GetSegmentData call. This
                        ' call and the CalcOffsets call after it form a pair that must stay in
                        ' this order, because dblPointsDual passes from the first into the second.
                        GetSegmentData(myPath, mySegment, dblPointsDual, mySegment.enmPrecision, 0, True, True)
                        ' Offsets at sngRadius for the first segment go into dblOffsetValues1.
                        ' Both segments use the same radius, so the start row and the end row
                        ' belong to the same pass.
                        CalcOffsets(myPath.objBlank, myPath, mySegment, dblPointsDual, dblOffsetValues1, 0, sngRadius, True)

                        ' Set again before the second GetSegmentData call, so the last segment
                        ' gets the same setting as the first.
                        blnRecalculate = True
                        ' Passes the same dblPointsDual again, this time for the last segment. The
                        ' first segment's results are already held in dblOffsetValues1.
                        GetSegmentData(myPath, myLastSegment, dblPointsDual, myLastSegment.enmPrecision, 0, True, True)
                        ' dblOffsetValues2 receives the last segment's offsets. Only its final row
                        ' is read below.
                        CalcOffsets(myPath.objBlank, myPath, myLastSegment, dblPointsDual, dblOffsetValues2, 0, sngRadius, True)

                        ' Last row index of dblOffsetValues2, taking 16 values per row. For
                        ' example, 160 elements give 160 / 16 - 1 = 9. CInt rounds any fractional
                        ' result.
                        Dim T1 As Integer = CInt(dblOffsetValues2.Length / 16 - 1)

                        ' Feeds Z down to this depth at the Z feed rate at the start of every
                        ' pass. This means each pass's arcs begin at the current depth cut.
                        stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(Z_Value, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        ' A block holding only an F word switches the modal feed to the finishing
                        ' rate for the arcs and subprogram cuts that follow.
                        stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                        ' A cut-surface value outside the four cases handled here leaves the pass
                        ' with only the Z feed block and the F block.
                        Select Case .a_Surfaces_to_Cut
                            ' Center_only writes no arcs and no X moves. The cutter stays where
                            ' the previous move left it.
                            Case enmCutSurface.Center_only

                                stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                ' The center subprogram name takes no pass index, so every pass
                                ' and every depth cut jumps to the same subprogram.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutCenter & .strNCEOB)

                            ' Both surfaces with dual followers, in this order: arc in and cut the
                            ' upper surface, then arc out. Next, raise Z, rapid across and lower Z
                            ' again. Finally, arc in and cut the lower surface, arc out and raise.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces

                                'Move the cutter arc in from X outside to the desired X
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Top and Outer Radius:  Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling, a clockwise blank enters at the start
                                    ' of the path (row 0 of the first segment). A
                                    ' counter-clockwise blank enters at the end (row T1 of the
                                    ' last segment).
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    End If
                                Else
                                    'Top and Outer Radius:  Counter-Clockwise - Mill Up
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Mill-up swaps the ends. A clockwise blank now enters at row
                                    ' T1 of the last segment, and a counter-clockwise one at row 0
                                    ' of the first.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    End If
                                End If

                                ' Y is the translating offset at both ends, which makes the J word
                                ' below zero.
                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(sngX2 - sngOneHalfDual, "#0.0000") & " " & myFab.cncY & Format(sngY2, "#0.0000") & " " & myFab.cncI & Format(sngXOffset, "#0.0000") & " " & myFab.cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)
                                ' Each offset pass jumps to the subprogram of its own pass, as in the
                                ' single-surface cases.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intpass.ToString) & .strNCEOB)
                                ' The exit arc runs from column 4 back to column 1. It is read
                                ' from the opposite end of the path to the entry arc.
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE UPPER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top:  Outer
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' Same G02/G03 rule as the entry arc: climb milling on a
                                        ' Top path gives G02, otherwise G03.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Columns are swapped relative to the entry. X1 is now the
                                    ' column-4 value, and X2 is the column-1 value the cutter
                                    ' returns to.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                Else
                                    '*Top and Outter Radius*
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                    ' Mill-up again swaps ends. A clockwise blank exits at row 0
                                    ' of the first segment, and a counter-clockwise one at row T1
                                    ' of the last.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' No prefix is written here, because the G02/G03 Write above
                                ' already began the block. The end X again has half the dual
                                ' separation subtracted.
                                stmWriter.WriteLine(myFab.cncX & Format(sngX2 - sngOneHalfDual, "#0.0000") & " " & myFab.cncY & Format(sngY2, "#0.0000") & " " & myFab.cncI & Format(sngXOffset, "#0.0000") & " " & myFab.cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                                'Now cut the lower surface from 0,0,0
                                stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER TO MOVE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Z goes to 0.0, the tool zero, or above the blank when Z is
                                ' measured from the rotary axis, before the rapid X move below,
                                ' so the cutter leaves the groove before traversing. This Z word
                                ' is written without signZ.
                                stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1) + sngOneHalfDual)
                                        sngX2 = CSng(dblOffsetValues1(0, 7) + sngOneHalfDual)
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1) + sngOneHalfDual)
                                        sngX2 = CSng(dblOffsetValues2(T1, 7) + sngOneHalfDual)
                                    End If
                                Else 'Mill Up
                                    ' Under mill-up, a clockwise blank uses row T1 of the last
                                    ' segment and a counter-clockwise one uses row 0 of the first,
                                    ' the reverse of climb milling.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1) + sngOneHalfDual)
                                        sngX2 = CSng(dblOffsetValues2(T1, 7) + sngOneHalfDual)
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1) + sngOneHalfDual)
                                        sngX2 = CSng(dblOffsetValues1(0, 7) + sngOneHalfDual)
                                    End If
                                End If

                                'Move the cutter to the min X  to start the lower surface works 0 value
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER OF THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Rapids at the raised Z to the lower arc's start X with Y at
                                ' zero, so the cutter is positioned before it comes back down into
                                ' the blank.
                                stmWriter.WriteLine("G00 " & .cncX & Format(sngX1, "#0.0000") & " " & .cncY & "0.0000" & .strNCEOB)


                                ' Repeats the opening rapid, so the cutter comes down to the same
                                ' clearance height before feeding into the lower surface.
                                stmWriter.WriteLine(.strNCCommentStart & "RAPID LOWER THE " & .cncZ & " AXIS" & .strNCCommentEnd & .strNCEOB)

                                ' Uses the same two clearance formulas as the opening rapid,
                                ' chosen by where Z is measured from.
                                If .i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves Then
                                    stmWriter.WriteLine(.strLinePreString & .r_rapidZ(" " & .cncZ & .signZ & Format(myBlank.dblBlankDiameter / 2 + .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                                Else 'Rotary Zero is at -2 since the barrel will stick out of the chuck by 1.5"
                                    stmWriter.WriteLine(.strLinePreString & .r_rapidZ(" " & .cncZ & .signZ & Format(.dblToolZeroAboveStockFinishing - .dblRapidToAboveStockFinishing, "#0.0000")) & .strNCEOB)
                                End If

                                'Lower the Z axis to the current Z_Value for this pass
                                stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)

                                'Lower the Z axis now by Z Value then perform the arc 
                                'This allow a test of the cutter to verify that the cut is inside the blank
                                stmWriter.WriteLine(.strLinePreString & "G01 " & .cncZ & .signZ & Format(Z_Value, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                                ' Restores the finishing feed after the Z feed, so the lower arc
                                ' and the subprogram do not run at dblFeedRateZ.
                                stmWriter.WriteLine(.strLinePreString & " F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                                ' From here the lower surface follows the same order as the upper
                                ' surface: arc in, jump to the subprogram, arc out.
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                'Move the cutter into the desired X1 value
                                'The direction to arc in from X min to X axis 0
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Bottom and Inner Radius:  Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' The G-code choice matches the upper arcs: climb milling
                                        ' on a Top path gives G02, otherwise G03. The X values
                                        ' were already chosen before the raise.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                Else
                                    'Bottom and Inner Radius:  Counter-Clockwise - Mill Up
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The end X is written as sngX2 with no further shift, because the
                                ' half separation was already added when X2 was read.
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format(sngX2, "#0.0000") & " " & myFab.cncY & Format(sngY2, "#0.0000") & " " & myFab.cncI & Format(sngXOffset, "#0.0000") & " " & myFab.cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                                ' Jumps to the lower-surface subprogram for this pass, indexed by
                                ' intpass in the same way as the upper one.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intpass.ToString) & .strNCEOB)
                                ' The exit arc reuses the X1 and X2 from the lower entry instead
                                ' of reading a new row. As a result it returns to X1 at the same
                                ' end of the path.
                                stmWriter.WriteLine(.strNCCommentStart & " ARC THE CUTTER OUT OF THE LOWER SURFACE TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Bottom and Inner Radius:  Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' Same G02/G03 rule again, since the arc direction depends
                                        ' only on the mill direction and the path surface.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If

                                Else
                                    'Bottom and Inner Radius:  Counter-Clockwise - Mill Up
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                ' The negated half-span makes this arc reverse the entry. The
                                ' entry from 1.35 to 1.05 had I = -0.15, so the exit from 1.05
                                ' back to 1.35 gets I = 0.15, the same center.
                                sngXOffset = CSng(-(sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' Writes sngX1 as the end point, which brings the cutter back to
                                ' where the lower entry began.
                                stmWriter.WriteLine(myFab.cncX & Format(sngX1, "#0.0000") & " " & myFab.cncY & Format(sngY2, "#0.0000") & " " & myFab.cncI & Format(sngXOffset, "#0.0000") & " " & myFab.cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                                stmWriter.WriteLine(.strNCCommentStart & "RAISE THE CUTTER" & .strNCCommentEnd & .strNCEOB)
                                ' Only this case raises the cutter at the end of each offset pass,
                                ' so the next pass's G01 at the top of the loop feeds down from
                                ' there. The other cases stay at depth between passes.
                                stmWriter.WriteLine("G00 " & .cncZ & strRaiseZ & .strNCEOB)

                            ' Upper surface only: arc in at one end, cut through the pass-indexed
                            ' subprogram, then arc out at the other end of the path.
                            Case enmCutSurface.Upper_or_Outer_Surface_Only

                                'Move the cutter arc in from X outside to the desired X
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Top and Outer Radius:  Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' Climb milling on a Top path gives G02, otherwise G03, as
                                        ' in the other cases.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling, a clockwise blank enters at row 0 of
                                    ' the first segment and a counter-clockwise one at row T1 of
                                    ' the last.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    End If
                                Else
                                    'Top and Outer Radius:  Counter-Clockwise - Mill Up
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                    ' Mill-up reverses the ends used under climb milling.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                ' I = (X2 - X1) / 2 again. J is zero because both Y values equal
                                ' the translating offset.
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The end X has half the dual separation subtracted, the same
                                ' shift as the upper entry in the combined case.
                                stmWriter.WriteLine(.cncX & Format(sngX2 - sngOneHalfDual, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                                'Now cut the upper surface back to 0,0
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Jumps to the upper-surface subprogram for this pass, so each
                                ' offset pass runs its own subprogram.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intpass.ToString) & .strNCEOB)
                                ' Exit arc: the columns are reversed and read from the other end
                                ' of the path, ending back at the column-1 X.
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top and Outer Radius
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling, a clockwise blank exits at row T1 of
                                    ' the last segment, the end opposite to its entry.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                Else
                                    'Top and Outer Radius
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                    ' Under mill-up, a clockwise blank exits at row 0 of the first
                                    ' segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The exit end X also has half the separation subtracted, so the
                                ' entry and the exit use the same shift.
                                stmWriter.WriteLine(.cncX & Format(sngX2 - sngOneHalfDual, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                            ' Lower surface only. Here the ends are swapped compared with the
                            ' upper case: under climb milling, a clockwise blank enters at row T1
                            ' of the last segment.
                            Case enmCutSurface.Lower_or_Inner_Surface_Only

                                'Now cut the lower surface from 0,0,0
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If

                                    ' Columns 1 and 7 give the inner-side arc. No dual shift is
                                    ' added to these X values; the shift is applied only to the
                                    ' written end point.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    End If
                                Else
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                    ' Under mill-up, a clockwise blank enters at row 0 of the
                                    ' first segment, and a counter-clockwise one at row T1 of the
                                    ' last.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                stmWriter.WriteLine(.cncX & Format(sngX2 + sngOneHalfDual, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Jumps to the lower-surface subprogram for this pass.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intpass.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LOWER CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' Same G02/G03 choice as the entry arc.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If

                                    ' Exit arc from column 7 back to column 1, taken from the end
                                    ' of the path opposite to the entry.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                Else
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If

                                    ' Mill-up reverses the exit end as well.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The exit end X also gets half the separation added, matching the
                                ' entry.
                                stmWriter.WriteLine(.cncX & Format(sngX2 + sngOneHalfDual, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                        End Select 'End select for Cut surfaces loop

                    Next intpass

                Else 'Single follower

                    ' Single-follower branch. It uses the same pass and offset scheme, but no arc
                    ' X value is shifted by the follower separation.
                    For intpass = 1 To .intNumberofPassesFinishing

                        ' Same stock schedule as the dual branch. A stock of 0.02 over 2 passes
                        ' gives 0.01, then 0.00.
                        sngOffset = CSng(.dblStockforFinishing - .dblStockforFinishing * (intpass / .intNumberofPassesFinishing))
                        ' Same radius formula. Width 0.5, tool 0.25 and 0.01 stock give 0.115,
                        ' then 0.125.
                        sngRadius = CSng(myPath.dblPathWidth / 2 - .dblToolDiameterFinishing / 2 - sngOffset)

                        '****************************************************************
                        'Get barrel points for offsets for all segments desired
                        '****************************************************************

                        blnRecalculate = True
                        ' Each pass regenerates points and offsets for the first segment, even
                        ' though the same radius recurs at every depth cut.
                        GetSegmentData(myPath, mySegment, dblPointsDual, mySegment.enmPrecision, 0, True, True)
                        CalcOffsets(myPath.objBlank, myPath, mySegment, dblPointsDual, dblOffsetValues1, 0, sngRadius, True)

                        ' Set again before the last segment's call, as in the dual branch.
                        blnRecalculate = True
                        GetSegmentData(myPath, myLastSegment, dblPointsDual, myLastSegment.enmPrecision, 0, True, True)
                        ' Offsets for the last segment. Only its final row is read below.
                        CalcOffsets(myPath.objBlank, myPath, myLastSegment, dblPointsDual, dblOffsetValues2, 0, sngRadius, True)

                        ' Last row index, taking 16 values per row. For example, 80 elements give
                        ' 80 / 16 - 1 = 4.
                        Dim T1 As Integer = CInt(dblOffsetValues2.Length / 16 - 1)


                        ' Feeds to this depth at the Z rate at the start of each pass.
                        stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format(Z_Value, "#0.0000") & " F" & Format(.dblFeedRateZ, "#0.00") & .strNCEOB)
                        ' Sets the finishing feed for the moves that follow.
                        stmWriter.WriteLine(" F" & Format(.dblFeedRateFinishing, "#0.00") & .strNCEOB)

                        ' Cut-surface values not listed here write nothing after the two feed
                        ' blocks.
                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_only
                                stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                                ' Jumps to the same center subprogram for every pass and depth,
                                ' with no pass index.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutCenter & .strNCEOB)

                            ' Upper surface only, single follower. It follows the same arc-in,
                            ' jump, arc-out order as the dual case, but X is written unshifted.
                            Case enmCutSurface.Upper_or_Outer_Surface_Only

                                'Move the cutter arc in from X outside to the desired X
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Top and Outer Radius:  Clockwise - Climb
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling, a clockwise blank enters at row 0 of
                                    ' the first segment, and a counter-clockwise one at row T1 of
                                    ' the last.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    End If
                                Else
                                    'Top and Outer Radius:  Counter-Clockwise - Mill Up
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Mill-up reverses which end the entry arc uses.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' Continues the G02/G03 block; the end X is the raw column-4
                                ' value. From 1.20 to 1.50, this writes I0.1500 J0.0000.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)
                                'Now cut the upper surface back to 0,0
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Jumps to the upper-surface subprogram for this pass.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intpass.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top and Outer Radius
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' The exit arc reads the reversed columns from the opposite
                                    ' end of the path to the entry.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                Else
                                    'Top and Outer Radius
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Under mill-up, a clockwise blank exits at row 0 of the first
                                    ' segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                            ' Lower surface only. Under climb milling, a clockwise blank enters at
                            ' row T1 of the last segment, the opposite end to the upper-only case.
                            Case enmCutSurface.Lower_or_Inner_Surface_Only

                                'Now cut the lower surface from 0,0,0
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    End If
                                Else
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Under mill-up, a clockwise blank enters at row 0 of the
                                    ' first segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The end X is the raw column-7 value; without dual followers, no
                                ' half-separation shift applies.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "FINISH CUT THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Jumps to the lower-surface subprogram for this pass.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intpass.ToString) & .strNCEOB)
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LOWER CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling with a clockwise blank, the exit runs
                                    ' from column 7 back to column 1 at row 0 of the first
                                    ' segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                Else
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Mill-up reverses the exit end.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' Completes the exit arc, ending at the column-1 X.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                            ' Both surfaces with a single follower. The cutter never rises between
                            ' the surfaces; one arc carries it from the upper surface straight
                            ' into the lower one.
                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                                'Move the cutter arc in from X outside to the desired X
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER TO THE UPPER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the outermost radius on a "TOP" path face
                                '****************************************************************

                                'Cutter should be on an Outer Radius on a "TOP" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Top and Outer Radius:  Clockwise - Climb
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Entry rows match the upper-only case: row 0 of the first
                                    ' segment for climb milling with a clockwise blank.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    End If
                                Else
                                    'Top and Outer Radius:  Counter-Clockwise - Mill Up
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 1))
                                        sngX2 = CSng(dblOffsetValues2(T1, 4))
                                    Else
                                        'Counter-Clockwise:  Outer Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 1))
                                        sngX2 = CSng(dblOffsetValues1(0, 4))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' The end X is the column-4 value. No exit arc follows the upper
                                ' jump; the transfer arc below takes its place.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                                'Now cut the upper surface back to 0,0
                                stmWriter.WriteLine(.strNCJump & .strFinishCutUpperSurface(intpass.ToString) & .strNCEOB)


                                'Now cut the lower surface from 0,0,0
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER FROM THE UPPER SURFACE TO THE LOWER SURFACE" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        ' The transfer arc's G-code follows the same climb and
                                        ' path-surface rule.
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' The transfer arc runs from column 4 to column 7 at the end
                                    ' opposite to the entry. So under climb milling, a clockwise
                                    ' blank reads row T1 of the last segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    End If
                                Else
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Under mill-up, a clockwise blank uses row 0 of the first
                                    ' segment for the transfer.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 4))
                                        sngX2 = CSng(dblOffsetValues1(0, 7))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 4))
                                        sngX2 = CSng(dblOffsetValues2(T1, 7))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' Ends the transfer at the column-7 X. For example, from 1.50 to
                                ' 0.90 gives I-0.3000, a half circle of radius 0.30.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)
                                ' Lower-surface subprogram for this pass, started straight from
                                ' the transfer arc.
                                stmWriter.WriteLine(.strNCJump & .strFinishCutLowerSurface(intpass.ToString) & .strNCEOB)
                                ' The final exit arc runs from column 7 back to column 1 at the
                                ' same end of the path as the entry.
                                stmWriter.WriteLine(.strNCCommentStart & "ARC THE CUTTER OUT OF THE LAST CUT BACK TO 0,0,0" & .strNCCommentEnd & .strNCEOB)

                                '****************************************************************
                                'Start at the innermost radius on a "BOTTOM" path face
                                '****************************************************************

                                'Cutter should be on an Inner Radius on a "BOTTOM" path
                                If myClimb = enmMillDirection.Climb_Mill Then
                                    'Clockwise - Climb
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    End If
                                    ' Under climb milling, a clockwise blank exits at row 0 of the
                                    ' first segment, the same row the entry arc used.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    End If
                                Else
                                    'Top
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        stmWriter.Write(.strLinePreString & "G03 ")
                                    Else
                                        stmWriter.Write(.strLinePreString & "G02 ")
                                    End If
                                    ' Under mill-up, a clockwise blank exits at row T1 of the last
                                    ' segment.
                                    If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                        'Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues2(T1, 7))
                                        sngX2 = CSng(dblOffsetValues2(T1, 1))
                                    Else
                                        'Counter-Clockwise:  Inner Radius
                                        sngX1 = CSng(dblOffsetValues1(0, 7))
                                        sngX2 = CSng(dblOffsetValues1(0, 1))
                                    End If
                                End If

                                sngY1 = CSng(myPath.dblTranslatingOffset)
                                sngY2 = CSng(myPath.dblTranslatingOffset)
                                sngXOffset = CSng((sngX2 - sngX1) / 2)
                                sngYOffset = CSng((sngY2 - sngY1) / 2)

                                ' Completes the exit arc at the column-1 X, so the next pass
                                ' starts its Z feed from there.
                                stmWriter.WriteLine(.cncX & Format(sngX2, "#0.0000") & " " & .cncY & Format(sngY2, "#0.0000") & " " & .cncI & Format(sngXOffset, "#0.0000") & " " & .cncJ & Format(sngYOffset, "#0.0000") & .strNCEOB)

                        End Select 'End select for Cut surfaces loop

                    Next intpass

                End If  'Termination of the logic for dual or single followers

            Next lngCounter

        End With


    End Sub

#End Region

#End Region

End Module
