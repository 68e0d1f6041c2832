' Draws four charts of the active cam path's calculated data and lets the user read values and
' edit segments from them. Each chart's Paint handler passes its picture box, combo box, text box
' and colour to RedrawChart. RedrawChart takes per-segment data from CamFormulas.GetSegmentData,
' scans it for the largest absolute value to set the vertical scale, then draws it as short line
' pieces. One slider, shared by all four charts, is stored as the ratio m_sngAnglePosRatio; every
' paint turns it back into a cam angle and writes the value at that angle to the chart's text box.
' On chart 1, RedrawChart records corner-marker positions in m_sngMarkers, and the pic1 mouse
' handlers read them to drag segment angles and offsets, then repaint every chart and update the
' main form's segment grid. The menu items copy the window into m_Image for printing, saving or
' the clipboard.
Imports System.Math
Imports System.Drawing.Drawing2D

Public Class frmChart
    Dim blnRefresh As Boolean = False
    ''' <summary>
    ''' Set by any chart's MouseDown when the pointer is within 6 px of btnSlider1, and cleared by
    ''' that chart's MouseUp. While it is set, MouseMove moves all four slider buttons.
    ''' </summary>
    Dim blnLMouseDown As Boolean = False
    Dim sngMouseDownX As Single
    Dim sngMouseDownY As Single
    ''' <summary>
    ''' These three count the markers under the pointer at MouseDown, one counter per kind of drag.
    ''' A count of 1 moves one corner. A count above 1 means the end of one segment and the start of
    ''' the next sit on the same spot, so both are moved together. pic1_MouseUp sets all three back
    ''' to 0.
    ''' </summary>
    Dim m_intMouseMarkerDownL As Short = 0
    Dim m_intMouseMarkerDownR As Short = 0
    Dim m_intMouseMarkerDownM As Short = 0
    Dim m_pntMouseDown As Point
    ''' <summary>
    ''' The slider position as a fraction of the 480 px plot width, from 0 at the left to 1 at the
    ''' right. RedrawChart maps it onto the path's own angle span, so 0.5 on a 0-360 path gives 180.
    ''' </summary>
    Public m_sngAnglePosRatio As Single = 0.5
    ''' <summary>
    ''' Holds the top-left corners of the 6x6 marker squares in pic1 pixels. Column 0 is X and
    ''' column 1 is Y. For segment k (counting from 1), row 2k-2 is its start corner and row 2k-1 is
    ''' its end corner. The array is rebuilt only when pic1 paints.
    ''' </summary>
    Dim m_sngMarkers(,) As Single
    ''' <summary>
    ''' Pixels per degree and pixels per offset unit from the last time pic1 drew its markers.
    ''' MouseMove divides by these to turn a pixel position back into an angle and an offset.
    ''' </summary>
    Dim m_sngDragXscale As Single = 1.0
    Dim m_sngDragYscale As Single = 1.0
    ''' <summary>
    ''' The row in m_sngMarkers being dragged. When two markers overlap, it keeps the later,
    ''' even-numbered row, which is the start corner of the next segment.
    ''' </summary>
    Dim m_intMarkerActive As Short = 0

    ''' <summary>
    ''' The pixel origin of every chart. X 87 is the path's start angle, and the plot runs 480 px to
    ''' X 567. Y 64 is the zero line, and the largest absolute value is drawn 55 px above or below
    ''' it.
    ''' </summary>
    Const OffsetX As Short = 87
    Const OffsetY As Short = 64

    ''' <summary>
    ''' Holds the last window capture. CaptureForm1 disposes the old bitmap before making a new one,
    ''' and the print and save handlers read it.
    ''' </summary>
    Dim m_Image As Bitmap

    Private WithEvents pd As Printing.PrintDocument

    ''' <summary>
    ''' Declared as Integer, so the angle worked out from the ratio is rounded to a whole degree.
    ''' For example, 0.25 on a 10-370 path gives 100.
    ''' </summary>
    Dim sngSliderAngle As Integer

    ''' <summary>
    ''' Paints one chart and fills in its axis labels and its text box. Points are placed at (angle
    ''' - path start) * Xscale + OffsetX, and value * Yscale is subtracted from OffsetY. When called
    ''' for pic1 showing displacement, it also rebuilds the marker table that the drag code uses.
    ''' </summary>
    Private Sub RedrawChart(ByVal g As Graphics, ByVal myPic As PictureBox, ByVal myCBO As ComboBox, ByVal myTextBox As TextBox, ByVal myColor As Color)
        ' With no active path or no segments, the method returns before drawing. The chart stays
        ' blank and its labels keep their old text.
        If objActivePath Is Nothing Then Exit Sub
        If objActivePath.colSegments.Count = 0 Then Exit Sub
        ' Turns the combo index into a row of the 14-row data array. Index 0 stays row 0, and
        ' every other index has 3 added, so index 1 reads row 4 and index 9 becomes 12. Row 12 is
        ' handled on its own as straight lines between segment offsets.
        Dim intGraphDisplay As Short = myCBO.SelectedIndex
        If intGraphDisplay > 0 Then intGraphDisplay += 3
        Dim strUnits As String = ""
        ' The unit suffix depends on the path's units and on the row. For an oscillating follower,
        ' the rate rows 4, 5 and 11 get radian units instead of length units.
        If objActivePath.Units = ciUnits.Inches Then
            Select Case intGraphDisplay
                Case 0 : strUnits = "in"
                Case 1 : strUnits = "deg"
                Case 2 : strUnits = "in"
                Case 3 : strUnits = "in"
                Case 4 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec" Else strUnits = "in/sec"
                Case 5 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec^2" Else strUnits = "in/sec^2"
                Case 6 : strUnits = "deg"
                Case 7 : strUnits = "inlbs"
                Case 8 : strUnits = "lbs"
                Case 9 : strUnits = "in"
                Case 10 : strUnits = "psi"
                Case 11 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec^3" Else strUnits = "in/sec^3"
            End Select
        Else
            Select Case intGraphDisplay
                Case 0 : strUnits = "mm"
                Case 1 : strUnits = "deg"
                Case 2 : strUnits = "mm"
                Case 3 : strUnits = "mm"
                Case 4 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec" Else strUnits = "mm/sec"
                Case 5 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec^2" Else strUnits = "mm/sec^2"
                Case 6 : strUnits = "deg"
                Case 7 : strUnits = "N-m"
                Case 8 : strUnits = "N"
                Case 9 : strUnits = "mm"
                Case 10 : strUnits = "Pa"
                Case 11 : If objActivePath.Follower_Type = FollowerType.Oscillating Then strUnits = "rad/sec^3" Else strUnits = "mm/sec^3"
            End Select
        End If

        ' For an oscillating follower, the degree-valued row 6 is read from row 13 instead.
        If objActivePath.Follower_Type = FollowerType.Oscillating Then If intGraphDisplay = 6 Then intGraphDisplay = 13

        ' Val of the last character of the control name gives 1 to 4. Only chart 1 (intPic = 1)
        ' builds markers.
        Dim intPic As Short = Val(Strings.Right(myPic.Name, 1)) 'extracts 2 from pic2 or 4 from pic4 ...

        Dim objSeg As CamPathSegment
        Dim sngCamDataCalculated(,) As Double = Nothing
        ' The translation is OffsetX divided by the DPI, which is under one pixel at 96 DPI (87/96
        ' is about 0.91). The drawing code adds OffsetX and OffsetY to every coordinate itself.
        g.PageUnit = GraphicsUnit.Pixel
        g.TranslateTransform(OffsetX / g.DpiX, OffsetY / g.DpiX)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim objAPen As New Pen(myColor, 1 / g.DpiX)

        Dim intYoffset As Short
        Dim intXoffset As Short

        Dim intXscale As Single = 1
        Dim intYscale As Single = 1
        Dim sngCamPathStartAngle As Single
        Dim sngCamPathEndAngle As Single
        Dim sngCamDataMaximum As Single
        Dim sngCamDataMinimum As Single
        ' Segments are 1-based. The first segment's start angle and the last segment's end angle
        ' set the X span, and 480 px are shared over it. A 0-360 path gives 1.333 px per degree.
        objSeg = objActivePath.colSegments(1)
        sngCamPathStartAngle = objSeg.dblStartAngle
        objSeg = objActivePath.colSegments(objActivePath.colSegments.Count)
        sngCamPathEndAngle = objSeg.dblEndAngle
        intXscale = 480 / (sngCamPathEndAngle - sngCamPathStartAngle)
        If intGraphDisplay = 6 Then intXscale = intXscale + 1 - 1
        Dim intP As Short
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim dblCF As Double = 1
        ' For the rate rows 4, 5 and 11 on a metric path with a non-oscillating follower, every
        ' value is divided by 1000 before it is scaled and drawn. A raw 2500 becomes 2.5.
        If intGraphDisplay = 4 Or intGraphDisplay = 5 Or intGraphDisplay = 11 Then
            If objActivePath.Units = ciUnits.Metric Then
                If objActivePath.Follower_Type = FollowerType.Oscillating Then
                    dblCF = 1                'do not divide by 1000 because this is rad/sec
                Else
                    dblCF = 1000
                End If
            End If
        End If
        Dim isCylinder As Boolean
        ' Path_Surface holds a string, so it is compared with the enum member's name. The flag is
        ' passed to every arm-angle calculation.
        If objActivePath.Path_Surface = PathSurface.Cylinder.ToString() Then
            isCylinder = True
        Else
            isCylinder = False
        End If
        'loop through the data to find the max and mins
        For Each objSeg In objActivePath.colSegments
            If intGraphDisplay = 12 Then
                intGraphDisplay = 12
                'get the max and the min offsets
                If sngCamDataMaximum < Abs(objSeg.dblStartOffset) Then sngCamDataMaximum = Abs(objSeg.dblStartOffset)
                If sngCamDataMaximum < Abs(objSeg.dblEndOffset) Then sngCamDataMaximum = Abs(objSeg.dblEndOffset)
            Else
                ' Returns the segment's points in the ByRef array. A segment that yields Nothing
                ' is left out of both scaling and drawing.
                CamFormulas.GetSegmentData(objActivePath, objSeg, sngCamDataCalculated, objSeg.enmPrecision, 0, True, False)
                If sngCamDataCalculated Is Nothing Then Continue For
                ' Length/14 is the number of points. The loop stops two short so that drawing can
                ' always read point intP+1. For 121 points, intP runs 0 to 119 and draws 119
                ' pieces.
                For intP = 0 To (sngCamDataCalculated.Length / 14) - 2
                    'get the max and the min offsets
                    If intGraphDisplay = 0 Then
                        If objActivePath.Follower_Type = FollowerType.Oscillating Then
                            ' For an oscillating follower on the displacement row, the option
                            ' chooses what is plotted: the follower value, the arm angle in
                            ' degrees or radians, or the reaction-arm arc.
                            Select Case objOptions.Oscillating_Cam_Output
                                Case Options.OscillatingCamOutput.Follower
                                    If sngCamDataMaximum < Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF) Then sngCamDataMaximum = Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF)
                                    If sngCamDataMinimum > sngCamDataCalculated(intGraphDisplay, intP) / dblCF Then sngCamDataMinimum = sngCamDataCalculated(intGraphDisplay, intP) / dblCF
                                Case Options.OscillatingCamOutput.Arm_Angle_Degrees
                                    ' GetArmAngleAtOffset is given the current offset and the
                                    ' segment's first offset. Dividing by PI/180 turns its radian
                                    ' result into degrees.
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder) / (PI / 180)
                                    If sngCamDataMaximum < Abs(Y1) Then sngCamDataMaximum = Abs(Y1)
                                    If sngCamDataMinimum > Y1 Then sngCamDataMinimum = Y1
                                Case Options.OscillatingCamOutput.Arm_Angle_Radians
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder)
                                    If sngCamDataMaximum < Abs(Y1) Then sngCamDataMaximum = Abs(Y1)
                                    If sngCamDataMinimum > Y1 Then sngCamDataMinimum = Y1
                                Case Options.OscillatingCamOutput.Reaction_Arm
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder)
                                    ' The two 2π factors cancel, so this is the reaction arm
                                    ' length times the arm angle.
                                    Y1 = objActivePath.dblReactionArm * (2 * PI) * Y1 / (2 * PI)
                                    If sngCamDataMaximum < Abs(Y1) Then sngCamDataMaximum = Abs(Y1)
                                    If sngCamDataMinimum > Y1 Then sngCamDataMinimum = Y1
                            End Select
                        Else
                            If sngCamDataMaximum < Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF) Then sngCamDataMaximum = Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF)
                            If sngCamDataMinimum > sngCamDataCalculated(intGraphDisplay, intP) / dblCF Then sngCamDataMinimum = sngCamDataCalculated(intGraphDisplay, intP) / dblCF
                        End If
                    Else
                        If sngCamDataMaximum < Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF) Then sngCamDataMaximum = Abs(sngCamDataCalculated(intGraphDisplay, intP) / dblCF)
                        If sngCamDataMinimum > sngCamDataCalculated(intGraphDisplay, intP) / dblCF Then sngCamDataMinimum = sngCamDataCalculated(intGraphDisplay, intP) / dblCF
                    End If
                Next
            End If
        Next

        ' The tallest absolute value is mapped to 55 px, half of 110. A maximum of 1.5 gives about
        ' 36.7 px per unit. With a maximum of 0, the scale stays at 1. Every branch here gives the
        ' same scale.
        If sngCamDataMaximum <> 0 Then
            If intGraphDisplay = 4 Or intGraphDisplay = 5 Or intGraphDisplay = 11 Then
                If objActivePath.Units = ciUnits.Metric Then
                    If objActivePath.Follower_Type = FollowerType.Oscillating Then
                        intYscale = 110 / 2 / sngCamDataMaximum
                    Else
                        intYscale = 110 / 2 / sngCamDataMaximum
                    End If
                Else
                    intYscale = 110 / 2 / sngCamDataMaximum
                End If
            Else
                intYscale = 110 / 2 / sngCamDataMaximum
            End If
        End If

        'position the slider
        sngSliderAngle = m_sngAnglePosRatio * (sngCamPathEndAngle - sngCamPathStartAngle) + sngCamPathStartAngle

        Dim sngX1 As Double = 0
        Dim sngY1 As Double = 0

        ' The marker array gets 2 rows per segment. The rows of segments that draw no markers
        ' stay at 0.
        Dim intAnglePoint As Short = 0
        'size the array for the rectangular corner markers
        If intPic = 1 Then ReDim m_sngMarkers(((objActivePath.colSegments.Count * 2) - 1), 1)
        'loop through data and draw it

        For Each objSeg In objActivePath.colSegments
            'draw the markers, editing handles
            If (intGraphDisplay = 12 Or intGraphDisplay = 0) And intPic = 1 Then
                ' Markers are drawn only on chart 1, and only when it shows row 0 or row 12. An
                ' oscillating path gets no markers unless its output option is Follower. Skipped
                ' segments leave their marker rows at 0.
                Dim blnOscillating As Boolean = False
                If objActivePath.Follower_Type = FollowerType.Oscillating Then
                    If Not objOptions.Oscillating_Cam_Output = Options.OscillatingCamOutput.Follower Then blnOscillating = True
                End If
                If Not blnOscillating Then
                    ' Example: a segment from 90 to 180 degrees rising from 0 to 1.5, on a 0-360
                    ' path with maximum 1.5, gives corners at (207, 64) and (327, 9). The values
                    ' stored are 3 px less on each axis, the top-left of each square.
                    X1 = ((objSeg.dblStartAngle - sngCamPathStartAngle) * intXscale) + OffsetX
                    Y1 = (-objSeg.dblStartOffset * intYscale) + OffsetY
                    X2 = ((objSeg.dblEndAngle - sngCamPathStartAngle) * intXscale) + OffsetX
                    Y2 = (-objSeg.dblEndOffset * intYscale) + OffsetY
                    g.DrawRectangle(System.Drawing.Pens.Black, X1 - 3, Y1 - 3, 6, 6)
                    g.DrawRectangle(System.Drawing.Pens.Black, X2 - 3, Y2 - 3, 6, 6)
                    m_sngMarkers(intAnglePoint, 0) = X1 - 3
                    m_sngMarkers(intAnglePoint, 1) = Y1 - 3
                    m_sngMarkers(intAnglePoint + 1, 0) = X2 - 3
                    m_sngMarkers(intAnglePoint + 1, 1) = Y2 - 3
                    intAnglePoint += 2
                    ' These are saved only when markers are drawn, so a drag always inverts the
                    ' scale that placed the marker under the pointer.
                    m_sngDragXscale = intXscale
                    m_sngDragYscale = intYscale
                End If

                'get the displacement at the cam angle using a range of one degree
                CamFormulas.GetSegmentData(objActivePath, objSeg, sngCamDataCalculated, objSeg.enmPrecision, 0, True, False)
                ' Finds the slider value for the marker modes. It compares row 1 of each point
                ' with the slider angle within half a degree either way. When several points
                ' match, the last one wins.
                If Not sngCamDataCalculated Is Nothing Then
                    For intP = 0 To (sngCamDataCalculated.Length / 14) - 2
                        If sngSliderAngle <= (sngCamDataCalculated(1, intP) + 0.5) And sngSliderAngle >= (sngCamDataCalculated(1, intP) - 0.5) Then
                            sngY1 = sngCamDataCalculated(0, intP)
                        End If
                    Next
                End If
            End If
            ' In segment-line mode, each segment is one straight line between the marker
            ' coordinates worked out just above.
            If intGraphDisplay = 12 Then
                g.DrawLine(objAPen, X1, Y1, X2, Y2)
            Else
                ' The data is fetched again for drawing, and these points match the ones used in
                ' the scaling pass.
                CamFormulas.GetSegmentData(objActivePath, objSeg, sngCamDataCalculated, objSeg.enmPrecision, 0, True, False)
                If sngCamDataCalculated Is Nothing Then Continue For
                For intP = 0 To (sngCamDataCalculated.Length / 14) - 2
                    If intGraphDisplay = 0 Then
                        If objActivePath.Follower_Type = FollowerType.Oscillating Then
                            Select Case objOptions.Oscillating_Cam_Output
                                Case Options.OscillatingCamOutput.Follower
                                    ' Point intP is placed at the segment start plus intP times
                                    ' the precision enum's hash code over 10. For an integer-based
                                    ' enum, the hash code is its numeric value, so a value of 10
                                    ' means one degree per point.
                                    X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    Y1 = (-sngCamDataCalculated(intGraphDisplay, intP) * intYscale) + OffsetY
                                    Y2 = (-sngCamDataCalculated(intGraphDisplay, intP + 1) * intYscale) + OffsetY
                                Case Options.OscillatingCamOutput.Arm_Angle_Degrees
                                    Dim dblY1 As Double = sngCamDataCalculated(0, intP)
                                    Dim dblY2 As Double = sngCamDataCalculated(0, intP + 1)
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY1, sngCamDataCalculated(0, 0), isCylinder) / (PI / 180)
                                    Y2 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY2, sngCamDataCalculated(0, 0), isCylinder) / (PI / 180)
                                    ' Arm angles are drawn by their size only. Rise segments go
                                    ' above the zero line and other segments below it, whatever
                                    ' sign GetArmAngleAtOffset returns.
                                    If objSeg.blnRise Then
                                        Y1 = -Abs(Y1)
                                        Y2 = -Abs(Y2)
                                    Else
                                        Y1 = Abs(Y1)
                                        Y2 = Abs(Y2)
                                    End If
                                    Y1 = (Y1 * intYscale) + OffsetY
                                    Y2 = (Y2 * intYscale) + OffsetY
                                    If intP = 119 Then Y2 = Y2 + 1 - 1
                                    If (intGraphDisplay = 6 Or intGraphDisplay = 7 Or intGraphDisplay = 9 Or intGraphDisplay = 10) Then X1 = X2
                                    'X axis
                                    X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX

                                Case Options.OscillatingCamOutput.Arm_Angle_Radians
                                    Dim dblY1 As Double = sngCamDataCalculated(0, intP)
                                    Dim dblY2 As Double = sngCamDataCalculated(0, intP + 1)
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY1, sngCamDataCalculated(0, 0), isCylinder)
                                    Y2 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY2, sngCamDataCalculated(0, 0), isCylinder)
                                    If objSeg.blnRise Then
                                        Y1 = -Abs(Y1)
                                        Y2 = -Abs(Y2)
                                    Else
                                        Y1 = Abs(Y1)
                                        Y2 = Abs(Y2)
                                    End If
                                    Y1 = (Y1 * intYscale) + OffsetY
                                    Y2 = (Y2 * intYscale) + OffsetY
                                    If (intGraphDisplay = 6 Or intGraphDisplay = 7 Or intGraphDisplay = 9 Or intGraphDisplay = 10) Then X1 = X2
                                    'X axis
                                    X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX

                                Case Options.OscillatingCamOutput.Reaction_Arm
                                    Dim dblY1 As Double = sngCamDataCalculated(0, intP)
                                    Dim dblY2 As Double = sngCamDataCalculated(0, intP + 1)
                                    Y1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY1, sngCamDataCalculated(0, 0), isCylinder)
                                    Y2 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, dblY2, sngCamDataCalculated(0, 0), isCylinder)
                                    If objSeg.blnRise Then
                                        Y1 = -Abs(Y1)
                                        Y2 = -Abs(Y2)
                                    Else
                                        Y1 = Abs(Y1)
                                        Y2 = Abs(Y2)
                                    End If
                                    ' This uses the same arm-length-times-angle product as the
                                    ' scaling pass, multiplied by the Y scale.
                                    Y1 = (objActivePath.dblReactionArm * (2 * PI) * Y1 / (2 * PI) * intYscale) + OffsetY
                                    Y2 = (objActivePath.dblReactionArm * (2 * PI) * Y2 / (2 * PI) * intYscale) + OffsetY
                                    If (intGraphDisplay = 6 Or intGraphDisplay = 7 Or intGraphDisplay = 9 Or intGraphDisplay = 10) Then X1 = X2
                                    'X axis
                                    X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                                    ' A NaN or infinite reaction-arm result is put at pixel 0 so
                                    ' that DrawLine still gets finite values.
                                    If Double.IsNaN(Y1) Then
                                        Y1 = 0
                                    End If
                                    If Double.IsInfinity(Y1) Then
                                        Y1 = 0
                                    End If
                                    If Double.IsNaN(Y2) Then
                                        Y2 = 0
                                    End If
                                    If Double.IsInfinity(Y2) Then
                                        Y2 = 0
                                    End If
                            End Select
                        Else
                            ' For a translating follower, and for every row other than 0, the
                            ' value is divided by dblCF, scaled and negated, because screen Y
                            ' grows downward.
                            X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                            X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                            Y1 = ((-sngCamDataCalculated(intGraphDisplay, intP) / dblCF) * intYscale) + OffsetY
                            Y2 = ((-sngCamDataCalculated(intGraphDisplay, intP + 1) / dblCF) * intYscale) + OffsetY
                        End If
                    Else
                        X1 = (((objSeg.dblStartAngle + (intP * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                        X2 = (((objSeg.dblStartAngle + ((intP + 1) * objSeg.enmPrecision.GetHashCode / 10)) - sngCamPathStartAngle) * intXscale) + OffsetX
                        Y1 = ((-sngCamDataCalculated(intGraphDisplay, intP) / dblCF) * intYscale) + OffsetY
                        Y2 = ((-sngCamDataCalculated(intGraphDisplay, intP + 1) / dblCF) * intYscale) + OffsetY
                    End If

                    'draw the data from X1,y1 to X2,y2
                    g.DrawLine(objAPen, X1, Y1, X2, Y2)
                    'see if this point falls on the slider tick, if so, save the Y1 value
                    If sngSliderAngle <= (objSeg.dblStartAngle + (intP / objSeg.sngPrecisionFactor) + 0.5) And sngSliderAngle >= (objSeg.dblStartAngle + (intP / objSeg.sngPrecisionFactor) - 0.5) Then
                        ' The point's own angle here is the segment start plus intP /
                        ' sngPrecisionFactor. A point within half a degree of the slider angle
                        ' gives the value shown in the text box, and the last match wins.
                        If intGraphDisplay = 0 Then
                            If objActivePath.Follower_Type = FollowerType.Oscillating Then
                                Select Case objOptions.Oscillating_Cam_Output
                                    Case Options.OscillatingCamOutput.Follower
                                        sngY1 = sngCamDataCalculated(intGraphDisplay, intP)
                                    Case Options.OscillatingCamOutput.Arm_Angle_Degrees
                                        sngY1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder) / (PI / 180)
                                    Case Options.OscillatingCamOutput.Arm_Angle_Radians
                                        sngY1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder)
                                    Case Options.OscillatingCamOutput.Reaction_Arm
                                        sngY1 = CamFormulas.GetArmAngleAtOffset(objActivePath.dblPivotX, objActivePath.dblPivotY, objActivePath.dblArmLength, sngCamDataCalculated(0, intP), sngCamDataCalculated(0, 0), isCylinder)
                                        ' The reaction-arm value is negated here. The arm-angle
                                        ' values are negated later, when the text is built.
                                        sngY1 = -objActivePath.dblReactionArm * (2 * PI) * sngY1 / (2 * PI)
                                End Select
                            Else
                                sngY1 = sngCamDataCalculated(intGraphDisplay, intP)
                            End If
                        Else
                            sngY1 = sngCamDataCalculated(intGraphDisplay, intP)
                        End If

                    End If
                Next
            End If

        Next

        ' The pen was created by this method, so it is disposed here after the last line is drawn.
        objAPen.Dispose()

        'Draw labels for the Y and X axis along the left and the bottom.

        Dim objLabel As Label = lblPic1A1
        Dim objLabella2 As Label = lblPic1A2
        Dim objLabella3 As Label = lblPic1A3
        Dim objLabella4 As Label = lblPic1A4
        Dim objLabella5 As Label = lblPic1A5
        Dim objLabelY As Label = lblPic1Vn
        Dim objLabelY2 As Label = lblPic1Vp

        ' The labels start as chart 1's set and are switched to chart 2, 3 or 4's set by intPic.
        Select Case intPic
            Case 2
                objLabel = lblPic2A1
                objLabella2 = lblPic2A2
                objLabella3 = lblPic2A3
                objLabella4 = lblPic2A4
                objLabella5 = lblPic2A5
                objLabelY = lblPic2Vn
                objLabelY2 = lblPic2Vp
            Case 3
                objLabel = lblPic3A1
                objLabella2 = lblPic3A2
                objLabella3 = lblPic3A3
                objLabella4 = lblPic3A4
                objLabella5 = lblPic3A5
                objLabelY = lblPic3Vn
                objLabelY2 = lblPic3Vp
            Case 4
                objLabel = lblPic4A1
                objLabella2 = lblPic4A2
                objLabella3 = lblPic4A3
                objLabella4 = lblPic4A4
                objLabella5 = lblPic4A5
                objLabelY = lblPic4Vn
                objLabelY2 = lblPic4Vp
        End Select
        ' Five X labels at quarter steps of the span. A 0-360 path shows 0.0, 90.0, 180.0, 270.0
        ' and 360.0.
        objLabel.Text = Format(sngCamPathStartAngle, "0.0")
        objLabella2.Text = Format((sngCamPathEndAngle - sngCamPathStartAngle) * (1 / 4) + sngCamPathStartAngle, "0.0")
        objLabella3.Text = Format((sngCamPathEndAngle - sngCamPathStartAngle) * (2 / 4) + sngCamPathStartAngle, "0.0")
        objLabella4.Text = Format((sngCamPathEndAngle - sngCamPathStartAngle) * (3 / 4) + sngCamPathStartAngle, "0.0")
        objLabella5.Text = Format(sngCamPathEndAngle, "0.0")
        objLabelY2.Text = Format(sngCamDataMaximum, "0.0")
        ' When no value went below 0, the bottom label shows the negative of the maximum, which
        ' matches the symmetric 55 px scale.
        If sngCamDataMinimum = 0 Then
            sngCamDataMinimum = -sngCamDataMaximum
        End If
        objLabelY.Text = Format(sngCamDataMinimum, "0.0")
        If blnRefresh Then
            myPic.Refresh()
            blnRefresh = False
        End If

        ' The name in the text box usually comes from the combo text. The arm-angle modes and
        ' segment-line mode use fixed names, and the arm-angle modes also drop the units and flip
        ' the sign of the value.
        Dim strCamData As String = ""
        If intGraphDisplay = 0 Then
            If objActivePath.Follower_Type = FollowerType.Oscillating Then
                Select Case objOptions.Oscillating_Cam_Output
                    Case Options.OscillatingCamOutput.Follower
                        strCamData = myCBO.Text
                    Case Options.OscillatingCamOutput.Arm_Angle_Degrees
                        strCamData = "Arm Angle Degrees"
                        strUnits = ""
                        sngY1 = -sngY1
                    Case Options.OscillatingCamOutput.Arm_Angle_Radians
                        strCamData = "Arm Angle Radians"
                        strUnits = ""
                        sngY1 = -sngY1
                    Case Options.OscillatingCamOutput.Reaction_Arm
                        strCamData = "Reaction Arm Arc"
                End Select
            Else
                strCamData = myCBO.Text
            End If
        ElseIf intGraphDisplay = 12 Then
            strCamData = "Displacement"
        Else
            strCamData = myCBO.Text
        End If
        ' Example output: "1.500 in Displacement @ cam angle: 180.0". Every chart's paint also
        ' rewrites txtCamAngle with the same slider angle.
        myTextBox.Text = Format(sngY1, "0.000 ") & strUnits & " " & strCamData & " @ cam angle: " & Format(sngSliderAngle, "0.0")
        txtCamAngle.Text = Format(sngSliderAngle, "0.0") & "deg"
    End Sub

    ''' <summary>
    ''' Draws the captured window at the page's top-left corner. HasMorePages is never set, so the
    ''' job is one page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        e.Graphics.DrawImage(m_Image, 0, 0)
    End Sub

    Sub UpdatePics()

    End Sub

    ''' <summary>
    ''' Places the form 50 px right of and below the main form, picks the starting rows for the four
    ''' combos, then sets the title. Setting each SelectedIndex fires its handler, which repaints
    ''' that chart.
    ''' </summary>
    Sub frmChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim p As New Point
        p.X = 50 + frmBraleNex.Location.X
        p.Y = 50 + frmBraleNex.Location.Y
        Me.Location = p

        ' Detaches the wheel handler from cboPic1 that the Handles clause attached.
        RemoveHandler cboPic1.MouseWheel, AddressOf cboPic1_MouseWheel
        cboPic1.SelectedIndex = 0
        cboPic2.SelectedIndex = 1
        cboPic3.SelectedIndex = 2
        ' Combo index 8 maps to row 11, so chart 4 starts on the third-derivative units.
        cboPic4.SelectedIndex = 8
        If objActivePath Is Nothing Then
            MessageBox.Show("A path need to be active.", "EvroRixSE")
            Exit Sub
        End If
        ' Any exception while building the title is caught and ignored, and the form keeps its
        ' default title.
        Try
            Me.Text = "Chart - " + objActivePath.Name_Path + " on " + objActiveComponent.Name_Cam_Blank
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pic1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic1.Click
        'redraw the chart
        pic1.Refresh()
    End Sub
    Private Sub pic2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic2.Click
        'redraw the chart
        pic2.Refresh()
    End Sub
    Private Sub pic3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic3.Click
        'redraw the chart
        pic3.Refresh()
    End Sub
    Private Sub pic4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic4.Click
        'redraw the chart
        pic4.Refresh()
    End Sub

    ''' <summary>
    ''' Hit-tests every marker with a 6 px box to the left of and above the pointer. Each hit bumps
    ''' one drag counter and makes that row active, and the cursor shows the kind of drag. A press
    ''' near btnSlider1 also starts a slider drag.
    ''' </summary>
    Private Sub pic1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseDown
        If (cboPic1.SelectedIndex = 9 Or cboPic1.SelectedIndex = 0) AndAlso m_sngMarkers IsNot Nothing Then
            'indicate which marker point is selected
            Dim intI As Short
            For intI = 0 To m_sngMarkers.Length / 2 - 1
                If m_sngMarkers(intI, 0) < e.X And m_sngMarkers(intI, 0) > e.X - 6 Then 'x marker
                    ' Near the left or right plot edge, a marker is picked by X alone. Both left
                    ' and middle buttons give an offset-only drag there, so the first and last
                    ' angles are not moved.
                    If e.X < 90 Or e.X > 564 Then 'not on x axis
                        If e.Button = Windows.Forms.MouseButtons.Middle Or e.Button = Windows.Forms.MouseButtons.Left Then
                            m_intMouseMarkerDownR += 1
                            m_intMarkerActive = intI
                            Cursor = System.Windows.Forms.Cursors.SizeNS
                        End If
                    Else
                        If m_sngMarkers(intI, 1) < e.Y And m_sngMarkers(intI, 1) > e.Y - 6 Then  'y marker
                            ' Inside the plot, the left button drags the offset vertically, the
                            ' right button drags the angle sideways, and the middle button drags
                            ' both.
                            If e.Button = Windows.Forms.MouseButtons.Left Then
                                m_intMouseMarkerDownR += 1    'assign start and end of line to mouse
                                m_intMarkerActive = intI
                                Cursor = System.Windows.Forms.Cursors.SizeNS
                            End If
                            If e.Button = Windows.Forms.MouseButtons.Right Then
                                m_intMouseMarkerDownL += 1    'assign start and end of line to mouse
                                m_intMarkerActive = intI
                                Cursor = System.Windows.Forms.Cursors.SizeWE
                            End If
                            If e.Button = Windows.Forms.MouseButtons.Middle Then
                                m_intMouseMarkerDownM += 1    'drag both parts of corner marker to the same place
                                m_intMarkerActive = intI
                                Cursor = System.Windows.Forms.Cursors.SizeAll
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If e.X + 6 > btnSlider1.Left And e.X - 6 < btnSlider1.Left Then
            blnLMouseDown = True
        End If
    End Sub
    ''' <summary>
    ''' Ends every drag on chart 1 and resets the cursor. The other charts' MouseUp handlers clear
    ''' only the slider flag.
    ''' </summary>
    Private Sub pic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseUp
        blnLMouseDown = False
        m_intMouseMarkerDownL = 0
        m_intMouseMarkerDownR = 0
        m_intMouseMarkerDownM = 0
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Charts 2 to 4 start only slider drags, using the same 6 px band around btnSlider1.
    ''' </summary>
    Private Sub pic2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseDown
        If e.X + 6 > btnSlider1.Left And e.X - 6 < btnSlider1.Left Then
            blnLMouseDown = True
        End If
    End Sub
    Private Sub pic2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseUp
        blnLMouseDown = False
    End Sub
    Private Sub pic3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic3.MouseDown
        If e.X + 6 > btnSlider1.Left And e.X - 6 < btnSlider1.Left Then
            blnLMouseDown = True
        End If
    End Sub
    Private Sub pic3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic3.MouseUp
        blnLMouseDown = False
    End Sub
    Private Sub pic4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic4.MouseDown
        If e.X + 6 > btnSlider1.Left And e.X - 6 < btnSlider1.Left Then
            blnLMouseDown = True
        End If
    End Sub
    Private Sub pic4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic4.MouseUp
        blnLMouseDown = False
    End Sub

    ''' <summary>
    ''' While a marker is held, moves the matching segment corner to the pointer and repaints all
    ''' four charts. Otherwise it changes the cursor over markers and over the slider. Any held
    ''' slider is then moved.
    ''' </summary>
    Private Sub pic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseMove
        pic1.Focus()
        If m_intMouseMarkerDownL > 0 Or m_intMouseMarkerDownR > 0 Or m_intMouseMarkerDownM > 0 Then
            'drag the marker to adjust the start angle, end angle, start offset, end offset
            Dim intI As Short = 1
            ' Maps the marker row to its segment with rounding to Short. Row 2 gives 1 + 1 = 2,
            ' and row 3 gives 1.5 + 0.5 = 2. Rows 2k-2 and 2k-1 both belong to segment k.
            If Formulas.IsEven(m_intMarkerActive) Then
                intI = (m_intMarkerActive / 2) + 1
            Else
                intI = (m_intMarkerActive / 2) + 0.5
            End If
            Dim objSeg As CamPathSegment
            If objActivePath Is Nothing Then Exit Sub
            objSeg = objActivePath.colSegments.Item(intI)
            'snap the point to something reasonable.

            Dim intY As Short = e.Y
            Dim intX As Short = e.X
            ' X is held to the plot's 480 px width. Y is held between the top of the plot and the
            ' zero line, so a dragged offset is never negative.
            If intX < 87 Then intX = 87
            If intX > 567 Then intX = 567
            If intY < 9 Then intY = 8
            If intY > 64 Then intY = 64

            'convert the graph position to angle and offset
            Dim dblOffset As Double = Math.Round((intX - OffsetX) / m_sngDragXscale, 0) + objActivePath.colSegments.Item(1).dblStartAngle
            ' dblOffset comes from X and is written to angles, on the path's own span from its
            ' first start angle. dblAngle comes from Y and is written to offsets. For example, X
            ' 207 on a 0-360 path gives round(120/1.333) = 90, and Y 31 with a 22 px scale gives 1.5.
            Dim dblAngle As Double = ((OffsetY - intY) / m_sngDragYscale)
            If Formulas.IsEven(m_intMarkerActive) Then
                ' For a start corner, a single hit moves only this segment. A double hit also
                ' moves the previous segment's end, which is Item(row / 2). Row 2 edits segment 2
                ' and segment 1, which keeps the two segments joined.
                If m_intMouseMarkerDownL = 1 Or m_intMouseMarkerDownM = 1 Then objSeg.dblStartAngle = dblOffset 'this is the start angle
                If m_intMouseMarkerDownL > 1 Or m_intMouseMarkerDownM > 1 Then
                    objSeg.dblStartAngle = dblOffset 'set the start angle
                    Dim objSegLast As CamPathSegment = objActivePath.colSegments.Item(m_intMarkerActive / 2)
                    objSegLast.dblEndAngle = dblOffset
                End If
                If m_intMouseMarkerDownR = 1 Or m_intMouseMarkerDownM = 1 Then objSeg.dblStartOffset = dblAngle 'set the start offset
                If m_intMouseMarkerDownR > 1 Or m_intMouseMarkerDownM > 1 Then
                    objSeg.dblStartOffset = dblAngle 'set the start offset
                    Dim objSegLast As CamPathSegment = objActivePath.colSegments.Item(m_intMarkerActive / 2)
                    objSegLast.dblEndOffset = dblAngle
                End If
            Else
                ' For an end corner, the same rules apply to the end angle and the end offset,
                ' with the other segment found at Item(row / 2 - 1).
                If m_intMouseMarkerDownL = 1 Or m_intMouseMarkerDownM = 1 Then objSeg.dblEndAngle = dblOffset 'this is the end angle
                If m_intMouseMarkerDownL > 1 Or m_intMouseMarkerDownM > 1 Then
                    objSeg.dblEndAngle = dblOffset 'set the end angle
                    Dim objSegFirst As CamPathSegment = objActivePath.colSegments.Item(m_intMarkerActive / 2 - 1)
                    objSegFirst.dblStartAngle = dblOffset
                End If
                If m_intMouseMarkerDownR = 1 Or m_intMouseMarkerDownM = 1 Then objSeg.dblEndOffset = dblAngle 'set the end offset
                If m_intMouseMarkerDownR > 1 Or m_intMouseMarkerDownM > 1 Then
                    objSeg.dblEndOffset = dblAngle 'set the end offset
                    Dim objSegFirst As CamPathSegment = objActivePath.colSegments.Item(m_intMarkerActive / 2 - 1)
                    objSegFirst.dblStartOffset = dblAngle
                End If
            End If
            ' Every chart is repainted from the edited segments. Chart 1's repaint rebuilds
            ' m_sngMarkers at the new positions before the next move reads them.
            pic1.Refresh()
            pic2.Refresh()
            pic3.Refresh()
            pic4.Refresh()
            frmBraleNex.UpdateSegmentGrid()
        Else
            ' Focus is a method call here, not a test of focus. It moves focus to the combo box
            ' and returns whether it took it, and pic1 takes focus back just below.
            If cboPic1.Focus Then 'indicate which marker point is selected
                If cboPic1.SelectedIndex = 9 Or cboPic1.SelectedIndex = 0 Then
                    pic1.Focus()
                    If m_sngMarkers IsNot Nothing Then
                        Dim intI As Short
                        For intI = 0 To m_sngMarkers.Length / 2 - 1
                            If m_sngMarkers(intI, 0) < e.X Then 'x marker
                                If m_sngMarkers(intI, 0) > e.X - 6 Then  'x drag
                                    If m_sngMarkers(intI, 1) < e.Y Then  'y marker
                                        If m_sngMarkers(intI, 1) > e.Y - 6 Then  'y drag
                                            Cursor = System.Windows.Forms.Cursors.Hand
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            'mouse up no cam points clicked
            If e.X > btnSlider1.Left - 2 And e.X < btnSlider1.Left + 2 Then
                Cursor = System.Windows.Forms.Cursors.Hand
            End If
        End If

        ' Moves all four sliders to the pointer, held between 87 and 567. The ratio is the
        ' distance from 87 over 480, so Left 327 gives 0.5. Charts use the new ratio on their next
        ' paint, such as the refresh their Click handlers run.
        If blnLMouseDown Then
            If e.X < 87 Then
                btnSlider1.Left = 87
                btnSlider2.Left = 87
                btnSlider3.Left = 87
                btnSlider4.Left = 87
            ElseIf e.X > 567 Then
                btnSlider1.Left = 567
                btnSlider2.Left = 567
                btnSlider3.Left = 567
                btnSlider4.Left = 567
            Else
                btnSlider1.Left = e.X
                btnSlider2.Left = e.X
                btnSlider3.Left = e.X
                btnSlider4.Left = e.X
            End If
            m_sngAnglePosRatio = (btnSlider4.Left - 87) / 480
        End If
    End Sub

    ''' <summary>
    ''' Does the same slider handling as chart 1, without any marker editing.
    ''' </summary>
    Private Sub pic2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseMove
        pic2.Focus()
        If blnLMouseDown Then
            If e.X < 87 Then
                btnSlider1.Left = 87
                btnSlider2.Left = 87
                btnSlider3.Left = 87
                btnSlider4.Left = 87
            ElseIf e.X > 567 Then
                btnSlider1.Left = 567
                btnSlider2.Left = 567
                btnSlider3.Left = 567
                btnSlider4.Left = 567
            Else
                btnSlider1.Left = e.X
                btnSlider2.Left = e.X
                btnSlider3.Left = e.X
                btnSlider4.Left = e.X
            End If
            m_sngAnglePosRatio = (btnSlider4.Left - 87) / 480
        Else
            'mouse up no cam points clicked
            If e.X > btnSlider1.Left - 2 And e.X < btnSlider1.Left + 2 Then
                Cursor = System.Windows.Forms.Cursors.Hand
            End If
        End If
    End Sub
    Private Sub pic3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic3.MouseMove
        pic3.Focus()
        If blnLMouseDown Then
            If e.X < 87 Then
                btnSlider1.Left = 87
                btnSlider2.Left = 87
                btnSlider3.Left = 87
                btnSlider4.Left = 87
            ElseIf e.X > 567 Then
                btnSlider1.Left = 567
                btnSlider2.Left = 567
                btnSlider3.Left = 567
                btnSlider4.Left = 567
            Else
                btnSlider1.Left = e.X
                btnSlider2.Left = e.X
                btnSlider3.Left = e.X
                btnSlider4.Left = e.X
            End If
            m_sngAnglePosRatio = (btnSlider4.Left - 87) / 480
        Else
            'mouse up no cam points clicked
            If e.X > btnSlider1.Left - 2 And e.X < btnSlider1.Left + 2 Then
                Cursor = System.Windows.Forms.Cursors.Hand
            End If
        End If
    End Sub
    Private Sub pic4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic4.MouseMove
        pic4.Focus()
        If blnLMouseDown Then
            If e.X < 87 Then
                btnSlider1.Left = 87
                btnSlider2.Left = 87
                btnSlider3.Left = 87
                btnSlider4.Left = 87
            ElseIf e.X > 567 Then
                btnSlider1.Left = 567
                btnSlider2.Left = 567
                btnSlider3.Left = 567
                btnSlider4.Left = 567
            Else
                btnSlider1.Left = e.X
                btnSlider2.Left = e.X
                btnSlider3.Left = e.X
                btnSlider4.Left = e.X
            End If
            m_sngAnglePosRatio = (btnSlider4.Left - 87) / 480
        Else
            'mouse up no cam points clicked
            If e.X > btnSlider1.Left - 2 And e.X < btnSlider1.Left + 2 Then
                Cursor = System.Windows.Forms.Cursors.Hand
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each chart paints with its own combo, text box and colour. Chart 1's paint also rebuilds the
    ''' drag markers.
    ''' </summary>
    Private Sub pic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic1.Paint
        Dim g As Graphics = e.Graphics
        RedrawChart(g, pic1, cboPic1, txtChart1, Color.Red)
    End Sub

    Private Sub pic2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic2.Paint
        Dim g As Graphics = e.Graphics
        RedrawChart(g, pic2, cboPic2, txtChart2, Color.DarkRed)
    End Sub
    Private Sub pic3Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic3.Paint
        Dim g As Graphics = e.Graphics
        RedrawChart(g, pic3, cboPic3, txtChart3, Color.Purple)
    End Sub

    Private Sub pic4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic4.Paint
        Dim g As Graphics = e.Graphics
        RedrawChart(g, pic4, cboPic4, txtChart4, Color.Blue)
    End Sub

    Private Sub cboPic1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboPic1.MouseWheel
        Dim intI As Short = 1
    End Sub

    Private Sub cboPic1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPic1.SelectedIndexChanged
        'redraw the chart
        pic1.Refresh()
    End Sub

    Private Sub cboPic2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPic2.SelectedIndexChanged
        'redraw the chart
        pic2.Refresh()
    End Sub

    Private Sub cboPic3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPic3.SelectedIndexChanged
        'redraw the chart
        pic3.Refresh()
    End Sub

    Private Sub cboPic4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPic4.SelectedIndexChanged
        'redraw the chart
        pic4.Refresh()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshPics()
    End Sub

    ''' <summary>
    ''' Repaints all four charts. Each one rebuilds its data from the active path, and txtCamAngle
    ''' ends up with the value from the last chart painted.
    ''' </summary>
    Public Sub RefreshPics()
        pic1.Refresh()
        pic2.Refresh()
        pic3.Refresh()
        pic4.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the form's on-screen image into a new bitmap the size of the form after half a
    ''' second. The source is read from 3 px left of and 21 px above the form's client graphics.
    ''' Both device contexts are released before their Graphics objects are disposed.
    ''' </summary>
    Private Sub CaptureForm1()
        exitFlag = False

        Formulas.Pause(500) 'delay
        'get the image from this window
        Dim g As Graphics = Me.CreateGraphics()
        Dim LeftOffset As Integer = -3
        Dim TopOffset As Integer = -21   'Title bar offset
        If m_Image IsNot Nothing Then m_Image.Dispose()
        m_Image = New Bitmap(Me.Width, Me.Height, g)
        Dim gr2 As Graphics = Graphics.FromImage(m_Image)
        Dim dc1 As IntPtr = g.GetHdc
        Dim dc2 As IntPtr = gr2.GetHdc
        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, LeftOffset, TopOffset, 13369376)
        g.ReleaseHdc(dc1)
        gr2.ReleaseHdc(dc2)
        g.Dispose()
        gr2.Dispose()
    End Sub
    ''' <summary>
    ''' Captures the window first so that m_Image matches what is on screen, then offers page setup.
    ''' The default page is landscape with margins of 10 on each side, and PrintDocument measures
    ''' margins in hundredths of an inch.
    ''' </summary>
    Private Sub mnuToolsPrintTheChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsPrintTheChart.Click
        CaptureForm1()
        Dim dlg As New PageSetupDialog
        With dlg
            .AllowMargins = True
            .AllowOrientation = True
            .AllowPaper = True
            .AllowPrinter = True
            .ShowHelp = True
            .ShowNetwork = True
        End With
        Dim prtDoc As New Printing.PrintDocument()
        dlg.Document = prtDoc
        With dlg.Document
            .DocumentName = "EvroRixSE"
            With .DefaultPageSettings
                .Margins.Top = 10
                .Margins.Left = 10
                .Margins.Right = 10
                .Margins.Bottom = 10
                .Landscape = True
            End With
        End With
        Try
            If (dlg.ShowDialog = DialogResult.OK) Then
                ' Assigning the WithEvents field is what makes pd_PrintPage run. The printer and
                ' page settings from the dialog are passed on.
                pd = New Printing.PrintDocument()
                pd.PrinterSettings = dlg.PrinterSettings
                pd.DefaultPageSettings = dlg.PageSettings
                ' Print raises PrintPage before it returns, so the document can be disposed right
                ' after. Any printing error is shown in a message box instead of being thrown.
                pd.Print()
                pd.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EvroRixSE - Print Form")
        End Try

    End Sub

    ''' <summary>
    ''' Puts the capture on the clipboard as well, then writes it as BMP to a fixed name under the
    ''' user's application data folder. Each capture overwrites the last.
    ''' </summary>
    Private Sub mnuToolsCaptureTheChartWindowToAFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsCaptureTheChartWindowToAFile.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)
        Dim strFile As String

        strFile = System.IO.Path.Combine(Application.UserAppDataPath, "Save.bmp")
        'save the image to a file
        m_Image.Save(strFile, Imaging.ImageFormat.Bmp)
        MessageBox.Show("The image was saved to " & strFile, "EvroRixSE - Capture to clipboard")
    End Sub

    Private Sub mnuToolsCaptureTheChartWindowToTheClipBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsCaptureTheChartWindowToTheClipBoard.Click
        'save to the clipboard
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)
        MessageBox.Show("The image was saved to the clipboard.", "EvroRixSE - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Saves to a second fixed file name, then passes that path to Process.Start to open it.
    ''' </summary>
    Private Sub mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)

        Dim strFile As String = System.IO.Path.Combine(Application.UserAppDataPath, "Save1.bmp")
        m_Image.Save(strFile, Imaging.ImageFormat.Bmp)
        Process.Start(strFile)

    End Sub

    Private Sub mnuToolsEmptyClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsEmptyClipboard.Click
        ' Places an empty DataObject on the clipboard, which takes the place of any earlier
        ' capture.
        Clipboard.SetDataObject(New DataObject)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub txtChart1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChart1.TextChanged

    End Sub

    Private Sub txtCamAngle_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCamAngle.KeyPress
        ' Enter applies the typed angle in the same way as leaving the box.
        If e.KeyChar = ChrW(Keys.Return) Then
            txtCamAngle_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Accepts only valid angles from 0 to 360. The ratio is the typed angle over 360, so it
    ''' matches the angle RedrawChart shows when the path runs from 0 to 360. The slider is then
    ''' moved and every chart repainted.
    ''' </summary>
    Private Sub txtCamAngle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCamAngle.LostFocus
        'update the slider angle
        Dim dblAngle As Double
        Dim blnIsValid As Boolean
        ExtractDegreeValue(sender.text, dblAngle, 4, blnIsValid)
        If blnIsValid Then
            If dblAngle >= 0 And dblAngle <= 360 Then
                'update the slider
                m_sngAnglePosRatio = dblAngle / 360
                ' 480/360 = 1.333 px per degree. The product is rounded to Short, so 90 degrees
                ' becomes 120 px.
                UpdateSliderPOS(dblAngle * 1.3333333333333333)
                RefreshPics()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts all four sliders intP + 1 px right of the plot origin. For 90 degrees, that is Left 87
    ''' + 120 + 1 = 208.
    ''' </summary>
    Private Sub UpdateSliderPOS(ByVal intP As Short)
        btnSlider1.Left = OffsetX + intP + 1
        btnSlider2.Left = OffsetX + intP + 1
        btnSlider3.Left = OffsetX + intP + 1
        btnSlider4.Left = OffsetX + intP + 1
    End Sub

    Private Sub txtCamAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCamAngle.TextChanged

    End Sub
End Class
