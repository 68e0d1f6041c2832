' Turns the cam path for a rotating cylindrical blank into G-code lines written to a stream, one
' line per computed point. For each path segment, CamFormulas.GetSegmentData fills a
' rotation-angle table and CamFormulas.CalcOffsets fills a 16-column offset table. The X word
' comes from the cut surface's column, and the Y word from the translating offset or from column
' 12 or 15. A sign chosen from rotation direction, cut surface and milling direction decides
' whether segments and points are walked forwards with plus A words or backwards with minus ones.
' With G93 each line also carries an inverse-time feed measured from the previous point, so lines
' must be written in walk order.
Option Strict Off
Option Explicit On
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeFrameworkSupport
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Module FormulasFabrication
    ''' <summary>
    ''' myFeedRate is used only on the G93 branch, where it is divided by each move length. db is
    ''' read only after CalcOffsets has been called with it for the current segment. Each segment
    ''' needs at least two rows, because the previous point is seeded from a neighbouring row.
    ''' </summary>
    Public Sub Process_G_Code_Barrel(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal enmMillDir As enmMillDirection, ByVal CutterOffset As Single, ByVal mySurface As CutSurface, ByVal intDualSurface As Integer, ByVal db(,) As Double, ByVal myFeedRate As Double)
        'Comments: process Barrel code and write out

        Dim Last_A As Double
        Dim Last_P As Double
        Dim cX As Double
        Dim cY As Double
        Dim cA As Double
        Dim intNudge As Single
        Dim intStartingBin As Integer
        Dim intEndingBin As Integer
        Dim intIndex As Single
        Dim intHalfPass As Short
        Dim Tab_Rad As Single

        Dim sngOffsetRadius As Double
        Dim sngDepthOffset As Double
        Dim dblHypotenuse As Double
        Dim dblInverseTime(,) As Double
        Dim myPathSeg As CamPathSegment
        Dim dblA_Index As Double  'double ensures decimal precision
        Dim dblP_Index As Double  'double ensures decimal precision

        'TEST '
        Dim sngWidth As Single
        Dim myRadius As Double
        Dim intLoop As Integer
        Dim intOffsetValue As Integer
        Dim sngHalf_Separation As Single

        ' Both branches below set this scaler to zero, so subtracting it from column 7 and adding
        ' it to column 4 further down leaves those values as they are.
        Dim sngDblOffsetDepthScaler As Single
        Dim sngSingleOffsetDepthScaler As Single
        'set this depending on left/right  (all secondary follower work here be negative because we are to the left)
        If myPath.dblDualFollowerSeparation > 0.001 Then
            sngDblOffsetDepthScaler = 0
        Else
            sngDblOffsetDepthScaler = 0
        End If

        ' With Option Strict Off this is an implicit conversion, so a blank that is not a
        ' CamBlankCylinder raises an InvalidCastException here at run time.
        Dim cblank_cylinder As CamBlankCylinder
        cblank_cylinder = myPath.objBlank

        ' Clockwise: Center and Upper give -1 for conventional and 1 for climb, and Lower the
        ' reverse. Counter-clockwise: Center and Lower give -1 for conventional and 1 for climb,
        ' and Upper the reverse. If no case matches, intOffsetValue stays 0 and the backward walk
        ' below runs, just as for 1.
        If cblank_cylinder.Direction_Rotation = DirectionRotational.ClockWise Then
            Select Case mySurface  '-1=itr -- 1=otr
                Case CutSurface.Center
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = -1
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = 1
                    End Select
                Case CutSurface.Lower
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = 1
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = -1
                    End Select
                Case CutSurface.Upper
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = -1
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = 1
                    End Select
            End Select
        ElseIf cblank_cylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
            Select Case mySurface
                Case CutSurface.Center
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = -1
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = 1
                    End Select
                Case CutSurface.Lower
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = -1 'll left  ito -1 -> otr
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = 1 'cl right   ito 1 -> itr
                    End Select
                Case CutSurface.Upper
                    Select Case enmMillDir
                        Case enmMillDirection.Conventional_Mill
                            intOffsetValue = 1  'll right -> ito 1 -> itr
                        Case enmMillDirection.Climb_Mill
                            intOffsetValue = -1  'cl left -> ito -1 -> otr
                    End Select
            End Select
        End If

        'END TEST '


        'Conveyor Belt fabrication units / blank is rotating/ flat date point...
        'loop through path segments ... loop through arrays for each segment
        If intOffsetValue = -1 Then
            ' A value of -1 walks segments in collection order and each segment's rows from first
            ' to last, writing A words with a plus sign.
            For Each myPathSeg In myPath.colSegments
                Default1.blnRecalculate = True
                ' Fills dblInverseTime for this segment; its row 1, indexed by point, supplies the
                ' rotation angle written after the A word.
                Call CamFormulas.GetSegmentData(myPath, myPathSeg, dblInverseTime, myPathSeg.enmPrecision, intDualSurface, True, True)
                ' Fills db from the same angle table and CutterOffset. Every read below assumes 16
                ' columns, because the row count is taken as db.Length / 16.
                Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, myPathSeg, dblInverseTime, db, intDualSurface, CutterOffset, True)
                intHalfPass = myPathSeg.enmPrecision.GetHashCode

                ' db.Length counts every element, so a 40-row, 16-column table gives 640 / 16 - 1
                ' = 39 as the last index. The Single counter and Double bound become integer
                ' indices only because Option Strict Off allows the implicit conversion.
                For intIndex = 0 To ((db.Length / 16) - 1) Step 1
                    'first time through set the last values to the start values ... x value based on last cnc_x value and y value based on start, middle, or end...
                    If intIndex = 0 Then
                        ' The previous point is seeded from row 1, not row 0, so the first G93
                        ' move is measured between rows 1 and 0 rather than having zero length.
                        ' This re-seed also stops the last point of the previous segment from
                        ' carrying over.
                        Last_P = dblInverseTime(1, 1)
                        If mySurface = CutSurface.Center Then
                            Last_A = db(1, 1)
                        ElseIf mySurface = CutSurface.Lower Then
                            Last_A = db(1, 7) - sngDblOffsetDepthScaler
                        ElseIf mySurface = CutSurface.Upper Then
                            Last_A = db(1, 4) + sngDblOffsetDepthScaler
                        End If
                    End If

                    dblP_Index = dblInverseTime(1, intIndex)

                    ' The cut surface picks the db column written as the X word: 1 for Center, 7
                    ' for Lower and 4 for Upper.
                    If mySurface = CutSurface.Center Then
                        dblA_Index = db(intIndex, 1)
                        ' A translating follower holds Y at the path's fixed offset; any other
                        ' follower type takes Y from column 12 of this row.
                        If myPath.Follower_Type = FollowerType.Translating Then
                            cY = myPath.dblTranslatingOffset
                        Else
                            cY = db(intIndex, 12)
                        End If
                    ElseIf mySurface = CutSurface.Lower Then
                        ' For Lower, Y is column 15 minus the translating offset, with column 15
                        ' negated when clockwise. The entry and exit branches compute the same
                        ' value, so comparing the segment's start and end offsets does not change
                        ' Y.
                        dblA_Index = db(intIndex, 7) - sngDblOffsetDepthScaler
                        ' If the rotation is neither clockwise nor counter-clockwise, no case
                        ' matches and cY keeps the value from the previous point, or zero on the
                        ' first.
                        Select Case cblank_cylinder.Direction_Rotation
                            Case DirectionRotational.ClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                            Case DirectionRotational.CounterClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                        End Select
                    ElseIf mySurface = CutSurface.Upper Then
                        ' Mirror of the Lower case: column 15 keeps its sign when clockwise and is
                        ' negated when counter-clockwise.
                        dblA_Index = db(intIndex, 4) + sngDblOffsetDepthScaler
                        Select Case cblank_cylinder.Direction_Rotation
                            Case DirectionRotational.ClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                            Case DirectionRotational.CounterClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                        End Select
                    End If

                    ' Without G93 each line holds the prefix, X, Y, the end-of-block string and
                    ' the A word, with no feed word.
                    If Not myFab.h_Use_G93 Then
                        ' Format "#0.0000" always prints at least one integer digit and four
                        ' decimals, so 0.5 becomes 0.5000.
                        stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblA_Index, "#0.0000") & " " & myFab.cncY & Format(cY, "#0.0000") & myFab.strNCEOB)
                        ' The forward walk puts a plus sign before the angle, and "##0.0" keeps
                        ' one decimal, so 45 is written as +45.0.
                        stmWriter.Write(" " & myFab.cncA & "+")
                        stmWriter.WriteLine(Format(dblP_Index, "##0.0"))
                    Else

                        Dim cblank As CamBlankCylinder
                        ' The diameter is read from objBlank rather than from cblank_cylinder, and
                        ' the same implicit cylinder conversion applies.
                        cblank = objBlank

                        dblP_Index = dblInverseTime(1, intIndex)
                        'first define dX
                        Dim dblDX As Double
                        ' dX is the arc length on the blank's surface for the angle change:
                        ' diameter × π × degrees / 360. A 4-unit blank turning 2 degrees moves
                        ' about 0.0698.
                        dblDX = cblank.dblBlankDiameter * Math.PI * (dblP_Index - Last_P) / 360
                        Dim dblDY As Double
                        dblDY = dblA_Index - Last_A
                        Dim dblTrueMove As Double
                        ' The true move combines the surface arc with the X change. Continuing the
                        ' example with dY = 0.05 gives sqrt(0.00487 + 0.0025) ≈ 0.0859.
                        dblTrueMove = Math.Sqrt(dblDX ^ 2 + dblDY ^ 2)
                        Dim dblInverseTime_INCH As Double
                        ' The inverse-time value is the reciprocal of the move's duration at
                        ' myFeedRate: feed 10 over 0.0859 gives about 116.5. A zero-length move
                        ' makes the divisor zero, which on Doubles yields infinity rather than an
                        ' exception.
                        dblInverseTime_INCH = 1 / (dblTrueMove / myFeedRate)
                        ' G01 G93 is written before the usual line prefix, so the prefix text
                        ' follows the motion and mode words on each line.
                        stmWriter.Write("G01 G93 ")
                        stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblA_Index, "#0.0000") & " " & myFab.cncY & Format(cY, "#0.0000") & myFab.strNCEOB)
                        stmWriter.Write(" " & myFab.cncA & "+")
                        stmWriter.Write(Format(dblP_Index, "##0.0"))
                        stmWriter.WriteLine(" F" & Format(dblInverseTime_INCH, "##0.0000"))
                    End If

                    ' Updated after every line on both branches, so the next G93 feed is measured
                    ' from the point just written.
                    Last_P = dblP_Index
                    Last_A = dblA_Index

                Next intIndex
            Next
        Else

            ' Any other sign walks segments from the last collection item down to item 1 and rows
            ' from last to first, writing A words with a minus sign. colSegments is indexed from 1
            ' here.
            For intLoop = myPath.colSegments.Count To 1 Step -1
                myPathSeg = myPath.colSegments(intLoop)
                Default1.blnRecalculate = True
                Call CamFormulas.GetSegmentData(myPath, myPathSeg, dblInverseTime, myPathSeg.enmPrecision, intDualSurface, True, True)
                Call CamFormulas.CalcOffsets(myPath.objBlank, myPath, myPathSeg, dblInverseTime, db, intDualSurface, CutterOffset, True)
                intHalfPass = myPathSeg.enmPrecision.GetHashCode


                ' Uses the same row count as the forward walk, counted down to 0.
                For intIndex = ((db.Length / 16) - 1) To 0 Step -1

                    'first time through set the last values to the start values ... x value based on last cnc_x value and y value based on start, middle, or end...
                    If intIndex = ((db.Length / 16) - 1) Then
                        ' The previous point is seeded from the second-to-last row, which
                        ' neighbours the first point written, so the first move has a length. With
                        ' 40 rows that is row 38.
                        Last_P = dblInverseTime(1, (db.Length / 16) - 2)
                        If mySurface = CutSurface.Center Then
                            Last_A = db((db.Length / 16) - 2, 1)
                        ElseIf mySurface = CutSurface.Lower Then
                            Last_A = db((db.Length / 16) - 2, 7)
                        ElseIf mySurface = CutSurface.Upper Then
                            Last_A = db((db.Length / 16) - 2, 4)
                        End If
                    End If

                    dblP_Index = dblInverseTime(1, intIndex)

                    If mySurface = CutSurface.Center Then
                        dblA_Index = db(intIndex, 1)

                        If myPath.Follower_Type = FollowerType.Translating Then
                            cY = myPath.dblTranslatingOffset
                        Else
                            cY = db(intIndex, 12)
                        End If

                    ElseIf mySurface = CutSurface.Lower Then
                        ' Column choices and Y signs match the forward walk exactly; only the
                        ' point order and the A sign differ.
                        dblA_Index = db(intIndex, 7) - sngDblOffsetDepthScaler
                        Select Case cblank_cylinder.Direction_Rotation
                            Case DirectionRotational.ClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                            Case DirectionRotational.CounterClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                        End Select
                    ElseIf mySurface = CutSurface.Upper Then
                        dblA_Index = db(intIndex, 4) + sngDblOffsetDepthScaler
                        Select Case cblank_cylinder.Direction_Rotation
                            Case DirectionRotational.ClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                            Case DirectionRotational.CounterClockWise
                                If myPathSeg.dblStartOffset < myPathSeg.dblEndOffset Then
                                    'entry move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                Else
                                    'exit move
                                    cY = -db(intIndex, 15) - myPath.dblTranslatingOffset
                                End If
                        End Select
                    End If

                    If Not myFab.h_Use_G93 Then
                        stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblA_Index, "#0.0000") & " " & myFab.cncY & Format(cY, "#0.0000") & myFab.strNCEOB)
                        ' The backward walk puts a minus sign before the angle, so 45 is written
                        ' as -45.0.
                        stmWriter.Write(" " & myFab.cncA & "-")
                        stmWriter.WriteLine(Format(dblP_Index, "##0.0"))
                    Else

                        Dim cblank As CamBlankCylinder
                        cblank = objBlank

                        'first define dX
                        Dim dblDX As Double
                        ' Same arc-length calculation as the forward walk. The angle change is
                        ' often negative here, but it is squared, so walk direction does not
                        ' change the feed.
                        dblDX = cblank.dblBlankDiameter * Math.PI * (dblP_Index - Last_P) / 360
                        Dim dblDY As Double
                        dblDY = dblA_Index - Last_A
                        Dim dblTrueMove As Double
                        dblTrueMove = Math.Sqrt(dblDX ^ 2 + dblDY ^ 2)
                        Dim dblInverseTime_INCH As Double
                        dblInverseTime_INCH = 1 / (dblTrueMove / myFeedRate)
                        'G01 G93
                        stmWriter.Write("G01 G93 ")
                        'N274 G01 X9.2631 Y-0.3250  A77.2  (24) F12.9411
                        stmWriter.Write(myFab.strLinePreString & myFab.cncX & Format(dblA_Index, "#0.0000") & " " & myFab.cncY & Format(cY, "#0.0000") & myFab.strNCEOB)
                        stmWriter.Write(" " & myFab.cncA & "-")
                        stmWriter.Write(Format(dblP_Index, "##0.0"))
                        stmWriter.WriteLine(" F" & Format(dblInverseTime_INCH, "##0.0000"))
                    End If

                    ' Carries the point just written into the next row's feed; the first row of
                    ' each segment replaces it with a fresh seed.
                    Last_P = dblP_Index
                    Last_A = dblA_Index

                Next intIndex
            Next
        End If

    End Sub
 
End Module
