' Turns a cam path on a cylindrical blank into G-code for the X, Y and rotary A axes, writing one
' output line per sample row. It first picks a traversal direction from the blank's rotation, the
' surface being cut and the milling direction, then walks the path's segments first-to-last or
' last-to-first. Before reading each segment, it calls GetSegmentData and then CalcOffsets, which
' refresh the arrays o and db. X comes from a db column, Y from a db column minus row 12 of o, and
' A from row 1 of o. Moves are written either as plain lines or as G93 inverse-time lines, whose F
' word depends on the distance from the previous point.
Option Strict Off
Option Explicit On

Imports SolidEdgeConstants
Imports SolidEdgeFramework
Imports viz = BraleNex.Default1

Partial Module FormulasFabrication


    ''' <summary>
    ''' stmWriter receives the output text; myFab supplies the axis letters, line prefix,
    ''' end-of-block text and the G93 switch. db is indexed as a table of 16 columns, and its row
    ''' count sets how many lines each segment emits. intDualSurface matters only when the path is a
    ''' dual follower, and myFeedRate is used only in the G93 branch.
    ''' </summary>
    Public Sub Process_G_Code_XYA_Barrel_SwingingArm(ByVal stmWriter As IO.StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal enmMillDir As enmMillDirection, ByVal CutterOffset As Single, ByVal mySurface As CutSurface, ByVal intDualSurface As Integer, ByVal db(,) As Double, ByVal myFeedRate As Double)
        ' dblOldY holds the previous X and dblOldB the previous Y, so each G93 move can measure
        ' its length from the prior point; dblRate and dblDistanceInverseFeedRate also serve as
        ' scratch deltas.
        Dim dblOldC, dblNewC, dblOldX, dblY, dblOldY, dblNewX, dblNewY, dblDistance, dblDistanceInverseFeedRate, dblRate As Double
        Dim dz As Single
        Dim intpathDir As Integer
        Dim mySegment As CamPathSegment
        Dim UseRapid As Boolean
        Dim dblOldB As Double
        Dim i, intC As Integer
        ' intStart and intEnd are the db columns used for X and Y on dual-follower paths. They
        ' keep their default of 0 unless intDualSurface matches one of the three handled values.
        Dim intIndex, intStart, intEnd, intLimit As Short
        ' o stays Nothing until GetSegmentData runs for the first segment, so nothing may index it
        ' before that call.
        Dim o(,) As Double = Nothing
        'Cached Blank Info For Speed
        Dim myBlank As CamBlankCylinder = myPath.objBlank
        ' Maps rotation, surface and milling direction to intpathDir. A value of -1 walks the
        ' segments in collection order, and any other value walks them in reverse. For example, a
        ' clockwise blank cut on the Lower surface with conventional milling gives 1, so that case
        ' runs in reverse. If the rotation or surface matches no case, intpathDir stays 0 and the
        ' reverse branch is taken.
        Select Case myBlank.Direction_Rotation
            Case DirectionRotational.ClockWise
                Select Case mySurface
                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = -1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = 1
                        End Select
                    Case CutSurface.Lower
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = 1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = -1
                        End Select
                    Case CutSurface.Upper
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = -1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = 1
                        End Select
                End Select
            ' For counter-clockwise rotation, Center and Lower share one mapping and Upper is the
            ' inverse of it. For clockwise rotation, Center and Upper share the mapping and Lower
            ' is inverted.
            Case DirectionRotational.CounterClockWise
                Select Case mySurface
                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = -1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = 1
                        End Select
                    Case CutSurface.Lower
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = -1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = 1
                        End Select
                    Case CutSurface.Upper
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intpathDir = 1
                            Case enmMillDirection.Climb_Mill
                                intpathDir = -1
                        End Select
                End Select
        End Select
        ' intLimit is the first row read in forward walks. It starts at 0 for the first segment
        ' and becomes 1 afterwards, which skips row 0 of each later segment.
        intLimit = 0

        ' Dual-follower paths read X and Y from columns chosen by intDualSurface, not by
        ' mySurface. For example, intDualSurface 2 gives X from column 7 and Y from column 15.
        If myPath.isDualFollower Then
            If intDualSurface = 0 Then
                intStart = 1
                intEnd = 15
            ElseIf intDualSurface = 2 Then
                intStart = 7
                intEnd = 15
            ElseIf intDualSurface = 3 Then
                intStart = 4
                intEnd = 15
            End If
            ' Forward walk: segments are taken in collection order, and rows are read from
            ' intLimit up to the last row.
            If intpathDir = -1 Then
                For Each mySegment In myPath.colSegments
                    viz.blnRecalculate = True ''force recalcdata since Nearest point includes offset 
                    ' Because the loop below reads o and db, these two calls must run in this
                    ' order for every segment before any row is read.
                    GetSegmentData(myPath, mySegment, o, mySegment.enmPrecision, intDualSurface, True, True)
                    CalcOffsets(myPath.objBlank, myPath, mySegment, o, db, intDualSurface, CutterOffset, True)
                    ' For an enum, GetHashCode gives its underlying integer value, so intIndex is
                    ' the segment precision's numeric value.
                    intIndex = CType(mySegment.enmPrecision.GetHashCode, Short)
                    ' intC shifts the column read from o by the segment's start truncation angle
                    ' scaled by precision. For example, an angle of 30 with precision value 5
                    ' gives 30 * 10 / 5 = 60, so row dz reads column dz + 60 of o.
                    intC = CType(mySegment.dblStartTruncationAngle * 10 / intIndex, Integer)
                    dz = intLimit
                    ' Length / 16 is the row count of db when it is 16 columns wide. For example,
                    ' 592 elements give 37 rows, so dz runs up to 36.
                    Do While dz <= ((db.Length / 16) - 1)
                        ' The previous-point values are seeded only at row 0, which occurs only
                        ' for the first segment. Later segments start at row 1, so the last point
                        ' of the segment before carries over as the previous point.
                        If dz = 0 Then
                            dblOldC = -o(1, 1)
                            dblOldB = -o(12, dz + intC)
                            If mySurface = CutSurface.Center Then
                                dblOldY = db(1, 1)
                            ElseIf mySurface = CutSurface.Lower Then
                                dblOldY = db(1, 7)
                            ElseIf mySurface = CutSurface.Upper Then
                                dblOldY = db(1, 4)
                            End If
                        End If
                        ' The A value comes straight from row 1 of o at the shifted column.
                        dblNewC = o(1, dz + intC)
                        ' Y is the db column value, sign-flipped for some surface and rotation
                        ' pairs, minus row 12 of o at the same shifted column.
                        If mySurface = CutSurface.Center Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = db(dz, intEnd) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, intEnd) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Lower Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = -db(dz, intEnd) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, intEnd) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Upper Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = db(dz, intEnd) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = -db(dz, intEnd) - o(12, dz + intC)
                            End Select
                        End If
                        ' Without G93, the line is the prefix, X and Y at four decimals, the
                        ' end-of-block text, then the A word with a plus sign and one decimal.
                        If Not myFab.h_Use_G93 Then ''default to G94
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "+")
                            stmWriter.WriteLine(Format(dblNewC, "##0.0"))
                        Else
                            Dim myBlkCyl As CamBlankCylinder = objBlank
                            ' This is the arc length rolled by the A change: diameter times pi
                            ' times degrees over 360. For example, diameter 2 and a 90 degree
                            ' change give about 1.5708. The diameter is read from objBlank, not
                            ' from the cached myBlank.
                            dblDistance = myBlkCyl.dblBlankDiameter * Math.PI * (dblNewC - dblOldC) / 360
                            ' This is the change in X, since dblOldY holds the previous X.
                            dblDistanceInverseFeedRate = (dblNewX - dblOldY)
                            ' This is the change in Y from the previous point.
                            dblRate = (dblY - dblOldB)
                            ' The move length combines the arc, X and Y changes as one
                            ' straight-line distance.
                            dblDistance = Math.Sqrt((dblDistance ^ 2) + (dblDistanceInverseFeedRate ^ 2) + (dblRate ^ 2))
                            ' In inverse-time mode, F is feed rate divided by move length. For
                            ' example, a length of 1.5708 at feed 10 gives F about 6.3662. A
                            ' zero-length move divides by zero and yields infinity.
                            dblDistanceInverseFeedRate = 1 / (dblDistance / myFeedRate)
                            ' Each G93 line repeats G01 G93 and uses a minus sign on the A word,
                            ' unlike the plus sign in the forward G94 line.
                            stmWriter.Write("G01 G93 ")
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.Write(Format(dblNewC, "##0.0"))
                            stmWriter.WriteLine(" F" & Format(dblDistanceInverseFeedRate, "##0.0000"))
                        End If
                        ' These values are saved as the previous point for the next row, and also
                        ' for the first row of the next segment.
                        dblOldC = dblNewC
                        dblOldY = dblNewX
                        dblOldB = dblY
                        dz += 1
                    Loop
                    ' From now on, forward walks start each segment at row 1.
                    intLimit = 1
                Next
            Else
                ' Reverse walk: segments are taken from last to first by index, and rows from the
                ' last down to 0.
                For i = myPath.colSegments.Count To 1 Step -1
                    mySegment = CType(myPath.colSegments.Item(i), CamPathSegment)
                    viz.blnRecalculate = True ''force recalcdata since Nearest point includes offset 
                    GetSegmentData(myPath, mySegment, o, mySegment.enmPrecision, intDualSurface, True, True)
                    CalcOffsets(myPath.objBlank, myPath, mySegment, o, db, intDualSurface, CutterOffset, True)
                    intIndex = CType(mySegment.enmPrecision.GetHashCode, Short)
                    intC = CType(mySegment.dblStartTruncationAngle * 10 / intIndex, Integer)
                    ' Every segment starts at its last row, so the previous-point seed below runs
                    ' once per segment.
                    dz = ((db.Length / 16) - 1)
                    Do While dz >= 0
                        ' The seed uses the second-to-last row of o and db for the previous A and
                        ' X, and the current row for the previous Y.
                        If dz = (db.Length / 16) - 1 Then ''Could use objBlank.Arc 
                            dblOldC = o(1, ((db.Length / 16) - 2))
                            dblOldB = -o(12, dz + intC)
                            If mySurface = CutSurface.Center Then
                                dblOldY = db((db.Length / 16) - 2, 1)
                            ElseIf mySurface = CutSurface.Lower Then
                                dblOldY = db((db.Length / 16) - 2, 7)
                            ElseIf mySurface = CutSurface.Upper Then
                                dblOldY = db((db.Length / 16) - 2, 4)
                            End If
                        End If
                        ' In this dual-follower reverse walk, the segment's start truncation angle
                        ' is added to A, on top of the column shift intC.
                        dblNewC = o(1, dz + intC) + mySegment.dblStartTruncationAngle
                        If mySurface = CutSurface.Center Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = -db(dz, intEnd) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, intEnd) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Lower Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    ' Both arms of each start-versus-end offset test give the same
                                    ' Y here, so the sign depends only on surface and rotation.
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = -db(dz, intEnd) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = -db(dz, intEnd) - o(12, dz + intC)
                                    End If
                                Case DirectionRotational.CounterClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = db(dz, intEnd) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = db(dz, intEnd) - o(12, dz + intC)
                                    End If
                            End Select
                        ElseIf mySurface = CutSurface.Upper Then
                            dblNewX = db(dz, intStart)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = db(dz, intEnd) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = db(dz, intEnd) - o(12, dz + intC)
                                    End If
                                Case DirectionRotational.CounterClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = -db(dz, intEnd) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = -db(dz, intEnd) - o(12, dz + intC)
                                    End If
                            End Select
                        End If
                        ' Reverse walks write the A word with a minus sign in both the G94 and G93
                        ' forms.
                        If Not myFab.h_Use_G93 Then
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.WriteLine(Format(dblNewC, "##0.0"))
                        Else
                            Dim myBlkCyl As CamBlankCylinder = objBlank
                            ' These are the same inverse-time distance steps as in the forward
                            ' walk, now measured from the next-higher row because rows run
                            ' downward.
                            dblDistance = myBlkCyl.dblBlankDiameter * Math.PI * (dblNewC - dblOldC) / 360
                            dblDistanceInverseFeedRate = (dblNewX - dblOldY)
                            dblRate = (dblY - dblOldB)
                            dblDistance = Math.Sqrt((dblDistance ^ 2) + (dblDistanceInverseFeedRate ^ 2) + (dblRate ^ 2))
                            dblDistanceInverseFeedRate = 1 / (dblDistance / myFeedRate)
                            stmWriter.Write("G01 G93 ")
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.Write(Format(dblNewC, "##0.0"))
                            stmWriter.WriteLine(" F" & Format(dblDistanceInverseFeedRate, "##0.0000"))
                        End If
                        ' The previous point is carried to the next lower row. It is replaced by a
                        ' new seed when the next segment starts.
                        dblOldC = dblNewC
                        dblOldY = dblNewX
                        dblOldB = dblY
                        dz -= 1
                    Loop
                    intLimit = 1
                Next
            End If
        Else
            ' Non-dual paths use fixed columns chosen by surface: X from 1 for Center, 7 for
            ' Lower, 4 for Upper, and Y always from 15.
            If intpathDir = -1 Then
                For Each mySegment In myPath.colSegments
                    viz.blnRecalculate = True ''force recalcdata since Nearest point includes offset 
                    ' A dual-surface value of 0 is passed here, so the segment data and offsets
                    ' are built for the single-surface layout.
                    GetSegmentData(myPath, mySegment, o, mySegment.enmPrecision, 0, True, True)
                    CalcOffsets(myPath.objBlank, myPath, mySegment, o, db, 0, CutterOffset, True)
                    intIndex = CType(mySegment.enmPrecision.GetHashCode, Short)
                    intC = CType(mySegment.dblStartTruncationAngle * 10 / intIndex, Integer)
                    dz = intLimit
                    ' Rows run from intLimit to the last row, so only the first segment emits its
                    ' row 0.
                    Do While dz <= ((db.Length / 16) - 1)
                        If dz = 0 Then
                            ' This seed runs only at row 0 of the first segment, so the first G93
                            ' move is measured against these values.
                            dblOldC = -o(1, 1)
                            dblOldB = -o(12, dz + intC)
                            If mySurface = CutSurface.Center Then
                                dblOldY = db(1, 1)
                            ElseIf mySurface = CutSurface.Lower Then
                                dblOldY = db(1, 7)
                            ElseIf mySurface = CutSurface.Upper Then
                                dblOldY = db(1, 4)
                            End If
                        End If
                        dblNewC = o(1, dz + intC)
                        If mySurface = CutSurface.Center Then
                            ' For the Center surface, X is read from column 1, the same column its
                            ' row-1 seed uses.
                            dblNewX = db(dz, 1)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = db(dz, 15) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, 15) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Lower Then
                            ' For the Lower surface, X is read from column 7. Clockwise rotation
                            ' negates the column-15 value before o is subtracted.
                            dblNewX = db(dz, 7)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = -db(dz, 15) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, 15) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Upper Then
                            ' For the Upper surface, X is read from column 4. Here
                            ' counter-clockwise rotation negates the column-15 value.
                            dblNewX = db(dz, 4)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = db(dz, 15) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = -db(dz, 15) - o(12, dz + intC)
                            End Select
                        End If
                        ' Same two output forms as the dual forward walk: a plus sign on A without
                        ' G93, and a minus sign with it.
                        If Not myFab.h_Use_G93 Then ''default to G94
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "+")
                            stmWriter.WriteLine(Format(dblNewC, "##0.0"))
                        Else
                            Dim myBlkCyl As CamBlankCylinder = objBlank
                            ' Inverse-time length as above: arc from the A change plus the X and Y
                            ' changes, with F equal to feed over length.
                            dblDistance = myBlkCyl.dblBlankDiameter * Math.PI * (dblNewC - dblOldC) / 360
                            dblDistanceInverseFeedRate = (dblNewX - dblOldY)
                            dblRate = (dblY - dblOldB)
                            dblDistance = Math.Sqrt((dblDistance ^ 2) + (dblDistanceInverseFeedRate ^ 2) + (dblRate ^ 2))
                            dblDistanceInverseFeedRate = 1 / (dblDistance / myFeedRate)
                            stmWriter.Write("G01 G93 ")
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.Write(Format(dblNewC, "##0.0"))
                            stmWriter.WriteLine(" F" & Format(dblDistanceInverseFeedRate, "##0.0000"))
                        End If
                        dblOldC = dblNewC
                        dblOldY = dblNewX
                        dblOldB = dblY
                        dz += 1
                    Loop
                    ' Later segments start at row 1, so the shared row between segments is written
                    ' once.
                    intLimit = 1
                Next
            Else
                ' Non-dual reverse walk: segments run from last to first, with X and Y taken from
                ' the fixed surface columns.
                For i = myPath.colSegments.Count To 1 Step -1
                    mySegment = CType(myPath.colSegments.Item(i), CamPathSegment)
                    viz.blnRecalculate = True ''force recalcdata since Nearest point includes offset 
                    GetSegmentData(myPath, mySegment, o, mySegment.enmPrecision, 0, True, True)
                    CalcOffsets(myPath.objBlank, myPath, mySegment, o, db, 0, CutterOffset, True)
                    intIndex = CType(mySegment.enmPrecision.GetHashCode, Short)
                    intC = CType(mySegment.dblStartTruncationAngle * 10 / intIndex, Integer)
                    dz = ((db.Length / 16) - 1)
                    Do While dz >= 0
                        ' This seed runs at the top row of every segment in this walk. It takes A
                        ' and X from the second-to-last row.
                        If dz = (db.Length / 16) - 1 Then ''Could use objBlank.Arc 
                            dblOldC = o(1, ((db.Length / 16) - 2))
                            dblOldB = -o(12, dz + intC)
                            If mySurface = CutSurface.Center Then
                                dblOldY = db((db.Length / 16) - 2, 1)
                            ElseIf mySurface = CutSurface.Lower Then
                                dblOldY = db((db.Length / 16) - 2, 7)
                            ElseIf mySurface = CutSurface.Upper Then
                                dblOldY = db((db.Length / 16) - 2, 4)
                            End If
                        End If
                        ' Unlike the dual reverse walk, A here is the o value alone, with no
                        ' truncation angle added.
                        dblNewC = o(1, dz + intC)
                        If mySurface = CutSurface.Center Then
                            dblNewX = db(dz, 1)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    dblY = -db(dz, 15) - o(12, dz + intC)
                                Case DirectionRotational.CounterClockWise
                                    dblY = db(dz, 15) - o(12, dz + intC)
                            End Select
                        ElseIf mySurface = CutSurface.Lower Then
                            ' Lower surface in reverse: clockwise rotation negates the column-15
                            ' value and counter-clockwise does not, whichever offset is larger.
                            dblNewX = db(dz, 7)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = -db(dz, 15) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = -db(dz, 15) - o(12, dz + intC)
                                    End If
                                Case DirectionRotational.CounterClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = db(dz, 15) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = db(dz, 15) - o(12, dz + intC)
                                    End If
                            End Select
                        ElseIf mySurface = CutSurface.Upper Then
                            ' Upper surface in reverse: counter-clockwise rotation negates the
                            ' column-15 value and clockwise does not.
                            dblNewX = db(dz, 4)
                            Select Case myBlank.Direction_Rotation
                                Case DirectionRotational.ClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = db(dz, 15) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = db(dz, 15) - o(12, dz + intC)
                                    End If
                                Case DirectionRotational.CounterClockWise
                                    If (mySegment.dblStartOffset < mySegment.dblEndOffset) Then
                                        dblY = -db(dz, 15) - o(12, dz + intC) 'flip sides
                                    Else
                                        dblY = -db(dz, 15) - o(12, dz + intC)
                                    End If
                            End Select
                        End If
                        ' Both output forms write the A word with a minus sign in this reverse
                        ' walk.
                        If Not myFab.h_Use_G93 Then
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.WriteLine(Format(dblNewC, "##0.0"))
                        Else
                            Dim myBlkCyl As CamBlankCylinder = objBlank
                            ' Because rows run downward, each inverse-time distance is measured
                            ' from the next-higher row, or from the seed on the first row of a
                            ' segment.
                            dblDistance = myBlkCyl.dblBlankDiameter * Math.PI * (dblNewC - dblOldC) / 360
                            dblDistanceInverseFeedRate = (dblNewX - dblOldY)
                            dblRate = (dblY - dblOldB)
                            dblDistance = Math.Sqrt((dblDistance ^ 2) + (dblDistanceInverseFeedRate ^ 2) + (dblRate ^ 2))
                            dblDistanceInverseFeedRate = 1 / (dblDistance / myFeedRate)
                            stmWriter.Write("G01 G93 ")
                            stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblNewX, "#0.0000") & " " & myFab.cncY & Format(dblY, "#0.0000") & myFab.strNCEOB)
                            stmWriter.Write(" " & myFab.cncA & "-")
                            stmWriter.Write(Format(dblNewC, "##0.0"))
                            stmWriter.WriteLine(" F" & Format(dblDistanceInverseFeedRate, "##0.0000"))
                        End If
                        ' These values become the previous point for the next lower row of the
                        ' same segment.
                        dblOldC = dblNewC
                        dblOldY = dblNewX
                        dblOldB = dblY
                        dz -= 1
                    Loop
                    intLimit = 1
                Next
            End If
        End If
    End Sub

End Module
