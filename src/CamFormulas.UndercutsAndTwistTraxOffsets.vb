' Removes self-crossing loops (undercuts) from cam profile point lists, builds offset point sets
' for a track cut into a cylindrical blank, and supplies angle and length helpers for swinging-arm
' followers. Point lists are flat Double arrays: 2D lists hold x,y pairs, and 3D lists hold x,y,z
' triples whose first triple is skipped when unrolled. The three undercut routines share one
' scheme. Each one tests a segment against later segments that share no point with it, drops the
' points between a reported crossing, and scans again; all three return at once unless
' objOptions.Remove_Undercuts_in_Single_Surface_Geometry is set. ConvertTo2D unrolls 3D points for
' the cylinder routine. The twist-track routine fills rows of dB from per-point axial and angle
' values, and the pressure-angle function works from a pivot position and two contact points.
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeFrameworkSupport
Imports System.Runtime.InteropServices

Partial Module CamFormulas
    ''' <summary>
    ''' Takes x,y pairs, rotates the list so the value at xStart comes first, then cuts out crossing
    ''' loops and writes the result back through myArray. xStart should be even so that pairs stay
    ''' together. The counters are Short, so arrays longer than 32767 values overflow.
    ''' </summary>
    Public Sub RemoveUnderCuts2DDisk(ByRef myArray() As Double, ByVal xStart As Short)
        If objOptions.Remove_Undercuts_in_Single_Surface_Geometry = False Then Return
        Dim NewArray(myArray.Length - 1) As Double

        Dim aa As Short
        ' Example: six values and xStart = 2 give the order 2,3,4,5,0,1, so the point that started
        ' at index 2 becomes the new start.
        For x As Short = xStart To myArray.Length - 1
            NewArray(aa) = myArray(x)
            aa += 1
        Next
        For jkl As Short = 0 To xStart - 1
            NewArray(aa) = myArray(jkl)
            aa += 1
        Next

        Dim blnDone As Boolean = False
        Dim blnGood As Boolean
        Dim b As Short
        Dim LineX As Double, LineY As Double
        ' Receives the rebuilt list on a crossing; it starts with room for one point.
        Dim NewArray2(1) As Double

        While blnDone = False
            ' Re-read on every pass because each removal shortens the array.
            Dim F As Short = NewArray.Length

            ' Segment a runs from point (a, a+1) to point (a+2, a+3).
            For a = 0 To F - 3 Step 2
                blnGood = False
                ' b starts two points past a, so the neighbouring segment, which shares an
                ' endpoint with segment a, is never tested.
                For b = a + 4 To F - 5 Step 2
                    If b >= F - 3 Then Exit For

                    Formulas.GetIntersectionRev2(NewArray(a), NewArray(a + 1), NewArray(a + 2), NewArray(a + 3), NewArray(b), NewArray(b + 1), NewArray(b + 2), NewArray(b + 3), LineX, LineY)

                    ' blnGood is set by this check from both segments and the point passed in
                    ' LineX and LineY; only a True result rebuilds the list.
                    Call CheckIntersection(NewArray(a), NewArray(a + 1), NewArray(a + 2), NewArray(a + 3), NewArray(b), NewArray(b + 1), NewArray(b + 2), NewArray(b + 3), LineX, LineY, blnGood)
                    If blnGood = True Then
                        'find out if a point is greater or less than these points
                        NewArray2(0) = NewArray(0)
                        ' The first point is always kept, which is why the copy loop below starts
                        ' at c = 2.
                        NewArray2(1) = NewArray(1)

                        For c = 2 To F - 1 Step 2
                            ' An even c with a < c < b + 1 means c runs from a+2 to b. Example: a
                            ' = 2 and b = 8 drop the points at 4, 6 and 8 and keep 0, 2, 10, 12
                            ' and so on, so point 2 now joins point 10 directly.
                            If c > a And c < b + 1 Then


                            Else  'add the point to array
                                ReDim Preserve NewArray2(NewArray2.Length + 1)
                                NewArray2(NewArray2.Length - 2) = NewArray(c)
                                NewArray2(NewArray2.Length - 1) = NewArray(c + 1)
                            End If

                        Next
                        ' After the swap the inner loop exits. The outer For limit was fixed when
                        ' it started, but the inner loop bounds use the new F, so the inner loop
                        ' does not run for values of a past the new end.
                        NewArray = NewArray2
                        F = NewArray.Length
                        ReDim NewArray2(1)
                        Exit For
                    End If

                Next


            Next
            ' blnGood is cleared at the start of every a, so here it holds only the result for the
            ' last a.
            If blnGood = False Then blnDone = True
        End While
        myArray = NewArray

    End Sub

    ''' <summary>
    ''' Unrolls x,y,z triples into pairs of (arc length around the axis, y), skipping the first
    ''' triple. n triples give n-1 pairs.
    ''' </summary>
    Public Function ConvertTo2D(ByVal myArray() As Double) As Double()
        Dim xx As Short = 0


        Dim NewArray2(1) As Double
        Dim ThirdAxis As Double, degrees As Double
        ' The x of the first kept triple serves as the radius. Example: myArray(3) = 10 gives a
        ' circumference of 62.83.
        ThirdAxis = myArray(3) * 2 * Math.PI
        For x = 3 To myArray.Length - 3 Step 3
            ' The angle of (x, z) about the origin, used as degrees. A point at 90 degrees with
            ' that circumference maps to 90/360 × 62.83 = 15.71.
            degrees = CalculateLineAngle(0, 0, myArray(x + 0), myArray(x + 2))
            ' On the first point xx is 0, so the array keeps its size of two; each later point
            ' adds one pair.
            ReDim Preserve NewArray2(xx + 1)
            NewArray2(xx) = degrees / 360 * ThirdAxis
            NewArray2(xx + 1) = myArray(x + 1)
            xx += 2
        Next
        ConvertTo2D = NewArray2

    End Function

    ''' <summary>
    ''' Finds crossings in the unrolled view of x,y,z triples but removes the matching 3D points. It
    ''' rebuilds the 2D view after every removal, so indices always refer to the current list.
    ''' </summary>
    Public Sub RemoveUnderCuts3DCylinder(ByRef myArray As Double())
        If objOptions.Remove_Undercuts_in_Single_Surface_Geometry = False Then Return


        Dim blnDone As Boolean = False
        Dim blnGood As Boolean
        Dim b As Short


        Dim LineX As Double, LineY As Double


        ' tryArray is reassigned, never written element by element, so the caller's array stays as
        ' it was until the final assignment.
        Dim tryArray() As Double = myArray
        Dim NewArray() As Double
        Dim NewArray2() As Double = New Double() {0, 0}
        '*******************************************
        'CLEAR WHERE UNDERCUTS OCCUR


        While blnDone = False
            ' Pair k of this view comes from triple k+1, which is tryArray(3k+3) to
            ' tryArray(3k+5).
            NewArray2 = ConvertTo2D(tryArray)
            ' Three leading zeros take the place of the skipped first triple, so the
            ' pair-to-triple mapping still holds on the next pass. After any removal the first
            ' triple of the output is 0,0,0.
            ReDim NewArray(2)
            For a = 0 To NewArray2.Length - 3 Step 2


                blnGood = False
                ' With an even a, b reaches at most Length-4, so b+3 stays inside NewArray2.
                For b = a + 4 To NewArray2.Length - 4 Step 2
                    Formulas.GetIntersectionRev2(NewArray2(a), NewArray2(a + 1), NewArray2(a + 2), NewArray2(a + 3), NewArray2(b), NewArray2(b + 1), NewArray2(b + 2), NewArray2(b + 3), LineX, LineY)
                    Formulas.CheckIntersectionRev2(NewArray2(a), NewArray2(a + 1), NewArray2(a + 2), NewArray2(a + 3), NewArray2(b), NewArray2(b + 1), NewArray2(b + 2), NewArray2(b + 3), LineX, LineY, blnGood)

                    If blnGood = True Then
                        Dim index As Short = 0

                        ' c = 0 is never greater than a, so the first unrolled point, and with it
                        ' the radius that ConvertTo2D reads from tryArray(3), is always kept.
                        For c = 0 To NewArray2.Length - 1 Step 2
                            ' index is advanced before the test, so it equals 3 × (c/2) + 3 and
                            ' selects the triple for pair c. Example: c = 4 gives index 9, which
                            ' copies tryArray(9) to tryArray(11).
                            index += 3
                            If c > a And c < b + 1 Then
                            Else  'we want to make a point
                                ReDim Preserve NewArray(NewArray.Length + 2)

                                NewArray(NewArray.Length - 3) = tryArray(index - 3 + 3)


                                NewArray(NewArray.Length - 2) = tryArray(index - 2 + 3)
                                NewArray(NewArray.Length - 1) = tryArray(index - 1 + 3)


                            End If
                        Next

                        Exit For
                    End If
                Next

                ' A removal stops this scan; the While then unrolls the shortened list and starts
                ' again from a = 0.
                If blnGood = True Then
                    tryArray = NewArray
                    Exit For
                End If

            Next


            ' Without a removal, the last a has an empty inner range and leaves blnGood False, so
            ' the loop ends after a full scan that finds no crossing.
            If blnGood = False Then blnDone = True

        End While
        myArray = tryArray

    End Sub


    ''' <summary>
    ''' Removes crossing loops from x,y pairs in their given order, without the rotation of the disk
    ''' version, and restarts the scan after each removal.
    ''' </summary>
    Public Sub RemoveUnderCuts2DLinear(ByRef myArray() As Double)

        If objOptions.Remove_Undercuts_in_Single_Surface_Geometry = False Then Return


        Dim blnDone As Boolean = False
        Dim blnGood As Boolean
        Dim b As Short


        Dim LineX As Double, LineY As Double


        ' Receives the rebuilt list; it starts with room for one point.
        Dim tryArray(1) As Double
        Dim NewArray() As Double = myArray

        '*******************************************
        'CLEAR WHERE UNDERCUTS OCCUR


        While blnDone = False
            Dim F As Short = NewArray.Length

            For a = 0 To F - 3 Step 2


                blnGood = False
                ' With an even a, b reaches at most F-4, so b+3 = F-1 is the last index read.
                For b = a + 4 To F - 3 Step 2

                    Formulas.GetIntersectionRev2(NewArray(a), NewArray(a + 1), NewArray(a + 2), NewArray(a + 3), NewArray(b), NewArray(b + 1), NewArray(b + 2), NewArray(b + 3), LineX, LineY)
                    Formulas.CheckIntersectionRev2(NewArray(a), NewArray(a + 1), NewArray(a + 2), NewArray(a + 3), NewArray(b), NewArray(b + 1), NewArray(b + 2), NewArray(b + 3), LineX, LineY, blnGood)
                    If blnGood = True Then

                        'find out if a point is greater or less than these points
                        tryArray(0) = NewArray(0)
                        tryArray(1) = NewArray(1)

                        For c = 2 To F - 1 Step 2
                            ' Keeps the same points as the disk version: for a = 2 and b = 8 it
                            ' drops points 4, 6 and 8.
                            If c > a And c < b + 1 Then

                            Else  'add the point to array
                                ReDim Preserve tryArray(tryArray.Length + 1)
                                tryArray(tryArray.Length - 2) = NewArray(c)
                                tryArray(tryArray.Length - 1) = NewArray(c + 1)
                            End If

                        Next
                        Exit For
                    End If

                Next


                If blnGood = True Then
                    NewArray = tryArray
                    ' The reset is needed so that the next rebuild starts from two values and does
                    ' not append onto the whole current list.
                    ReDim tryArray(1)
                    Exit For
                End If

            Next

            ' The scan ends only when it completes with no removal, because the last a always has
            ' an empty inner range.
            If blnGood = False Then blnDone = True
        End While
        myArray = NewArray

    End Sub


    ''' <summary>
    ''' Reads row 0 of SegmentArray as the axial position and row 1 as the angle in degrees, one
    ''' column per point; the point count is Length / 14. It resizes dB to that many rows of 16
    ''' values and fills triples from the cylinder blank size, the path depth and the path offset.
    ''' </summary>
    Public Sub CalcOffsetsTwistTrax(myBlank As Object, myPath As CamPath, mySeg As CamPathSegment, SegmentArray As Double(,), ByRef dB As Double(,), ByVal blnCreatingModel As Boolean)
        'dbobject 0,1,2
        'bottom bosschk 3,4,5
        'bottom trak 6,7,8
        'top bosschk 9,10,11
        'top trak 12,13,14
        If SegmentArray Is Nothing Then Return
        ' With fewer than 13 values, dB is left untouched.
        If SegmentArray.Length < 13 Then Return
        Dim myIndex As Integer, offset As Double
        Dim myAngle As Double, LineAngle As Double

        Dim blankD As Double
        Dim xxx2 As Double
        Dim DBE As Double

        Dim CylBlank As CamBlankCylinder = Nothing
        Dim CubeBlank As CamBlankCube = Nothing
        Dim blankType As Short


        If TypeOf myBlank Is CamBlankCube Then
            CubeBlank = myBlank
            blankType = 1
            DBE = CubeBlank.dblBlankLength / 360
        ElseIf TypeOf myBlank Is CamBlankCylinder Then
            CylBlank = myBlank
            blankType = 2

            DBE = CylBlank.dblBlankDiameter / 360

        End If

        ' Length / 14 is a floating division; ReDim rounds a non-integer quotient to the nearest
        ' bound.
        ReDim dB(SegmentArray.Length / 14 - 1, 15)


        If blnCreatingModel = True Then
        Else
        End If

        '   <- According to my calculations, this will add or substract a certain value from the width of the pathtrax.
        '   <- Use the .dblOffset variable because it's not used anymore during rotational forms; only in linear forms.
        blankD = CylBlank.dblBlankDiameter / 2 - myPath.dblPathDepth
        xxx2 = CylBlank.dblBlankDiameter / 2
        Dim dblThirdAxis As Double = myPath.dblBlankDiameterUpper(blnCreatingModel) / 2
        Dim xBt As Double = myPath.dblBlankDiameterLower(blnCreatingModel) / 2
        ' Circum is π times the hypotenuse of (diameter − 2 × depth) and half of (follower +
        ' clearance); C2 uses the full diameter. Example: D = 100, depth 5, follower 20 and
        ' clearance 0 give √(90² + 10²) = 90.55, so Circum is 284.5. These values turn angles into
        ' lengths, so that LineAngle is a direction in length units.
        Dim Circum As Double = Math.Sqrt((CylBlank.dblBlankDiameter - (myPath.dblPathDepth * 2)) ^ 2 + ((myPath.dblFollowerDiameter + myPath.dblPathClearance) / 2) ^ 2) * Math.PI 'skips
        Dim C2 As Double = Math.Sqrt((CylBlank.dblBlankDiameter) ^ 2 + ((myPath.dblFollowerDiameter + myPath.dblPathClearance) / 2) ^ 2) * Math.PI        ' skips
        offset = 0
        Dim xSegDiff As Double = (SegmentArray(0, myIndex) - SegmentArray(0, myIndex)) '   <- Calculate the tangent and the normal to define the difference in toolsteel surface
        Dim xSegSum As Double = (SegmentArray(0, myIndex) + SegmentArray(0, myIndex)) '   <- and the toolsteel surface.
        Dim x As Double, tempBot As Double

        Dim Z As Short = 0, tmpDblBlank As Double
        If Z = 0 Then 'cover
            For myIndex = 0 To SegmentArray.Length / 14 - 1
                ' Points on the floor radius go into columns 0 to 2; the loop further down
                ' overwrites them.
                dB(myIndex, 0) = Math.Sin(SegmentArray(1, myIndex) * Math.PI / 180) * blankD * -1
                dB(myIndex, 1) = Math.Cos(SegmentArray(1, myIndex) * Math.PI / 180) * blankD
                dB(myIndex, 2) = SegmentArray(0, myIndex)

            Next
            offset = 0
            For myIndex = 0 To SegmentArray.Length / 14 - 1

                '******* ****************************************************
                blankD = CylBlank.dblBlankDiameter / 2 - 0.25  ' will cut trax at center
                ' blankD is now the radius minus 0.25. The first and last rows take the segment's
                ' own start and end angles instead of the SegmentArray angle.
                If myIndex = 0 Then
                    ' Hypo01 and offset together place a point at distance blankD from the axis,
                    ' shifted sideways by offset. With offset 0 this is the plain point at that
                    ' angle: D = 100 and a start angle of 90 give column 14 = −49.75 and column 12
                    ' = 0.
                    Dim Hypo01 As Double = Math.Sqrt(-offset ^ 2 + blankD ^ 2)
                    Dim StartM01A As Double = mySeg.dblStartAngle * (Math.PI / 180)
                    dB(myIndex, 14) = Math.Sin(StartM01A) * Hypo01 * (-1) + Math.Cos(StartM01A) * offset * (-1)
                    dB(myIndex, 12) = Math.Cos(StartM01A) * Hypo01 + Math.Sin(StartM01A) * offset * (-1)
                    dB(myIndex, 13) = SegmentArray(0, myIndex)
                ElseIf myIndex = SegmentArray.Length / 14 - 1 Then
                    Dim EndM01A As Double = mySeg.dblEndAngle * (Math.PI / 180)
                    Dim Hypo01 As Double = Math.Sqrt(-offset ^ 2 + blankD ^ 2)
                    dB(myIndex, 14) = Math.Sin(EndM01A) * Hypo01 * (-1) + Math.Cos(EndM01A) * offset * (-1)
                    dB(myIndex, 12) = Math.Cos(EndM01A) * Hypo01 + Math.Sin(EndM01A) * offset * (-1)
                    dB(myIndex, 13) = SegmentArray(0, myIndex)
                Else
                    ' Middle rows unroll this point and the next one to (arc, axial), take the
                    ' direction of travel, shift the point by −offset across it, and wrap the arc
                    ' back to an angle. With offset 0 the angle and the axial value come out
                    ' unchanged.
                    LineAngle = CalculateLineAngle((SegmentArray(1, myIndex) / 360 * Circum), SegmentArray(0, myIndex), (SegmentArray(1, myIndex + 1) / 360 * Circum), SegmentArray(0, myIndex + 1))
                    tempBot = (SegmentArray(1, myIndex) / 360 * Circum) - (Math.Sin(LineAngle * Math.PI / 180) * (-offset))
                    x = SegmentArray(0, myIndex) + (Math.Cos(LineAngle * Math.PI / 180) * (-offset))
                    dB(myIndex, 14) = Math.Sin(tempBot / Circum * 2 * Math.PI) * blankD * (-1)
                    dB(myIndex, 12) = Math.Cos(tempBot / Circum * 2 * Math.PI) * blankD
                    dB(myIndex, 13) = x
                End If
                'calculate point

                '******* ****************************************************
                blankD = CylBlank.dblBlankDiameter / 2 - 0.25
                ' The same construction with +offset fills columns 9 to 11; while offset is 0
                ' these equal columns 12 to 14.
                If myIndex = 0 Then
                    Dim Hypo01 As Double = Math.Sqrt(-offset ^ 2 + blankD ^ 2)
                    Dim StartM01A As Double = mySeg.dblStartAngle * (Math.PI / 180)
                    dB(myIndex, 11) = Math.Sin(StartM01A) * Hypo01 * (-1) + Math.Cos(StartM01A) * offset
                    dB(myIndex, 9) = Math.Cos(StartM01A) * Hypo01 + Math.Sin(StartM01A) * offset
                    dB(myIndex, 10) = SegmentArray(0, myIndex)
                ElseIf myIndex = SegmentArray.Length / 14 - 1 Then
                    Dim EndM01A As Double = mySeg.dblEndAngle * (Math.PI / 180)
                    Dim Hypo01 As Double = Math.Sqrt(-offset ^ 2 + blankD ^ 2)
                    dB(myIndex, 11) = Math.Sin(EndM01A) * Hypo01 * (-1) + Math.Cos(EndM01A) * offset
                    dB(myIndex, 9) = Math.Cos(EndM01A) * Hypo01 + Math.Sin(EndM01A) * offset
                    dB(myIndex, 10) = SegmentArray(0, myIndex)
                Else
                    LineAngle = CalculateLineAngle((SegmentArray(1, myIndex) / 360 * Circum), SegmentArray(0, myIndex), (SegmentArray(1, myIndex + 1) / 360 * Circum), SegmentArray(0, myIndex + 1))
                    tempBot = (SegmentArray(1, myIndex) / 360 * Circum) - (Math.Sin(LineAngle * Math.PI / 180) * (offset))
                    x = SegmentArray(0, myIndex) + (Math.Cos(LineAngle * Math.PI / 180) * (offset))
                    dB(myIndex, 11) = Math.Sin(tempBot / Circum * 2 * Math.PI) * blankD * (-1)
                    dB(myIndex, 9) = Math.Cos(tempBot / Circum * 2 * Math.PI) * blankD
                    dB(myIndex, 10) = x
                End If
                'calculate point


            Next

        End If
        ' The path's dblOffset is the sideways distance applied to both wall triples below.
        tmpDblBlank = myPath.dblOffset
        tmpDblBlank = myPath.dblOffset


        For myIndex = 0 To SegmentArray.Length / 14 - 1

            '<- Calculate the tangent and the normal to define the difference in toolsteel surface
            dB(myIndex, 2) = Math.Sin(SegmentArray(1, myIndex) * Math.PI / 180) * xxx2 * -1
            ' Replaces the first loop's columns 0 to 2 with points on the outer radius in a
            ' different order: column 0 holds cos, column 1 the axial value, column 2 −sin.
            dB(myIndex, 0) = Math.Cos(SegmentArray(1, myIndex) * Math.PI / 180) * xxx2
            dB(myIndex, 1) = SegmentArray(0, myIndex)

        Next
        Dim doffset As Short
        Dim doffset2 As Short

        ' Both branches give the same result: the walls go to columns 3 to 5 and 6 to 8.
        If xxx2 < myPath.dblPathDepth Then
            doffset = 3
            doffset2 = 6
        Else
            doffset = 3
            doffset2 = 6
        End If

        For myIndex = 0 To SegmentArray.Length / 14 - 1

            '<- We increment this array by 1 unit because the first (0) unit is allocated for the machine commands 
            '   determined by the user per segment.


            'wall
            dblThirdAxis = CylBlank.dblBlankDiameter / 2 - 0.75
            ' The upper wall sits at radius minus 0.75, shifted by +offset. Example: radius 49.25
            ' and offset 5 give Hypo01 = √(2425.56 − 25) = 48.995; at a start angle of 0, column 3
            ' is 48.995 and column 5 is 5, so the point stays 49.25 from the axis. An offset
            ' larger than the radius gives Sqrt of a negative, which is NaN.
            If myIndex = 0 Then
                Dim Hypo01 As Double = Math.Sqrt(-tmpDblBlank ^ 2 + dblThirdAxis ^ 2)
                Dim StartM01A As Double = mySeg.dblStartAngle * (Math.PI / 180)
                dB(myIndex, doffset + 2) = Math.Sin(StartM01A) * Hypo01 * (-1) + Math.Cos(StartM01A) * tmpDblBlank
                dB(myIndex, doffset + 0) = Math.Cos(StartM01A) * Hypo01 + Math.Sin(StartM01A) * tmpDblBlank
                dB(myIndex, doffset + 1) = SegmentArray(0, myIndex)
            ElseIf myIndex = SegmentArray.Length / 14 - 1 Then
                Dim EndM01A As Double = mySeg.dblEndAngle * (Math.PI / 180)
                Dim Hypo01 As Double = Math.Sqrt(-tmpDblBlank ^ 2 + dblThirdAxis ^ 2)
                dB(myIndex, doffset + 2) = Math.Sin(EndM01A) * Hypo01 * (-1) + Math.Cos(EndM01A) * tmpDblBlank
                dB(myIndex, doffset + 0) = Math.Cos(EndM01A) * Hypo01 + Math.Sin(EndM01A) * tmpDblBlank
                dB(myIndex, doffset + 1) = SegmentArray(0, myIndex)
            Else
                ' Middle rows unroll with C2 in place of Circum, then shift by +offset across the
                ' direction of travel.
                LineAngle = CalculateLineAngle((SegmentArray(1, myIndex) / 360 * C2), SegmentArray(0, myIndex), (SegmentArray(1, myIndex + 1) / 360 * C2), SegmentArray(0, myIndex + 1))
                tempBot = (SegmentArray(1, myIndex) / 360 * C2) - (Math.Sin(LineAngle * Math.PI / 180) * tmpDblBlank)
                x = SegmentArray(0, myIndex) + (Math.Cos(LineAngle * Math.PI / 180) * tmpDblBlank)
                dB(myIndex, doffset + 2) = Math.Sin(tempBot / C2 * 2 * Math.PI) * dblThirdAxis * -1
                dB(myIndex, doffset + 0) = Math.Cos(tempBot / C2 * 2 * Math.PI) * dblThirdAxis
                dB(myIndex, doffset + 1) = x
            End If
            'calculate point for lowerbox

            dblThirdAxis -= 0.25
            ' The lower wall uses the lower diameter's radius xBt and −offset, which puts it on
            ' the opposite side of the path from the upper wall.
            If myIndex = 0 Then
                Dim Hypo01 As Double = Math.Sqrt(-tmpDblBlank ^ 2 + xBt ^ 2)  'radius  xbottom
                Dim StartM01A As Double = mySeg.dblStartAngle * (Math.PI / 180)
                dB(myIndex, doffset2 + 2) = Math.Sin(StartM01A) * Hypo01 * (-1) + Math.Cos(StartM01A) * tmpDblBlank * (-1)
                dB(myIndex, doffset2 + 0) = Math.Cos(StartM01A) * Hypo01 + Math.Sin(StartM01A) * tmpDblBlank * (-1)
                dB(myIndex, doffset2 + 1) = SegmentArray(0, myIndex)
            ElseIf myIndex = SegmentArray.Length / 14 - 1 Then
                Dim EndM01A As Double = mySeg.dblEndAngle * (Math.PI / 180)
                Dim Hypo01 As Double = Math.Sqrt(-tmpDblBlank ^ 2 + xBt ^ 2)
                dB(myIndex, doffset2 + 2) = Math.Sin(EndM01A) * Hypo01 * (-1) + Math.Cos(EndM01A) * tmpDblBlank * (-1)
                dB(myIndex, doffset2 + 0) = Math.Cos(EndM01A) * Hypo01 + Math.Sin(EndM01A) * tmpDblBlank * (-1)
                dB(myIndex, doffset2 + 1) = SegmentArray(0, myIndex)
            Else
                LineAngle = CalculateLineAngle((SegmentArray(1, myIndex) / 360 * C2), SegmentArray(0, myIndex), (SegmentArray(1, myIndex + 1) / 360 * C2), SegmentArray(0, myIndex + 1))
                tempBot = (SegmentArray(1, myIndex) / 360 * C2) - (Math.Sin(LineAngle * Math.PI / 180) * (-tmpDblBlank))
                x = SegmentArray(0, myIndex) + (Math.Cos(LineAngle * Math.PI / 180) * (-tmpDblBlank))
                dB(myIndex, doffset2 + 2) = Math.Sin(tempBot / C2 * 2 * Math.PI) * xBt * -1
                dB(myIndex, doffset2 + 0) = Math.Cos(tempBot / C2 * 2 * Math.PI) * xBt
                dB(myIndex, doffset2 + 1) = x
            End If
            'calculate point

        Next

        If Z = 1 Then
            Dim YY As Double = myPath.dblPathDepth / CylBlank.dblBlankDiameter
            For myIndex = 0 To SegmentArray.Length / 14 - 1
                dB(myIndex, 9) = (dB(myIndex, 3) + dB(myIndex, 6)) * (-YY) + dB(myIndex, 3)
                dB(myIndex, 10) = (dB(myIndex, 4) - dB(myIndex, 7)) * (YY) + dB(myIndex, 4)
                dB(myIndex, 11) = (dB(myIndex, 5) - dB(myIndex, 8)) * (YY) - dB(myIndex, 5)    'fault

                dB(myIndex, 12) = (dB(myIndex, 6) + dB(myIndex, 3)) * (-YY) + dB(myIndex, 6)
                dB(myIndex, 13) = (dB(myIndex, 7) - dB(myIndex, 4)) * (YY) + dB(myIndex, 7)
                dB(myIndex, 14) = (dB(myIndex, 8) - dB(myIndex, 5)) * (YY) + dB(myIndex, 8)
            Next

        End If

    End Sub


    ''' <summary>
    ''' Returns the angle of (x, y) measured clockwise from the +x axis, in the range 0 up to 360
    ''' degrees, in radians unless blnDegree is set. The x = 0 and y = 0 cases are handled apart, so
    ''' no division by zero occurs. The origin returns 0.
    ''' </summary>
    Public Function GetNormalAngle(ByVal x As Double, ByVal y As Double, ByVal blnDegree As Boolean) As Double


        Dim myAngle As Double = 0
        If x = 0 Then
            If y = 0 Then
                myAngle = 0
            ElseIf y > 0 Then
                myAngle = 90 * (Math.PI / 180) * 3   '270
            ElseIf y < 0 Then
                myAngle = 90 * (Math.PI / 180) * 1  ' 90
            End If
        ElseIf x > 0 Then
            If y = 0 Then
                myAngle = 0
            ElseIf y > 0 Then
                ' Example: (1, 1) gives 45 + 270 = 315.
                myAngle = Math.Atan(x / y) + ((Math.PI / 180) * 90 * 3)  'atn(x/y)+270   1st quad
            ElseIf y < 0 Then
                ' Atan is negative here: (1, −1) gives −45 + 90 = 45.
                myAngle = Math.Atan(x / y) + ((Math.PI / 180) * 90 * 1)   'atn(x/y)+90    4th quad
            End If
        ElseIf x < 0 Then
            If y = 0 Then
                myAngle = 180 * (Math.PI / 180)
            ElseIf y > 0 Then
                ' Example: (−1, 1) gives 270 − 45 = 225.
                myAngle = -Math.Atan(Math.Abs((x / y))) + ((Math.PI / 180) * 90 * 3)   '270 - atn(x/y)  3rd quad 
            ElseIf y < 0 Then
                ' Example: (−1, −1) gives 90 + 45 = 135.
                myAngle = Math.Atan(Math.Abs((x / y))) + ((Math.PI / 180) * 90 * 1)  ' 90 + atn(x/y) 2nd quad 
            End If
        End If
        If blnDegree = True Then Return myAngle / (Math.PI / 180)
        Return myAngle

    End Function

    Public Function SetSpringRateSwingingArmFollower(ByVal mypath As CamPath, ByVal ArmAngle As Double, ByVal dblArmLength As Double, ByVal dblPivotX As Double, ByVal dblPivotY As Double) As Single
        ' The arm tip sits at (cos × length − pivotX, sin × length + pivotY), and hyp is its
        ' distance from the origin. extx and exty are Single, so both squares are rounded to
        ' single precision. Example: angle 0, length 100 and pivot (30, 0) give hyp = 70.
        Dim extx As Single = (Math.Cos(ArmAngle * (Math.PI / 180)) * dblArmLength - (dblPivotX)) ^ 2
        Dim exty As Single = (Math.Sin(ArmAngle * (Math.PI / 180)) * dblArmLength + (dblPivotY)) ^ 2

        Dim hyp As Double = Math.Sqrt(extx + exty)

        Dim MySpringRate As Single = GetSpringCompRate(mypath, hyp)
        Return MySpringRate
    End Function

    ''' <summary>
    ''' Returns, as a positive Single in degrees, the difference between the direction from pnt1 to
    ''' a slightly rotated pnt2 and a reference direction built from the triangle of cam centre,
    ''' contact point and pivot. The case chosen depends on the rotation direction, myFlip and the
    ''' quadrant of the pivot.
    ''' </summary>
    Public Function Get_SA_PressureAngleDisk(ByVal pnt1X As Double, ByVal pnt1Y As Double, ByVal pnt2X As Double, ByVal pnt2Y As Double, ByVal pivotX As Double, ByVal pivotY As Double, ByVal Angle As Double, ByVal myFlip As Boolean, ByVal ArmLength As Double, ByVal ArmAngle As Double, ByVal myPrecision As enmPrecision, ByVal myDir As DirectionRotational, ByVal blnRise As Boolean) As Single
        Dim ang01 As Double
        ' GetHashCode on an enum returns its underlying integer, so the rotation step is the
        ' precision value divided by 10, in degrees, and it is stored here in radians.
        Dim dblBXmultiplier As Double = Math.PI / 180 * myPrecision.GetHashCode() / 10
        ' A pnt2 at the origin is replaced by pnt1 before the rotation.
        If pnt2X = 0 And pnt2Y = 0 Then pnt2X = pnt1X : pnt2Y = pnt1Y
        If myDir = DirectionRotational.ClockWise Then
            ' Both directions pass the same step, converted back to degrees.
            DrawRoutines.RotatePointDBL(pnt2X, pnt2Y, 0, 0, -dblBXmultiplier / (Math.PI / 180))
        Else
            DrawRoutines.RotatePointDBL(pnt2X, pnt2Y, 0, 0, -dblBXmultiplier / (Math.PI / 180))
        End If
        Dim c As Double, b As Double, a As Double

        If myDir = DirectionRotational.ClockWise Then
            ' In the clockwise case this is the distance from pnt1 to (pivotX, −pivotY); in the
            ' counterclockwise case it is the plain distance from pnt1 to the pivot.
            b = Math.Sqrt(((pnt1X - pivotX) ^ 2 + ((-pnt1Y - pivotY) ^ 2)))
        Else

            b = Math.Sqrt(((-pnt1X + pivotX) ^ 2 + ((-pnt1Y + pivotY) ^ 2)))
        End If
        c = Math.Sqrt(pivotX ^ 2 + pivotY ^ 2)
        a = Math.Sqrt(pnt2X ^ 2 + pnt2Y ^ 2)
        Dim d2 As Double = Math.Sqrt(pnt1X ^ 2 + pnt1Y ^ 2)
        ' d2 (centre to point), c (centre to pivot) and b (point to pivot) are the three sides of
        ' the triangle.
        ang01 = Formulas.ObliqueTriangleSolveA(d2, c, b)  'this is angle C
        ' Returns radians. With pivotX = 0 the division gives an infinity and Atan returns ±90
        ' degrees; if both pivot values are 0 the result is NaN.
        Dim PivotAngle As Double = Math.Atan(pivotY / pivotX)  'angle C
        Dim intangle As Double, intAngle2 As Double
        If myDir = DirectionRotational.ClockWise Then
            If myFlip = True Then

                'this is the pivot point
                If pivotX = 0 Then

                    If pivotY >= 0 Then
                        ' Y is passed before X for both points, so the direction is measured with
                        ' the axes swapped; the result is used as degrees.
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ' ang01 and PivotAngle are converted to degrees before the 90 and 270
                        ' offsets are added.
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 90 + ang01 - PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                        ' Folds differences near a full turn: 350 becomes 10, and −355 becomes 5.
                        If Math.Abs(intangle) > 300 Then intangle = Math.Abs(Math.Abs(intangle) - 360)
                    Else
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = (360) - ang01
                        intangle = -ang01 + (intAngle2)
                        If Math.Abs(intangle) > 300 Then intangle = Math.Abs(Math.Abs(intangle) - 360)

                    End If
                ElseIf pivotX > 0 Then
                    If pivotY = 0 Then
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 90 - ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    ElseIf pivotY > 0 Then
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 270 + ang01 + PivotAngle 'in circle
                        ' Here the absolute value is taken before the fold.
                        intangle = Math.Abs((ang01) - intAngle2)
                        If intangle > 300 Then intangle = Math.Abs(intangle - 360)
                    Else
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 90 - ang01 + (PivotAngle)
                        intangle = -ang01 + (intAngle2)
                    End If
                Else
                    If pivotY > 0 Then
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 270 - ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                    Else

                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 90 + ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2

                    End If

                End If


            Else
                If pivotX = 0 Then
                    If pivotY > 0 Then
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ' In this branch everything is combined in radians, π/2 − ang01 +
                        ' PivotAngle, then converted, which equals 90 − ang01 + PivotAngle in
                        ' degrees. Example: ang01 = 30 degrees and PivotAngle = 45 degrees give
                        ' 105.
                        ang01 = -ang01 + PivotAngle + 1.5707963267948966
                        ang01 /= (Math.PI / 180)
                        intangle = -ang01 + (intAngle2)
                    Else

                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = ((270)) + ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    End If

                ElseIf pivotX > 0 Then
                    If pivotY > 0 Then
                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ' Folds the direction above 180: 200 becomes 160.
                        If intAngle2 > 180 Then intAngle2 = (360) - intAngle2
                        ang01 = -ang01 + PivotAngle + 1.5707963267948966
                        ang01 /= (Math.PI / 180)
                        intangle = -ang01 + (intAngle2)
                    Else

                        intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 270 + ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    End If
                ElseIf pivotY > 0 Then

                    ' Reached when pivotX < 0 and pivotY > 0; the final Else covers pivotX < 0 and
                    ' pivotY ≤ 0.
                    intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                    ang01 /= (Math.PI / 180)
                    PivotAngle /= (Math.PI / 180)
                    ang01 = (90) + ang01 + PivotAngle 'in circle
                    intangle = ang01 - intAngle2
                Else

                    intAngle2 = CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                    ang01 /= (Math.PI / 180)
                    PivotAngle /= (Math.PI / 180)
                    ang01 = ((270)) - ang01 + PivotAngle 'in circle
                    intangle = ang01 - intAngle2

                End If
            End If
        Else

            'counter clockwise

            If myFlip = True Then
                ' Counterclockwise cases mirror the direction as 360 minus the angle. A pivotX of
                ' 0 is not handled apart and falls into the Else branches.
                If pivotX > 0 Then
                    If pivotY > 0 Then
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = (270) + ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    Else
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = (90) - ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    End If
                Else
                    If (pivotY) > 0 Then
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = ((270)) - ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                    Else
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = ((90)) + ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                    End If
                End If
            Else


                If pivotX > 0 Then
                    If pivotY > 0 Then
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = (90) - ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    Else
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = ((270)) + ang01 + PivotAngle 'in circle
                        intangle = -ang01 + (intAngle2)
                    End If
                Else
                    If (pivotY) > 0 Then
                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = 90 + ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                    Else

                        intAngle2 = 360 - CalculateLineAngle(pnt1Y, pnt1X, pnt2Y, pnt2X)
                        ang01 /= (Math.PI / 180)
                        PivotAngle /= (Math.PI / 180)
                        ang01 = ((270)) - ang01 + PivotAngle 'in circle
                        intangle = ang01 - intAngle2
                    End If
                End If

            End If
        End If
        ' Only the sign is removed; branches without the fold can still return values above 300.
        Return CSng(Math.Abs(intangle))

    End Function



End Module
