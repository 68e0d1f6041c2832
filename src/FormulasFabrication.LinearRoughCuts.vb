' Writes the roughing stage of an NC program for a linear cam path to a text stream. Each depth
' step positions the cutter in X and Y beside the blank, then feeds Z down to the depth for that
' step, then calls the rough-cut subprograms by name. The X and Y position depends on the climb
' setting, the direction and which surfaces are cut. Block text (comment delimiters, end-of-block,
' axis letters, jump prefix, subprogram names, feeds) comes from the Fabrication passed in, while
' tool zero and clearance come from myPath.objFabrication. Within a step the output order is
' fixed: position, plunge, feed, subprogram calls, then an X move out of the cut where a lower
' surface is cut.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Partial Module FormulasFabrication
	
        ''' <summary>
        ''' intClimb is only tested against 1, so any other value takes the second set of moves.
        ''' intDirection is only tested against -1 but is also used as a sign multiplier in many X
        ''' and Y values. So values other than 1 and -1 give scaled or zero coordinates.
        ''' myStartRadius and myEndRadius are written as Y coordinates.
        ''' </summary>
        Public Sub LinearCutsRough(ByVal stmWriter As StreamWriter,
         ByVal myFab As Fabrication,
         ByVal myPath As CamPath,
         ByVal myStartRadius As Double,
         ByVal myEndRadius As Double,
         ByVal myBlankWidth As Double,
         ByVal sngRoughCutWidth As Single,
         ByVal dblCutterDiameter As Single,
         ByVal intClimb As Integer,
         ByVal blnTwoPass As Boolean,
         ByVal intDirection As Integer)

		Dim longCount As Long
		Dim dblCurrentCutDepth As Single
        ' Offset from the path center to the cutter center when a single surface is cut: half the
        ' rough cut width less the cutter radius. A rough cut width of 1.0 and a 0.5 cutter give
        ' 0.5 - 0.25 = 0.25.
        Dim sngRoughCutRadialDepth As Single

        'Calculate the cut depth
        sngRoughCutRadialDepth = (sngRoughCutWidth / 2) - dblCutterDiameter / 2

        dblCurrentCutDepth = (myPath.objFabrication.dblToolZeroAboveStockRoughing - myPath.objFabrication.dblRapidToAboveStockRoughing)

        With myFab
            ' Nothing is written when the cut mode is Finish_Cut_Only. The loop writes
            ' nothing when intDepthCutsRoughing is zero or less.
            If .b_Cuts <> enmCuts.Finish_Cut_Only Then

                'Move the cutter to the center of the path
                For longCount = 1 To .intDepthCutsRoughing

                    ' The whole positioning block is repeated at every depth step, so each step
                    ' starts from a fresh X and Y. In the examples below the cutter is 0.5, the
                    ' clearance (dblRapidToAboveStockRoughing) is 0.1, the blank width is 2, the
                    ' start radius is 3, the end radius is 4 and the radial offset is 0.25.
                    If intClimb = 1 Then
                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_only
                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                    ' The near side of the blank is X = -(0.25 + 0.1) = -0.35,
                                    ' which is the cutter radius plus clearance short of X zero.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-(dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                    ' The far side is the blank width plus cutter radius plus
                                    ' clearance: 2 + 0.25 + 0.1 = 2.35.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing, "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius, "#0.0000"))
                                End If

                            ' This case and the lower surface case write a Z line first. The Z
                            ' line uses the clearance unformatted and the literal "Z ", not cncZ
                            ' and signZ, and the climb Center_only case writes no Z line.
                            Case enmCutSurface.Upper_or_Outer_Surface_Only
                                'Lower cutter before making move
                                stmWriter.WriteLine(myFab.strLinePreString & "Z " & myPath.objFabrication.dblRapidToAboveStockRoughing.ToString)

                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' With intDirection of -1 this gives +0.35, the opposite sign
                                    ' from the Center_only case at the same direction.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    ' With intClimb 1 and intDirection -1 the offset is
                                    ' subtracted: 3 - 0.25 = 2.75.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius - sngRoughCutRadialDepth * intClimb * -intDirection, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' With intDirection of 1 this is the far side at X = 2.35; Y
                                    ' is then 3 + 0.25 = 3.25.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(intDirection * (myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius + sngRoughCutRadialDepth * intClimb, "#0.0000"))
                                End If

                            Case enmCutSurface.Lower_or_Inner_Surface_Only
                                'Lower cutter before making move
                                stmWriter.WriteLine(myFab.strLinePreString & "Z " & myPath.objFabrication.dblRapidToAboveStockRoughing.ToString)

                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' The lower surface starts from the end radius: X = -2.35 and
                                    ' Y = 4 + 0.25 * 1 * -1 = 3.75.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-(myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myEndRadius + sngRoughCutRadialDepth * intClimb * intDirection, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' With intDirection not -1 the cutter starts at X = -0.35 and
                                    ' Y = 4 - 0.25 = 3.75, and that Y does not depend on intClimb.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-(dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myEndRadius - sngRoughCutRadialDepth, "#0.0000"))
                                End If

                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                ' Both signs follow intDirection. With intClimb 1 and intDirection
                                ' 1, X = -0.35 and Y = 3 - 0.25 = 2.75. With intDirection -1, X =
                                ' 0.35 and Y = 3.25.
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius + sngRoughCutRadialDepth * intClimb * -intDirection, "#0.0000"))
                        End Select
                    Else
                        ' Moves used when intClimb is anything other than 1.
                        Select Case .a_Surfaces_to_Cut
                            Case enmCutSurface.Center_only
                                'Lower cutter before making move
                                stmWriter.WriteLine(myFab.strLinePreString & "Z " & myPath.objFabrication.dblRapidToAboveStockRoughing.ToString)

                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                    ' Unlike the climb branch, direction -1 here starts from the
                                    ' far side negated: X = -2.35.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-(myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE CENTER" & .strNCCommentEnd & .strNCEOB)
                                    ' With intDirection of 1, X = -0.35 and Y stays on the path
                                    ' center at the start radius.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius, "#0.0000"))
                                End If

                            Case enmCutSurface.Upper_or_Outer_Surface_Only
                                'Lower cutter before making move
                                stmWriter.WriteLine(myFab.strLinePreString & "Z " & myPath.objFabrication.dblRapidToAboveStockRoughing.ToString)

                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' X = -2.35 and Y = 3 + 0.25 = 3.25, which does not depend on
                                    ' intClimb.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-(myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius + sngRoughCutRadialDepth, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    ' With intClimb of -1 this gives 3 - 0.25 * -1 = 3.25.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius - sngRoughCutRadialDepth * intClimb, "#0.0000"))
                                End If

                            Case enmCutSurface.Lower_or_Inner_Surface_Only
                                'Lower cutter before making move
                                stmWriter.WriteLine(myFab.strLinePreString & "Z " & myPath.objFabrication.dblRapidToAboveStockRoughing.ToString)

                                If intDirection = -1 Then
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    ' With intDirection -1, X = 0.35 and Y = 4 - 0.25 = 3.75.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myEndRadius - sngRoughCutRadialDepth, "#0.0000"))
                                Else
                                    stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(intDirection * (myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                    ' Equal to the end radius plus offset times intClimb times
                                    ' intDirection. intClimb -1 and intDirection 1 give 4 - 0.25 =
                                    ' 3.75 at X = 2.35.
                                    stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myEndRadius - sngRoughCutRadialDepth * intClimb * -intDirection, "#0.0000"))
                                End If

                            Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                                ' Same formulas as the climb case, so only the sign of intClimb
                                ' changes the Y offset here.
                                stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER TO THE FIRST SURFACE" & .strNCCommentEnd & .strNCEOB)
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                                stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myStartRadius + sngRoughCutRadialDepth * intClimb * -intDirection, "#0.0000"))
                        End Select

                    End If
                    ' Each step goes a further pathDepth / intDepthCutsRoughing deeper, and the
                    ' last step reaches the full path depth. With a tool zero of 1.0, a path
                    ' depth of 0.5 and 4 steps, the depths are 1.125, 1.25, 1.375
                    ' and 1.5.
                    dblCurrentCutDepth = (myPath.objFabrication.dblToolZeroAboveStockRoughing + (myPath.dblPathDepth * longCount) / .intDepthCutsRoughing)
                    ' The plunge depth comes from tool zero plus this step's share of the path
                    ' depth. The step's X and Y are already written, so Z goes down only after the
                    ' cutter is beside the blank.
                    stmWriter.WriteLine(.strNCCommentStart & "Lower the " & .cncZ & " axis" & .strNCCommentEnd & .strNCEOB)
                    ' Linear Z move at the Z feed. signZ is placed before the depth, so the depth
                    ' itself is always written as computed, to four decimals, with the feed to
                    ' two.
                    stmWriter.WriteLine("G01 " & .cncZ & .signZ & Format$(dblCurrentCutDepth, "#0.0000") & " F" & Format$(.dblFeedRateZ, "#0.00") & .strNCEOB)

                    ' A feed word on its own block. F is modal in G-code, so the roughing feed
                    ' stays in force for the subprogram moves that follow the Z plunge.
                    stmWriter.WriteLine(" F" & .dblFeedRateRoughing.ToString & .strNCEOB)

                    ' Each case ends in a jump to a named subprogram. The subprogram names and
                    ' jump prefix come from myFab, and this routine writes no subprogram bodies.
                    Select Case .a_Surfaces_to_Cut
                        Case enmCutSurface.Center_only
                            stmWriter.WriteLine(.strNCCommentStart & "CUT THE CENTER OF THE PATH" & .strNCCommentEnd & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)

                        Case enmCutSurface.Upper_or_Outer_Surface_Only
                            stmWriter.WriteLine(.strNCJump & .strRoughCutFirstSurface & .strNCEOB)

                        Case enmCutSurface.Lower_or_Inner_Surface_Only
                            stmWriter.WriteLine(.strNCJump & .strRoughCutSecondSurface & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER OUT OF THE LAST CUT." & .strNCCommentEnd & .strNCEOB)
                            ' After the lower surface the cutter moves back to the near side, X =
                            ' -intDirection * 0.35, before the next depth step.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))

                        Case enmCutSurface.Center_Upper_and_Lower_Surfaces
                            ' In two-pass mode the center cut is left out and only the two
                            ' surfaces are roughed at each depth.
                            If blnTwoPass = False Then stmWriter.WriteLine(.strNCJump & .strRoughCutCenter & .strNCEOB)
                            stmWriter.WriteLine(.strNCJump & .strRoughCutFirstSurface & .strNCEOB)
                            'Go to the last surface
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER PAST THE WIDTH OF THE CAM." & .strNCCommentEnd & .strNCEOB)
                            ' The cutter crosses to the far side of the blank before the second
                            ' surface. This X is the blank width plus the cutter radius and the
                            ' clearance, scaled by intDirection.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(intDirection * (myBlankWidth + dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                            ' Second surface Y is the end radius plus offset times intClimb times
                            ' intDirection. With intClimb 1 and intDirection 1: 4 + 0.25 = 4.25.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncY & Format$(myEndRadius - sngRoughCutRadialDepth * intClimb * -intDirection, "#0.0000"))
                            ' The cutter is now past the far side at the end-radius Y, so the
                            ' second subprogram starts from the opposite edge from the first.
                            stmWriter.WriteLine(.strNCJump & .strRoughCutSecondSurface & .strNCEOB)
                            stmWriter.WriteLine(.strNCCommentStart & "MOVE THE CUTTER OUT OF THE LAST CUT." & .strNCCommentEnd & .strNCEOB)
                            ' Returns X to -intDirection * 0.35 with no Z move written first. The
                            ' next step's positioning also begins without a Z line in this case.
                            stmWriter.WriteLine(myFab.strLinePreString & myFab.cncX & Format$(-intDirection * (dblCutterDiameter / 2 + myPath.objFabrication.dblRapidToAboveStockRoughing), "#0.0000"))
                    End Select
                Next longCount
            End If
        End With

    End Sub
End Module
