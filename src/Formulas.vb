' Stateless plane-geometry and numeric helpers, plus a few file, string and timing utilities. Most
' angle work goes through CalculateLineAngle, which gives a direction in degrees in the range 0 to
' below 360, counterclockwise from +X. ArcForDXFfrom3Points, GetCenterPointRadiusFromThreePoints,
' isLine and GetPointsArcing all build on that convention. GetIntersection and GetIntersectionRev2
' intersect infinite lines given by two points each. CheckIntersection and CheckIntersectionRev2
' then test whether that point lies inside both segments' coordinate ranges. Pause shares
' Default1.exitFlag with a timer handler on frmBraleNex, and never clears the flag itself, so it
' returns at once unless the flag is False on entry.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.InteropServices
Imports SolidEdgeFrameworkSupport

Module Formulas

    ''' <summary>
    ''' Returns a five-element array: center X, center Y, radius, start angle and end angle in
    ''' degrees. The center is the point equidistant from all three inputs. p2 only affects the
    ''' center and radius, while the angles come from p1 and p3.
    ''' </summary>
    Function ArcForDXFfrom3Points(p1 As PointF, p2 As PointF, p3 As PointF) As Double()

        ' Get the perpendicular bisector of (x1, y1) and (x2, y2).
        Dim x1 As Single = p1.X
        Dim y1 As Single = p1.Y
        Dim x2 As Single = p2.X
        Dim y2 As Single = p2.Y
        Dim x3 As Single = p3.X
        Dim y3 As Single = p3.Y

        Dim arrDbl(4) As Double
        ' Setting |C-p1|² = |C-p2|² and |C-p2|² = |C-p3|² gives two linear equations e·X + f·Y =
        ' sx. They are solved below by Cramer's rule.
        Dim sq2 As Double = x2 * x2 + y2 * y2
        Dim sx1 As Double = (x1 * x1 + y1 * y1 - sq2) / 2
        Dim sx2 As Double = (sq2 - x3 * x3 - y3 * y3) / 2
        Dim e1 As Single = x1 - x2
        Dim f1 As Single = y1 - y2
        Dim e2 As Single = x2 - x3
        Dim f2 As Single = y2 - y3
        ' Collinear points make this determinant zero, so the center, radius and angles come out
        ' non-finite rather than raising an error.
        Dim invDeterminent As Double = 1 / (e1 * f2 - e2 * f1)
        arrDbl(0) = (sx1 * f2 - sx2 * f1) * invDeterminent
        arrDbl(1) = (e1 * sx2 - e2 * sx1) * invDeterminent
        arrDbl(2) = Math.Sqrt((x1 - arrDbl(0)) * (x1 - arrDbl(0)) + (y1 - arrDbl(1)) * (y1 - arrDbl(1)))

        Dim dblAng1 As Double = GetLineAngle(arrDbl(0), arrDbl(1), p1.X, p1.Y) + 720

        Dim dblAng2 As Double = GetLineAngle(arrDbl(0), arrDbl(1), p2.X, p2.Y) + 720
        Dim dblAng3 As Double = GetLineAngle(arrDbl(0), arrDbl(1), p3.X, p3.Y) + 720

        ' Orders the p1 and p3 angles so that the counterclockwise sweep from start to end is at
        ' most 180 degrees, which is the DXF arc direction. For example, ang1=350 and ang3=10 give
        ' a difference above 180, so start=350 and end=10, a 20-degree sweep. The +720 offsets
        ' cancel out and do not change any comparison.
        If dblAng1 - dblAng3 < 0 Then
            If dblAng3 - dblAng1 > 180 Then
                arrDbl(3) = dblAng3 - 720
                arrDbl(4) = dblAng1 - 720
            Else
                arrDbl(3) = dblAng1 - 720
                arrDbl(4) = dblAng3 - 720
            End If
        Else
            If dblAng1 - dblAng3 > 180 Then
                arrDbl(3) = dblAng1 - 720
                arrDbl(4) = dblAng3 - 720
            Else
                arrDbl(3) = dblAng3 - 720
                arrDbl(4) = dblAng1 - 720
            End If
        End If

        Return arrDbl
    End Function

    Function GetLineAngle(x1 As Double, Y1 As Double, x2 As Double, Y2 As Double) As Double
        Return CalculateLineAngle(x1, Y1, x2, Y2)
    End Function

    Function Length(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double

        Dim dblLength As Double

        dblLength = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)

        Return dblLength

    End Function

    ''' <summary>
    ''' Returns True only when PROCESSOR_ARCHITECTURE is exactly "x86". Windows sets that value for
    ''' a 32-bit process even on a 64-bit machine, so this reflects the process rather than the
    ''' hardware.
    ''' </summary>
    Function IsX86() As Boolean

        Dim arch As String

        arch = System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE")

        IsX86 = arch = "x86"

    End Function

    ''' <summary>
    ''' Samples 2·intFactor X coordinates on the circle about (Xc, Yc) with radius R. The angle is
    ''' interpolated linearly in degrees from the direction of (x1, y1) toward that of (x2, y2).
    ''' Only X values are returned, and R is read but never changed.
    ''' </summary>
    Public Function GetPointsArcing(x1 As Double, y1 As Double, x2 As Double, y2 As Double, Xc As Double, Yc As Double, ByRef R As Double, intFactor As Short) As Double()
        ' An intFactor of 0 gives an upper bound of -1, so the array is empty and the loop does
        ' not run.
        Dim arrDbl(intFactor * 2 - 1) As Double
        Dim ang1 As Double = CalculateLineAngle(Xc, Yc, x1, y1)
        Dim ang2 As Double = CalculateLineAngle(Xc, Yc, x2, y2)

        Dim x3 As Double
        Dim dblAng3 As Double
        For i = 0 To intFactor * 2 - 1
            ' The fraction runs from 0 up to (2n-1)/2n, so ang2 itself is never sampled. With
            ' intFactor=2 the fractions are 0, 0.25, 0.5 and 0.75.
            dblAng3 = ang1 + (ang2 - ang1) * (i / CDbl(intFactor * 2))
            ' Xc - cos(π-θ)·R equals Xc + R·cos θ, the circle's X at angle θ.
            x3 = Xc - Math.Cos(Math.PI - dblAng3 * (Math.PI / 180)) * R
            arrDbl(i) = Math.Round(x3, 6)
        Next

        Return arrDbl
    End Function

    ''' <summary>
    ''' Linear counterpart of GetPointsArcing, returning only X positions. For example, x1=0, x2=8
    ''' and intFactor=2 give 0, 2, 4 and 6, which excludes x2.
    ''' </summary>
    Public Function GetPointsLinear(x1 As Double, y1 As Double, x2 As Double, y2 As Double, intFactor As Short) As Double()
        Dim arrDbl(intFactor * 2 - 1) As Double
        Dim x As Double
        For i = 0 To intFactor * 2 - 1
            x = x1 + (x2 - x1) * (i / CDbl(intFactor * 2))
            arrDbl(i) = Math.Round(x, 6)
        Next
        Return arrDbl
    End Function


    ''' <summary>
    ''' Finds the circle through three points by intersecting the perpendicular bisectors of chords
    ''' p1-p2 and p2-p3. When the chords share a direction it sets blnStraight and leaves Xc, Yc and
    ''' R unchanged.
    ''' </summary>
    Sub GetCenterPointRadiusFromThreePoints(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef R As Double, ByRef blnStraight As Boolean)

        ' Adding 90 to a chord's direction gives the direction of its perpendicular bisector.
        Dim dblAng1 As Double = CalculateLineAngle(x1, y1, x2, y2) + 90
        Dim dblAng2 As Double = CalculateLineAngle(x2, y2, x3, y3) + 90

        ' Rounding to 6 decimals absorbs floating noise. A chord that reverses direction differs
        ' by 180 and is not treated as straight here.
        If Math.Round(dblAng1, 6) = Math.Round(dblAng2, 6) Then
            blnStraight = True
            Exit Sub
        End If
        Dim D1X As Double = (x1 + x2) / 2
        Dim D1Y As Double = (y1 + y2) / 2
        Dim D2X As Double = (x2 + x3) / 2
        Dim D2Y As Double = (y2 + y3) / 2

        'SA and SB are converted to an equation passing through the hypotheneuse of the inner triangles
        'so that intersection of SA and SB can be used subsequently to find the center

        Dim SAX1 As Double = D1X
        Dim SAY1 As Double = D1Y

        ' A second point one unit along the bisector from the chord midpoint, so GetIntersection
        ' can treat each bisector as a line through two points.
        Dim SAX2 As Double = Math.Cos(dblAng1 * (Math.PI / 180)) + D1X
        Dim SAY2 As Double = Math.Sin(dblAng1 * (Math.PI / 180)) + D1Y

        Dim SBX1 As Double = D2X
        Dim SBY1 As Double = D2Y

        Dim SBX2 As Double = Math.Cos(dblAng2 * (Math.PI / 180)) + D2X
        Dim SBY2 As Double = Math.Sin(dblAng2 * (Math.PI / 180)) + D2Y


        GetIntersection(SAX1, SAY1, SAX2, SAY2, SBX1, SBY1, SBX2, SBY2, Xc, Yc)

        ' Radius is the distance from the computed center to the first point. Any of the three
        ' points would serve, since the center is equidistant from them.
        R = Math.Sqrt((x1 - Xc) ^ 2 + (y1 - Yc) ^ 2)
        blnStraight = False

    End Sub

    ''' <summary>
    ''' Intersects two infinite lines in slope-intercept form. The first handles (x1,y1)-(x2,Y2) and
    ''' the second handles (x3,Y3)-(x4,y4).
    ''' </summary>
    Sub GetIntersection(x1 As Double, y1 As Double, x2 As Double, Y2 As Double, x3 As Double, Y3 As Double, x4 As Double, y4 As Double,
        ByRef IntersectionX As Double, ByRef IntersectionY As Double)

        Dim A1 As Double 'line 1 slope
        Dim A2 As Double 'line 2 slope
        Dim B1, B2 As Double
        Dim C1, C2 As Double

        ' A vertical first line fixes X at x1, and Y is then read off the second line.
        If x2 - x1 <> 0 Then
            A1 = (Y2 - y1) / (x2 - x1)
        Else
            IntersectionX = x1
            If x4 - x3 <> 0 Then
                A2 = (y4 - Y3) / (x4 - x3)
            Else
                ' When both lines are vertical the outputs keep whatever values the caller passed
                ' in.
                Exit Sub
            End If
            IntersectionY = Y3 + A2 * (x1 - x3)
            Exit Sub
        End If

        B1 = x1 - y1 / A1
        ' C1 is the y-intercept, so the first line is y = A1·x + C1.
        C1 = y1 - A1 * x1
        If x4 - x3 <> 0 Then
            A2 = (y4 - Y3) / (x4 - x3)
        Else
            ' A vertical second line fixes X at x3, and Y comes from the first line.
            IntersectionY = A1 * x3 + C1
            C2 = Y3 - A2 * x3
            IntersectionX = x3
            Exit Sub
        End If

        B2 = x3 - Y3 / A2
        C2 = Y3 - A2 * x3

        ' Equal slopes make the denominator zero.
        IntersectionX = (C2 - C1) / (A1 - A2)
        IntersectionY = A1 * IntersectionX + C1
    End Sub

    ''' <summary>
    ''' Intersects two infinite lines like GetIntersection, but returns fixed results for degenerate
    ''' cases. Two vertical lines, or equal slopes with different intercepts, give (0,0). Coincident
    ''' lines give (x1, y1).
    ''' </summary>
    Sub GetIntersectionRev2(x1 As Double, y1 As Double, x2 As Double, Y2 As Double, x3 As Double, Y3 As Double, x4 As Double, y4 As Double,
        ByRef IntersectionX As Double, ByRef IntersectionY As Double)
        Dim mA As Double 'line 1 slope
        Dim mB As Double 'line 2 slope
        Dim bA, bB As Double 'b value for b=mx + b 

        If x2 - x1 = 0 Then
            If x4 - x3 = 0 Then
                IntersectionX = 0
                IntersectionY = 0
            Else
                mB = (y4 - Y3) / (x4 - x3)
                IntersectionX = x1
                IntersectionY = mB * x1 - (mB * x3 - Y3)
            End If
            Exit Sub
        End If

        mA = (Y2 - y1) / (x2 - x1)
        bA = -(mA * x1 - y1)
        'on vertical on 2 intersects at X3 
        If x4 - x3 = 0 Then
            IntersectionX = x3
            IntersectionY = mA * x3 - (mA * x1 - y1)
            Exit Sub

        End If


        mB = (y4 - Y3) / (x4 - x3)
        bB = -(mB * x3 - Y3)
        'check if the lines is parallel
        If mA = mB And bA <> bB Then
            IntersectionX = 0
            IntersectionY = 0
            Exit Sub
        Else
            If Math.Round(mA, 5) = Math.Round(mB, 5) Then
                If bA = bB Then
                    IntersectionX = x1
                    IntersectionY = y1
                    Exit Sub
                End If
            End If
        End If
        'if the lines are not parallel 
        If mA = 0 Then
            IntersectionY = y1
            IntersectionX = -(bB - y1) / mB
        ElseIf mB = 0 Then
            IntersectionY = Y3
            IntersectionX = (IntersectionY - bA) / mA
        Else
            ' Substitutes X = (Y-bA)/mA into Y = mB·X + bB, with k = mB/mA. For example, y=x and
            ' y=-x+2 give k=-1, so Y=(0-2)/(-2)=1 and X=1.
            IntersectionY = (bA * (mB / mA) - bB) / (mB / mA - 1)
            IntersectionX = (IntersectionY - bA) / mA
        End If

    End Sub


    ''' <summary>
    ''' The parameters are untyped, so any value convertible to Double is accepted when passed on to
    ''' CalculateLineAngle.
    ''' </summary>
    Function isLine(x1, y1, x2, y2, x3, y3) As Boolean

        'PURPOSE: To determine if three points make up a line
        'PSEUDO:  If the angle formed between the first 2 points and second 2 points are the same, the 3 points must form a line
        'NOTES:   This function could be used to simplify a part file that was automatically converted from a DXF into multiple lines when
        '         only one line should actually be needed.

        Dim dblAngle1 As Double
        Dim dblAngle2 As Double

        dblAngle1 = CalculateLineAngle(x1, y1, x2, y2)
        dblAngle2 = CalculateLineAngle(x2, y2, x3, y3)

        ' Two decimals of degrees is the tolerance. For example, (0,0),(1,1),(2,2) give 45 and 45,
        ' which is True, while (0,0),(1,0),(0,0) give 0 and 180, which is False.
        If Math.Round(dblAngle1, 2) = Math.Round(dblAngle2, 2) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Scans Default1.colComponents with late binding on strName, returns the first match, and
    ''' returns Nothing when no element matches.
    ''' </summary>
    Function GetComponentByName(ByVal strName As String) As Object

        Dim cfgComponent As Object

        For Each cfgComponent In Default1.colComponents

            If cfgComponent.strName = strName Then
                Return cfgComponent
            End If

        Next


        Return Nothing

    End Function

    ''' <summary>
    ''' Searches for a parameter i whose computed tangent angle matches LineAngleRad, then returns
    ''' (-diffX·Radius, diffY·Radius) as a two-element Single array. EllipseAngleDeg is in degrees
    ''' and LineAngleRad is in radians.
    ''' </summary>
    Function GetEllipsePointfromTangentAngle(Radius As Double, EllipseAngleDeg As Single, LineAngleRad As Single) As Array

        Dim dblAns(1) As Single
        Dim diffX As Single
        Dim diffY As Single
        Dim ansTan As Single
        Dim i As Single
        Dim lstep As Single
        Dim skyAng As Single

        lstep = 0.01
        ' VB evaluates Step once, so the counter always advances by 0.01 regardless of later
        ' changes to lstep. That caps the search at about 158 passes.
        For skyAng = 0 To Math.PI / 2 Step lstep

            diffX = Math.Sin(i) * Math.Cos((EllipseAngleDeg * (Math.PI / 180)))
            diffY = 1 / Math.Cos(i) - Math.Cos(i)
            ansTan = Math.Atan(diffY / diffX)

            ' On overshoot, i backs off one step and the step shrinks tenfold. Otherwise i
            ' advances, which refines i much like a bisection search.
            If ansTan > LineAngleRad Then
                i = i - lstep
                lstep = lstep / 10
            Else
                i = i + lstep
            End If
            If i = 0 Then
                i = skyAng
            End If

            ' The search ends early once the step has shrunk below 1e-7.
            If lstep < 0.0000001 Then Exit For

        Next

        dblAns(0) = -diffX * Radius
        dblAns(1) = diffY * Radius
        Return dblAns
    End Function

    ''' <summary>
    ''' Rewrites punctuation into substitutes. "/" becomes "\", "(" and ")" become "[" and "]", "-"
    ''' becomes "_", and "," ";" ":" become spaces. For example, "Part-1.5(a)" becomes
    ''' "Part_1_5[a]", and an empty or Nothing input yields "".
    ''' </summary>
    Public Function aiStripIllegalCharacters(strIn As String) As String

        Dim strNumber As String
        Dim intLen As Integer
        Dim intIndex As Integer

        strNumber = ""
        intLen = Len(strIn)
        For intIndex = 1 To intLen
            If Mid(strIn, intIndex, 1) = "/" Then
                strNumber = strNumber & "\"
            ElseIf Mid(strIn, intIndex, 1) = "," Then
                strNumber = strNumber & " "
            ElseIf Mid(strIn, intIndex, 1) = "(" Then
                strNumber = strNumber & "["
            ElseIf Mid(strIn, intIndex, 1) = ")" Then
                strNumber = strNumber & "]"
            ElseIf Mid(strIn, intIndex, 1) = "-" Then
                strNumber = strNumber & "_"
            ElseIf Mid(strIn, intIndex, 1) = ";" Then
                strNumber = strNumber & " "
            ElseIf Mid(strIn, intIndex, 1) = ":" Then
                strNumber = strNumber & " "
            ElseIf Mid(strIn, intIndex, 1) = "." Then
                ' A period becomes "_" only when it follows a numeric character, and is otherwise
                ' dropped, so "a.b" becomes "ab".
                If intIndex > 1 AndAlso IsNumeric(Mid(strIn, intIndex - 1, 1)) Then
                    strNumber = strNumber & "_"
                End If
            Else
                strNumber = strNumber & Mid(strIn, intIndex, 1)
            End If
        Next
        Return strNumber

    End Function

    ''' <summary>
    ''' Computes exp(ln x / 3). For example, 27 gives about 3. Zero gives 0 through ln 0 = -∞, and
    ''' negative input gives NaN.
    ''' </summary>
    Function CubeRoot(x As Double) As Double

        Dim LogEee As Double

        LogEee = Math.Log(x)
        CubeRoot = (Math.Exp(1 / 3 * (LogEee)))
    End Function

    Public Function DetermineIfFileExists(strPathFile As String) As Boolean

        ' An empty or Nothing path returns the default False without touching the file system.
        If strPathFile = "" Then Exit Function

        Dim Info As New FileInfo(strPathFile)
        Return Info.Exists

    End Function

    Public Function DetermineIfDirectoryExists(strPath As String) As Boolean

        ' As with files, an empty or Nothing path returns False.
        If strPath = "" Then
            Exit Function
        End If

        Dim Info As New DirectoryInfo(strPath)
        Return Info.Exists

    End Function

    ''' <summary>
    ''' Uses asin x = atan(x/√(1-x²)). Input outside [-1, 1] returns 0 rather than NaN.
    ''' </summary>
    Function ArcSin(X As Double) As Double

        If Math.Abs(X) > 1 Then Return 0
        If X = 1 Then Return Math.PI / 2

        Return Math.Atan(X / Math.Sqrt(-X * X + 1))

    End Function

    ''' <summary>
    ''' Uses acos x = π/2 - atan(x/√(1-x²)), with 2·atan(1) = π/2. Inputs ±1 reach atan through ±∞
    ''' and give 0 and π, while |X| &gt; 1 gives NaN.
    ''' </summary>
    Function ArcCos(X As Double) As Double

        On Error Resume Next
        ArcCos = Math.Atan(-X / Math.Sqrt(-X * X + 1)) + 2 * Math.Atan(1)
        On Error GoTo 0
    End Function

    Function Cotan(X As Double) As Double
        ' X = 0 returns the default 0 instead of dividing by tan 0.
        If X <> 0 Then Cotan = 1 / Math.Tan(X)
    End Function


    Public Function GreaterValue(Dim1 As Double, Dim2 As Double) As Double
        If Dim1 > Dim2 Then
            Return Dim1
        Else
            Return Dim2
        End If
    End Function

    Public Function LesserValue(Dim1 As Double, Dim2 As Double) As Double
        If Dim1 < Dim2 Then
            Return Dim1
        Else
            Return Dim2
        End If
    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so odd inputs never round back. For example, 3/2=1.5 rounds to 2
    ''' and 2·2≠3, while 5/2=2.5 rounds to 2 and 4≠5.
    ''' </summary>
    Public Function IsEven(intIN As Integer) As Boolean

        Dim intQ As Integer
        intQ = CInt(intIN / 2)
        If intIN = intQ * 2 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Change of base from natural logs. Zero gives -∞ and negative input gives NaN.
    ''' </summary>
    Function Log10(X As Double) As Double

        Log10 = Math.Log(X) / Math.Log(10)

    End Function

    ''' <summary>
    ''' Direction from (x1,Y1) to (x2,Y2) in degrees, in the range 0 to below 360. The atan result
    ''' is shifted by quadrant, and axis-aligned cases are handled separately because atan alone
    ''' covers only ±90.
    ''' </summary>
    Function CalculateLineAngle(x1 As Double, Y1 As Double, x2 As Double, Y2 As Double) As Double
        Dim deltaX As Double
        Dim deltaY As Double
        Dim dblAngle As Double

        deltaX = x2 - x1
        deltaY = Y2 - Y1

        If deltaX <> 0 And deltaY <> 0 Then
            Dim dangle As Double
            dblAngle = Math.Atan(deltaY / deltaX) / (Math.PI / 180) ' degrees
            ' For example, a delta of (-1, 1) gives atan = -45, and adding 180 gives 135.
            If deltaX > 0 And deltaY > 0 Then 'I 1st quadrant solved
                dangle = dblAngle
            End If
            If deltaX < 0 And deltaY > 0 Then ' II 2nd quadrant solved
                dangle = 180 + dblAngle
            End If
            If deltaX < 0 And deltaY < 0 Then ' III 3rd quadrant solved
                dangle = 180 + dblAngle
            End If
            If deltaX > 0 And deltaY < 0 Then ' IV 4th quadrant solved
                dangle = dblAngle
                If dangle < 0 Then dangle = dangle + 360
            End If
            CalculateLineAngle = dangle
        Else
            ' Axis directions map to 90, 270, 0 or 180. Coincident points fall through both blocks
            ' and end at 180.
            If (deltaX = 0) Then
                If (deltaY > 0) Then
                    CalculateLineAngle = 90
                Else
                    CalculateLineAngle = 270
                End If
            End If
            If (deltaY = 0) Then
                If (deltaX > 0) Then
                    CalculateLineAngle = 0
                Else
                    CalculateLineAngle = 180
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Inclusive range test that accepts the bounds in either order.
    ''' </summary>
    Function InBetweenRev4(x1 As Double, x2 As Double, intX As Double) As Boolean

        If x1 >= x2 Then
            If intX <= x1 And intX >= x2 Then Return True
        Else
            If intX >= x1 And intX <= x2 Then Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Resets LinesIntersect to False, then sets it True only if the point lies within both
    ''' segments' X and Y ranges. For a point on both infinite lines, this places it on both
    ''' segments.
    ''' </summary>
    Sub CheckIntersectionRev2(L1xs As Double, L1ys As Double, L1xe As Double, L1ye As Double, L2xs As Double, L2ys As Double, L2Xe As Double, L2ye As Double, IntX As Double, IntY As Double, ByRef LinesIntersect As Boolean)

        LinesIntersect = False


        If Inbetween(L1xs, L1xe, IntX) = False Then Exit Sub
        If Inbetween(L1ys, L1ye, IntY) = False Then Exit Sub

        If Inbetween(L2xs, L2Xe, IntX) = False Then Exit Sub
        If Inbetween(L2ys, L2ye, IntY) = False Then Exit Sub
        LinesIntersect = True
    End Sub
    ''' <summary>
    ''' Makes the same range test as CheckIntersectionRev2 but only ever sets LinesIntersect to
    ''' True. The caller must initialise it to False.
    ''' </summary>
    Public Sub CheckIntersection(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double, IntX As Double, IntY As Double, ByRef LinesIntersect As Boolean)


        Dim blnx1 As Boolean
        Dim blnx2 As Boolean
        Dim blnx3 As Boolean
        Dim blnx4 As Boolean

        blnx1 = InBetweenRev4(x1, x2, IntX)
        blnx2 = InBetweenRev4(y1, y2, IntY)
        blnx3 = InBetweenRev4(x3, x4, IntX)
        blnx4 = InBetweenRev4(y3, y4, IntY)
        If blnx1 And blnx3 And blnx2 And blnx4 Then LinesIntersect = True

    End Sub

    ''' <summary>
    ''' Inclusive range check, equivalent to InBetweenRev4.
    ''' </summary>
    Function Inbetween(X1 As Double, X2 As Double, M As Double) As Boolean

        If X1 > X2 Then
            If M >= X2 And M <= X1 Then
                Inbetween = True
            Else
                Inbetween = False
            End If
        Else
            If M <= X2 And M >= X1 Then
                Inbetween = True
            Else
                Inbetween = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns a bearing in degrees measured clockwise from +Y, in the range 0 to below 360. For
    ''' example, (0,1) gives 0, (1,0) gives 90, (1,-1) gives 135, (-1,1) gives 315, and (0,0) gives
    ''' 90.
    ''' </summary>
    Function CalculateAngles(tx As Double, ty As Double) As Double

        Dim dblBangle As Double


        If (tx >= 0.0 And ty > 0.0) Then dblBangle = 0.0 'I 1st quadrant solved

        If (tx >= 0.0 And ty < 0.0) Then dblBangle = 180.0 ' II 2nd quadrant solved

        If (tx < 0.0 And ty < 0.0) Then dblBangle = 180.0 ' III 3rd quadrant solved

        If (tx < 0.0 And ty > 0.0) Then dblBangle = 360.0 ' IV 4th quadrant solved

        If (ty = 0.0 And tx < 0.0) Then
            Return 270.0
        Else
            If (ty = 0.0 And tx >= 0.0) Then
                Return 90.0
            Else
                Return (Math.Atan(tx / ty) / (Math.PI / 180)) + dblBangle
            End If
        End If

    End Function

    ''' <summary>
    ''' Shifts both angles by 90 and wraps values above 360. It returns 0 unless both angles fall in
    ''' the same half (PositiveSide False) or in opposite halves (PositiveSide True). Otherwise it
    ''' sums each angle's distance from its half's center (90 or 270), divided by 90.
    ''' </summary>
    Function ThisSideOfZero(PositiveSide As Boolean, roty As Single, rotx As Single) As Single

        Dim dblDummy As Single
        roty = roty + 90
        rotx = rotx + 90
        If roty > 360 Then roty = roty - 360
        If rotx > 360 Then rotx = rotx - 360
        If PositiveSide = False Then

            If roty < 180 Then
                If rotx < 180 Then
                    dblDummy = Math.Abs(roty - 90) / 90 + Math.Abs(rotx - 90) / 90
                Else
                    Return 0
                End If

            Else
                If rotx < 180 Then
                    Return 0
                Else
                    dblDummy = Math.Abs(roty - 270) / 90 + Math.Abs(rotx - 270) / 90
                End If
            End If
        Else
            If roty < 180 Then
                If rotx < 180 Then
                    Return 0
                Else
                    dblDummy = Math.Abs(roty - 90) / 90 + Math.Abs(rotx - 270) / 90
                End If

            Else
                If rotx < 180 Then
                    dblDummy = Math.Abs(roty - 270) / 90 + Math.Abs(rotx - 90) / 90
                Else
                    Return 0
                End If
            End If
        End If
        ' Offsets by 0.1 and scales so that a raw sum of 1.0 maps to about 1.0, then caps at 1.
        ' For example, roty=45 and rotx=0 with PositiveSide False give 0.5, then (0.6)·0.909 ≈
        ' 0.545.
        dblDummy = (dblDummy + 0.1) * 0.9090909
        If dblDummy > 1 Then Return 1
        Return dblDummy

    End Function

    ''' <summary>
    ''' Waits about sngTime milliseconds using the form timer, pumping messages so the UI stays
    ''' responsive. Other event handlers can therefore run during the wait.
    ''' </summary>
    Public Sub Pause(sngTime As Integer)

        ' Removing before adding keeps exactly one subscription, so repeated calls do not stack
        ' handlers.
        RemoveHandler frmBraleNex.Timer1.Tick, AddressOf TimerEventProcessor
        AddHandler frmBraleNex.Timer1.Tick, New EventHandler(AddressOf TimerEventProcessor)
        frmBraleNex.Timer1.Interval = sngTime
        frmBraleNex.Timer1.Start()

        ' The loop exits only when TimerEventProcessor sets Default1.exitFlag.
        Do While Default1.exitFlag = False
            Application.DoEvents()
        Loop

    End Sub


    ''' <summary>
    ''' Blocks the calling thread outright. Unlike Pause, no messages are processed meanwhile.
    ''' </summary>
    Public Sub WAIT(sngMilliSeconds As Integer)

        System.Threading.Thread.Sleep(sngMilliSeconds)

    End Sub

    ''' <summary>
    ''' Stopping the timer makes each Pause end on a single tick.
    ''' </summary>
    Private Sub TimerEventProcessor(ByVal myObject As Object,
                                        ByVal myEventArgs As EventArgs)
        frmBraleNex.Timer1.Stop()
        Default1.exitFlag = True
    End Sub

    Public Sub SwapDbl(ByRef dblOne As Double, ByRef dblTwo As Double)


        Dim dblCurrentDbl As Double
        dblCurrentDbl = dblOne
        dblOne = dblTwo
        dblTwo = dblCurrentDbl

    End Sub

    Public Sub SwapStr(ByRef strOne As String, ByRef strTwo As String)
        Dim strCurrentStr As String
        strCurrentStr = strOne
        strOne = strTwo
        strTwo = strCurrentStr
    End Sub

    ''' <summary>
    ''' Returns angle A in radians, opposite side a. A zero side returns 0. Lengths that break the
    ''' triangle inequality push the ratio outside [-1, 1], and Math.Acos then gives NaN. For
    ''' example, a=5, b=3 and c=4 give 0 and then π/2.
    ''' </summary>
    Public Function ObliqueTriangleSolveA(a As Double, b As Double, c As Double) As Double

        If a = 0 Or b = 0 Or c = 0 Then
            Return 0
        End If

        ObliqueTriangleSolveA = Math.Acos((b ^ 2 + c ^ 2 - a ^ 2) / (2 * b * c))
        'a^2 = b^2 + c^2 - 2 * b * c *  cos(A)

        ' Get acos((b2 + c2 − a2) / (2bc))
        'Angle A = this value in radians

    End Function


    ''' <summary>
    ''' Law of sines: B from sin B = b·sin A / a, then C = π - A - B, then c = a·sin C / sin A.
    ''' ArcSin gives the acute B, and out-of-range ratios give B = 0. For example, A=π/2, a=5 and
    ''' b=3 give c=4.
    ''' </summary>
    Public Function ObliqueTriangleSolvec(A As Double, _a As Double, _b As Double) As Double

        Dim dblangleB As Double
        Dim dblAngC As Double

        dblangleB = Formulas.ArcSin(Math.Sin(A) / _a * _b)

        dblAngC = Math.PI - (A + dblangleB)


        ObliqueTriangleSolvec = _a / Math.Sin(A) * Math.Sin(dblAngC)

    End Function


    ''' <summary>
    ''' Law of cosines for the third side. For example, C=π/2, a=3 and b=4 give 5.
    ''' </summary>
    Public Function ObliqueTriangleSolvecGivenCab(Crad As Double, a As Double, b As Double) As Double
        ObliqueTriangleSolvecGivenCab = Math.Sqrt(a ^ 2 + b ^ 2 - 2 * a * b * Math.Cos(Crad))
    End Function


End Module
