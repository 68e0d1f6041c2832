''' <summary>
''' Edits the constant-velocity settings of the active cam segment in a property grid and plots that
''' segment's motion curve in a picture box. On load, the segment's CV values are copied into a
''' ConfigureCV object shown in the grid and into a clsCV backup. Apply writes the grid values back
''' onto the segment and refreshes the charts; Restore puts the backup into the grid object and then
''' applies it. Painting Pic1 runs RedrawChart, which fetches segment data from CamFormulas, scales
''' it to the box, draws the curve and markers, and reports the value at the slider angle. Mouse
''' handlers move the slider that sets that angle and drag markers that edit segment angles and
''' offsets, while menu handlers capture the form to a bitmap for printing, the clipboard or a file.
''' </summary>
Public Class frmConstantVelocity
    ''' <summary>
    ''' When set, RedrawChart refreshes the picture box once after drawing and then clears the flag.
    ''' </summary>
    Private blnRefresh As Boolean = False
    ''' <summary>
    ''' Object bound to the property grid; Apply copies its values onto the active segment's CV
    ''' settings.
    ''' </summary>
    Private m_objConfigureCV As New ConfigureCV
    ''' <summary>
    ''' Snapshot of the segment's CV values taken on load, so Restore can return the segment to its
    ''' opening state.
    ''' </summary>
    Private m_CVhold As New clsCV

    ''' <summary>
    ''' Set by MouseDown when the press lands within 6 px of the slider; MouseMove drags the slider
    ''' while it is set, and MouseUp clears it.
    ''' </summary>
    Private blnLMouseDown As Boolean = False
    Private sngMouseDownX As Single
    Private sngMouseDownY As Single

    ''' <summary>
    ''' Marker drag states read by MouseMove: any value above zero means a drag is in progress, 1
    ''' edits only the owning segment, and above 1 also edits the neighbouring segment. L drives
    ''' angle, R drives offset and M drives both; MouseUp resets all three to 0.
    ''' </summary>
    Private m_intMouseMarkerDownL As Short = 0
    Private m_intMouseMarkerDownR As Short = 0
    Private m_intMouseMarkerDownM As Short = 0
    Private m_pntMouseDown As Point

    ''' <summary>
    ''' Slider position as a fraction of the plot width, from 0 at the left margin to 1 at the
    ''' right; RedrawChart turns it into a segment angle, and 0.5 starts at mid-segment.
    ''' </summary>
    Private m_sngAnglePosRatio As Single = 0.5
    Private m_sngDragXscale As Single = 1
    ''' <summary>
    ''' Divisor that MouseMove uses to turn dragged pixel height into an offset value.
    ''' </summary>
    Private m_sngDragYscale As Single = 1
    ''' <summary>
    ''' Marker being dragged; MouseMove maps even numbers to a segment's start and odd numbers to
    ''' its end.
    ''' </summary>
    Private m_intMarkerActive As Short = 0
    ''' <summary>
    ''' Marker pixel positions, one row per marker, with X in column 0 and Y in column 1, used for
    ''' the hover-cursor test.
    ''' </summary>
    Private m_sngMarkers(,) As Single

    ''' <summary>
    ''' OffsetX is an angle shift subtracted from every plotted angle; OffsetY is reset to the
    ''' picture height on each redraw and is the baseline for vertical mapping and drag clamping.
    ''' </summary>
    Private OffsetX As Short = 10
    Private OffsetY As Short = 10
    Private Const myPadding As Short = 20

    ''' <summary>
    ''' Latest capture of the form; CaptureForm1 disposes and replaces it, and pd_PrintPage draws
    ''' it.
    ''' </summary>
    Private m_Image As Bitmap
    ''' <summary>
    ''' Declared WithEvents so that pd.Print raises PrintPage into pd_PrintPage.
    ''' </summary>
    Private WithEvents pd As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Draws one chart of the active segment and writes the value at the slider angle into the text
    ''' box. Rows of the sample array hold the quantities: row 0 is displacement and row 1 is angle.
    ''' The combo index picks the row, with index 0 kept and later indexes shifted by 3, so index 1
    ''' reads row 4 and index 9 reads row 12.
    ''' </summary>
    Private Sub RedrawChart(ByVal g As Graphics, ByVal myPic As PictureBox, ByVal myCBO As ComboBox, ByVal myTextBox As TextBox, ByVal myColor As Color, ByVal blnForceRecalculation As Boolean)

        Dim i As Short, j, x, y As Single, s As Single
        ' With no path or no segments there is nothing to plot, and the text box keeps its old
        ' text.
        If objActivePath Is Nothing Then Exit Sub
        If objActivePath.colSegments.Count = 0 Then Exit Sub
        Dim myChart As Short = CShort(myCBO.SelectedIndex)
        If myChart > 0 Then myChart = CShort(myChart + 3)
        ' The last character of the picture box name gives the chart number, so Pic1 gives 1;
        ' markers are drawn only for chart 1.
        Dim myCVIndex As Short = CShort(Val(Strings.Right(myPic.Name, 1))), myDREIndex As Short
        Dim myArray(,) As Double = Nothing
        g.PageUnit = GraphicsUnit.Pixel
        ' Shifts the drawing origin by 20 px scaled by the DPI, in addition to the 20 px margins
        ' added to every coordinate below.
        g.TranslateTransform(20 / g.DpiX, 20 / g.DpiX)
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        ' Pen width of 1/DpiX keeps the curve a hairline at pixel units.
        Dim myPen As New Pen(myColor, 1 / g.DpiX)

        Dim myXscale As Single = 1
        Dim myYscale As Single = 1

        Dim vFtemp As Double, vScreenTemp As Single
        Dim Start_Angle As Single, End_Angle As Single

        Dim dblTempDeltaX As Single, dblTempDeltaY As Single
        Dim dblTempSlope As Single, dblScale As Double, dblArmScale As Double

        ' Seeded high so that the first sample scanned replaces it as the minimum.
        Dim sngMin As Single = 100000
        Dim VX As Short
        Dim objThisSegment As CamPathSegment = Nothing
        Dim j1Index As Short
        Dim ar, ay, at, au As Single
        Dim x_vDeltaAtLift(,) As Double = Nothing
        Dim x_vDeltaAtLift2(,) As Double = Nothing
        Dim myY(3, 1) As Single, sngYScale As Single = 1, sngXScale As Single = 1
        ' Vertical middle of the picture, used as the zero axis for non-displacement charts.
        Dim sngCenterY As Short = CShort(Pic1.Height / 2)

        objThisSegment = objActiveSegment

        '' Get the Constant Velocity data
        CamFormulas.Get_ConstantVelocity(objActivePath, objThisSegment, x_vDeltaAtLift2, objThisSegment.enmPrecision, 0, blnForceRecalculation, False)

        ' The segment's angle range sets the horizontal extent of translating charts and the span
        ' the slider ratio is mapped over.
        Start_Angle = CSng(objThisSegment.dblStartAngle)
        End_Angle = CSng(objThisSegment.dblEndAngle)

        ' Raised before the data fetches and lowered again after the final fetch at the end of
        ' drawing.
        blnRecalculate = True
        ' '' Draw stuff here
        CamFormulas.GetSegmentData(objActivePath, objThisSegment, myArray, objThisSegment.enmPrecision, 0, blnForceRecalculation, False)
        ' The array has 14 rows, so Length/14 is the sample count. While y is still zero, this
        ' scan leaves s as the largest absolute value of the chosen row and sngMin as its smallest
        ' value.
        If Not (myArray Is Nothing) Then

            For j1Index = 0 To CShort((myArray.Length / 14) - 2)
                If s < Math.Abs(myArray(myChart, j1Index) - y) Then s = Math.Abs(myArray(myChart, j1Index)) - y
                If sngMin > (myArray(myChart, j1Index) - y) Then sngMin = myArray(myChart, j1Index) - y
            Next

        End If

        ' ''  Calculate the scaling factters to make the waveform fit in the PictureBox 
        btnSlider1.Top = 10
        ' The slider spans the plot height, with 10 px left above and below.
        btnSlider1.Height = Pic1.Height - 20
        ' Vertical mapping below is y_pixel = -(value - y) * myYscale + OffsetY - 20, so larger
        ' values sit higher.
        OffsetY = CShort(Pic1.Height)

        '' Subtract a couple pixels
        If objActivePath.Follower_Type = FollowerType.Translating Then
            ' Translating followers plot cam angle from the segment start: for a width of 540 and
            ' a segment from 30 to 120 degrees, the scale is 500/90, about 5.56 px per degree.
            OffsetX = 0
            myXscale = (Pic1.Width - 40) / (End_Angle - Start_Angle)
        Else
            ' Other followers take x from the sample angles in row 1. OffsetX is the first
            ' sample's distance from the start angle, truncated to Short, and the scale spans
            ' first to last sample.
            OffsetX = CShort(myArray(1, 0) - Start_Angle)
            myXscale = (Pic1.Width - 40) / ((myArray(1, CInt(myArray.Length / 14 - 1)) - Start_Angle) - OffsetX)
        End If

        ' Displacement fits min..max into the height less 40 px, and y = sngMin puts the minimum
        ' at the bottom. With min 0, max 2 and height 240, the scale is 100 px per unit.
        If myChart = 0 Then
            If (s - sngMin) <> 0 Then
                myYscale = (Pic1.Height - 40) / (s - sngMin)
                ' Clamp keeps a huge range from collapsing the scale to zero.
                If myYscale < 0.001 Then myYscale = 0.001
            End If
            y = CSng(sngMin)
        Else
            If (s - sngMin) <> 0 Then
                ' Other charts fit the symmetric range -s..+s, and y ends as -s, so zero falls on
                ' the vertical centre line drawn below.
                myYscale = (Pic1.Height - 40) / (s * 2)
                If myYscale < 0.0000001 Then myYscale = 0.0000001
            End If
            y = CSng(sngMin)
            y = -s
        End If

        ' ' ''  Draw a line representing the location of the exact displacement on the chart
        vScreenTemp = m_sngAnglePosRatio * (End_Angle - Start_Angle) + Start_Angle
        ' The slider ratio has just been turned into an angle, for example 0.5 over 30..120 gives
        ' 75. vFtemp starts at 0 so the text reads 0 if no sample matches.
        vFtemp = 0.0

        ' Signed charts get a horizontal zero axis with a circle at its left end; displacement
        ' gets a right-hand border instead.
        If myChart <> 0 Then
            '' Draw the horizontal lines
            g.DrawLine(Pens.Blue, 20, sngCenterY, Pic1.Width - 10, sngCenterY)
            '' Center marker
            g.DrawEllipse(Pens.Blue, 15, sngCenterY - 5, 10, 10)
        Else
            '' Draw the vertical lines
            g.DrawLine(Pens.Blue, Pic1.Width - 20, 20, Pic1.Width - 20, Pic1.Height - 20)
        End If
        '' Draw the vertical lines
        g.DrawLine(Pens.Blue, 20, 20, 20, Pic1.Height - 20)

        ''' Only draw the markers for Displacement profiles
        If (myChart = 12 Or myChart = 0) And myCVIndex = 1 Then
            '' Accel and Decel Displacment Markers
            If objActivePath.Follower_Type = FollowerType.Translating Then
                '' First way to draw markers
                '' Displacement
                ar = CSng((objThisSegment.dblStartAngle - Start_Angle) * myXscale + 20)            'top
                ' Black squares mark the segment's start and end points using the same pixel
                ' mapping as the curve. With start angle 30, scale 5.56, offset 0, y 0 and height
                ' 240, the start square centres at x 20 and y 220.
                ay = CSng(-(objThisSegment.dblStartOffset - y) * myYscale + OffsetY - 20)
                at = CSng((objThisSegment.dblEndAngle - Start_Angle) * myXscale + 20)          'bottom
                au = CSng(-(objThisSegment.dblEndOffset - y) * myYscale + OffsetY - 20)
                g.DrawRectangle(Pens.Black, ar - 3, ay - 3, 6, 6)
                g.DrawRectangle(Pens.Black, at - 3, au - 3, 6, 6)
                ' Each marker point is kept shifted 20 px right and 20 px up from its square.
                myY(0, 0) = ar + 20
                myY(0, 1) = ay - 20
                myY(1, 0) = at + 20
                myY(1, 1) = au - 20
                '' Acceleration Displacement
                ar = CSng((objThisSegment.dblStartAngle + objThisSegment.CV.dblAccelerationAngle - Start_Angle) * myXscale + 20)
                ' Green squares mark where acceleration ends (start plus accel angle and
                ' displacement) and where deceleration begins (end minus decel angle and
                ' displacement).
                ay = CSng(-(objThisSegment.dblStartOffset + objThisSegment.CV.dblAccelerationDisplacement - y) * myYscale + OffsetY - 20)
                at = CSng((objThisSegment.dblEndAngle - objThisSegment.CV.dblDecelerationAngle - Start_Angle) * myXscale + 20)
                au = CSng(-(objThisSegment.dblEndOffset - objThisSegment.CV.dblDecelerationDisplacement - y) * myYscale + OffsetY - 20)
                g.DrawRectangle(Pens.DarkGreen, ar - 3, ay - 3, 6, 6)
                g.DrawRectangle(Pens.DarkGreen, at - 3, au - 3, 6, 6)
                myY(2, 0) = ar + 20
                myY(2, 1) = ay - 20
                myY(3, 0) = at + 20
                myY(3, 1) = au - 20
                sngXScale = myXscale
                sngYScale = myYscale

                ' Scans for samples whose angle lies within 0.5 degree of the slider angle, taking
                ' the displacement from row 0; the last match wins.
                CamFormulas.GetSegmentData(objActivePath, objThisSegment, myArray, objThisSegment.enmPrecision, 0, blnForceRecalculation, False)
                If Not (myArray Is Nothing) Then
                    For VX = 0 To CShort((myArray.Length / 14) - 2)
                        If vScreenTemp <= myArray(1, VX) + 0.5 And vScreenTemp >= myArray(1, VX) - 0.5 Then
                            vFtemp = myArray(0, VX)
                        End If
                    Next
                End If
            Else
                '' Computer the X scale based on the baseCircle circumference
                dblScale = CDbl(Pic1.Width - 40) / (objThisSegment.dblEndAngle - objThisSegment.dblStartAngle)
                'top
                ar = CSng((objThisSegment.dblStartAngle - Start_Angle) * dblScale + 20)
                'top
                ay = CSng(-(objThisSegment.dblStartOffset - y) * myYscale + OffsetY - 20)
                'bottom
                at = CSng((objThisSegment.dblEndAngle - objThisSegment.dblStartAngle) * dblScale + 20)
                'bottom
                au = CSng(-(objThisSegment.dblEndOffset - y) * myYscale + OffsetY - 20)
                ' Start and end squares for rotary followers use an x scale built from the
                ' segment's own angle span, and the displacement y scale.
                g.DrawRectangle(Pens.Black, ar - 3, ay - 3, 6, 6)
                g.DrawRectangle(Pens.Black, at - 3, au - 3, 6, 6)
                myY(0, 0) = ar + 20
                myY(0, 1) = ay - 20
                myY(1, 0) = at + 20
                myY(1, 1) = au - 20

                '' Compare the start displacement to the ending displacement and determine which is highest
                dblArmScale = CDbl(Pic1.Height - 40) / (objThisSegment.dblEndArmAngle(objActivePath) - objThisSegment(objActivePath))

                ' The arm scale fits the arm-angle span into the height less 40 px. The accel
                ' marker x is measured from the left margin and the decel marker x from the right
                ' edge.
                ar = CSng(objThisSegment.CV.dblAccelerationAngle * dblScale + 20)
                at = CSng(Pic1.Width - objThisSegment.CV.dblDecelerationAngle * dblScale - 20)

                ' A start offset above the end offset means a falling curve, so the accel marker
                ' is measured from the top and the decel marker from the bottom; otherwise the two
                ' are swapped.
                If objThisSegment.dblStartOffset > objThisSegment.dblEndOffset Then
                    ay = CSng(objThisSegment.CV.dblAccelerationDisplacement * dblArmScale + 20)
                    au = CSng(Pic1.Height - objThisSegment.CV.dblDecelerationDisplacement * dblArmScale - 20)
                Else
                    ay = CSng(Pic1.Height - objThisSegment.CV.dblAccelerationDisplacement * dblArmScale - 20)
                    au = CSng(objThisSegment.CV.dblDecelerationDisplacement * dblArmScale + 20)
                End If

                g.DrawRectangle(Pens.DarkGreen, ar - 3, ay - 3, 6, 6)
                g.DrawRectangle(Pens.DarkGreen, at - 3, au - 3, 6, 6)
                myY(2, 0) = ar + 20
                myY(2, 1) = ay - 20
                myY(3, 0) = at + 20
                myY(3, 1) = au - 20
                sngXScale = myXscale
                sngYScale = myYscale
                ' Same 0.5-degree scan as the translating branch, feeding the readout below.
                CamFormulas.GetSegmentData(objActivePath, objThisSegment, myArray, objThisSegment.enmPrecision, 0, blnForceRecalculation, False)
                If Not (myArray Is Nothing) Then
                    For VX = 0 To CShort((myArray.Length / 14) - 2)
                        If vScreenTemp <= myArray(1, VX) + 0.5 And vScreenTemp >= myArray(1, VX) - 0.5 Then
                            vFtemp = myArray(0, VX)
                        End If
                    Next
                End If
            End If
        End If

        ' ''' ''Get the chart data
        CamFormulas.GetSegmentData(objActivePath, objThisSegment, myArray, objThisSegment.enmPrecision, 0, blnForceRecalculation, False)
        ' Lowered after the final data fetch that feeds the curve.
        blnRecalculate = False
        Dim intPtsInDwell As Double, Delta As Single

        ' Half the sample spacing in degrees, used as the match tolerance around the slider angle;
        ' a precision factor of 2 gives samples every 0.5 degree and a tolerance of 0.25.
        intPtsInDwell = 1 / objThisSegment.sngPrecisionFactor / 2
        Delta = 0.0
        ''''' THIS IS WHERE THE WHOLE MESS GETS DRAWN
        For VX = 0 To CShort((myArray.Length / 14) - 2)

            '' Get the coordinates of the line segment

            '' from Cam Angle
            ar = CSng((myArray(1, VX) - Start_Angle - OffsetX) * myXscale + 20)            'top
            '' from Displacement
            ay = CSng(-(myArray(myChart, VX) - y) * myYscale + OffsetY - 20)
            ' Each pair of neighbouring samples becomes one line segment, so the loop stops one
            ' short of the last sample to keep VX+1 in range.
            at = CSng((myArray(1, VX + 1) - Start_Angle - OffsetX) * myXscale + 20)            'top
            au = CSng(-(myArray(myChart, VX + 1) - y) * myYscale + OffsetY - 20)

            ' Any drawing exception disposes the pen and ends the redraw, leaving the chart partly
            ' drawn and the text box unchanged.
            Try
                '' This is the line segment that gets drawn for the Displacement Chart
                g.DrawLine(myPen, ar, ay, at, au)
            Catch ex As Exception
                myPen.Dispose()
                Exit Sub
            End Try


            ' Translating followers match on the sample angle in row 1; Delta converts the sample
            ' index to degrees into the segment, so VX 40 at factor 2 gives 20.0.
            If objActivePath.Follower_Type = FollowerType.Translating Then
                '' Now Figure the displacement
                If vScreenTemp <= myArray(1, VX) + intPtsInDwell And vScreenTemp >= myArray(1, VX) - intPtsInDwell Then
                    vFtemp = myArray(myChart, VX)
                    Delta = (VX * 1) / objThisSegment.sngPrecisionFactor
                End If
                '' '''''''''''''''''''''''' For Rotary and Oscillating
            Else
                ' Other followers rebuild each sample angle as start + VX/factor. On the
                ' displacement chart, the offset in row 0 is turned into an arm angle before
                ' display.
                If vScreenTemp <= VX / objThisSegment.sngPrecisionFactor + intPtsInDwell + Start_Angle And vScreenTemp >= VX / objThisSegment.sngPrecisionFactor - intPtsInDwell + Start_Angle Then
                    '' Compute the shortest Arm angle here. Then insert that angle into the ArmAngleByOffset
                    If myChart = 0 Then
                        vFtemp = objThisSegment.dblArmAngleByOffset(objActivePath, myArray(0, VX))
                    Else
                        vFtemp = myArray(myChart, VX)
                    End If
                    Delta = (VX * 1) / objThisSegment.sngPrecisionFactor
                End If
            End If
        Next
        ' Disposed only after the loop, since every line segment shares this pen.
        myPen.Dispose()

        ' One-shot refresh requested through blnRefresh.
        If blnRefresh Then
            myPic.Refresh()
            blnRefresh = False
        End If

        ''''''' New drawing for pressure angle and Radius of Curvature
        Dim strTemp As String
        ' The label comes from the combo text, except that chart 12 is labelled Displacement.
        strTemp = myCBO.Text
        If myChart = 12 Then strTemp = "Displacement"
        ' For translating followers, chart 10 reads as PSI in inch units; otherwise the value is
        ' divided by 1,000,000 and labelled MPa.
        If objActivePath.Follower_Type = FollowerType.Translating Then
            Select Case myChart
                Case 10
                    If objActivePath.Units = ciUnits.Inches Then
                        myTextBox.Text = Format(vFtemp, "0 ") & "PSI " & strTemp & " @ segment angle: " & Format(Delta, "0.0")
                    Else
                        myTextBox.Text = Format(vFtemp / 1000000, "0.0 ") & "MPa " & strTemp & " @ segment angle: " & Format(Delta, "0.0")
                    End If
                Case Else
                    myTextBox.Text = Format(vFtemp, "0.000 ") & strTemp & " @ segment angle: " & Format(Delta, "0.0")
            End Select
        Else
            ' Rotary charts 0, 4 and 5 carry angular units; other charts fall back to the combo
            ' label.
            Select Case myChart
                Case 0
                    myTextBox.Text = Format(vFtemp, "0.000 ") & " deg @ segment angle: " & Format(Delta, "0.0")
                Case 4
                    myTextBox.Text = Format(vFtemp, "0.000 ") & " deg/sec @ segment angle: " & Format(Delta, "0.0")
                Case 5
                    myTextBox.Text = Format(vFtemp, "0.000 ") & " deg/sec^2 @ segment angle: " & Format(Delta, "0.0")
                Case Else
                    myTextBox.Text = Format(vFtemp, "0.000 ") & strTemp & " @ segment angle: " & Format(Delta, "0.0")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid object and the backup from the active segment. The grid is detached first and
    ''' bound again only at the end, so it does not react while the values are being loaded.
    ''' </summary>
    Private Sub frmConstantVelocity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myP As New Point
        ' Places the dialog 50 px right of and below the main form.
        myP.X = 50 + frmBraleNex.Location.X
        myP.Y = 50 + frmBraleNex.Location.Y
        Me.Location = myP
        grdData.SelectedObject = Nothing

        m_objConfigureCV.UnitsCV = objActivePath.Units
        ' Derived spans: segment angle, segment displacement, and arm-angle travel as end arm
        ' angle minus start arm angle.
        m_objConfigureCV.dblSegmentAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        m_objConfigureCV.dblSegmentDisplacement = objActiveSegment.dblEndOffset - objActiveSegment.dblStartOffset
        m_objConfigureCV.dblStartArmAngle = objActiveSegment(objActivePath)
        m_objConfigureCV.dblEndArmAngle = objActiveSegment.dblEndArmAngle(objActivePath)
        m_objConfigureCV.dblTotalArmDisplacement = m_objConfigureCV.dblEndArmAngle - m_objConfigureCV.dblStartArmAngle
        m_objConfigureCV.myMotionType = objActiveSegment.CV.Motion_Type

        ' Segment time is cycle time times the segment's share of 360 degrees, so a 2 s cycle over
        ' 90 degrees gives 0.5 s. Blanks of other types leave it unset.
        Dim objTempBlank As Object = objActivePath.objBlank
        If TypeOf objTempBlank Is CamBlankCylinder Then
            Dim objCyl As CamBlankCylinder = CType(objTempBlank, CamBlankCylinder)
            m_objConfigureCV.dblSegmentTime = objCyl.dblCycleTime * (objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle) / 360
        ElseIf TypeOf objTempBlank Is CamBlankCube Then
            Dim objCube As CamBlankCube = CType(objTempBlank, CamBlankCube)
            m_objConfigureCV.dblSegmentTime = objCube.dblCycleTime * (objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle) / 360
        End If

        Dim dblTemp As Double
        dblTemp = m_objConfigureCV.dblDisplacementatConstantVelocity

        '' Setting this value causes an event in frmConfigureCV.
        '' On occasion, the .Visible property does not get set back to false.
        '' So test for opening the component and don't change the segment, don't raise the property change event
        frmBraleNex.blnOpeningComponent = True
        ' Apply exits while blnOpeningComponent is True, so a write-back triggered by this setter
        ' leaves the segment untouched.
        m_objConfigureCV.a_Symmetry = objActiveSegment.CV.a_Symmetry
        frmBraleNex.blnOpeningComponent = False

        ' Remaining CV values are copied across; the translating flag is set just below.
        m_objConfigureCV.dblTimeatConstantVelocity = objActiveSegment.CV.dblTimeAtCV
        m_objConfigureCV.dblVelocityCV = objActiveSegment.CV.dblVelocityCV
        m_objConfigureCV.dblAccelerationDisplacement = objActiveSegment.CV.dblAccelerationDisplacement
        m_objConfigureCV.dblDecelerationDisplacement = objActiveSegment.CV.dblDecelerationDisplacement
        m_objConfigureCV.dblAccelerationAngle = objActiveSegment.CV.dblAccelerationAngle
        m_objConfigureCV.dblDecelerationAngle = objActiveSegment.CV.dblDecelerationAngle

        If objActivePath.Follower_Type = FollowerType.Translating Then
            m_objConfigureCV.IsTranslating = True
        Else
            m_objConfigureCV.IsTranslating = False
        End If

        ' Backup taken from the segment itself, not from the grid object, so it holds exactly what
        ' the segment had on opening.
        m_CVhold.a_Symmetry = objActiveSegment.CV.a_Symmetry
        m_CVhold.Motion_Type = objActiveSegment.CV.Motion_Type
        m_CVhold.dblAccelerationAngle = objActiveSegment.CV.dblAccelerationAngle
        m_CVhold.dblAccelerationDisplacement = objActiveSegment.CV.dblAccelerationDisplacement
        m_CVhold.dblDecelerationAngle = objActiveSegment.CV.dblDecelerationAngle
        m_CVhold.dblDecelerationDisplacement = objActiveSegment.CV.dblDecelerationDisplacement
        m_CVhold.dblVelocityCV = objActiveSegment.CV.dblVelocityCV
        m_CVhold.dblTimeAtCV = objActiveSegment.CV.dblTimeAtCV

        ' Binding last shows the grid with every value already loaded.
        grdData.SelectedObject = m_objConfigureCV
    End Sub

    ''' <summary>
    ''' Commits the grid values, detaches the grid, flags recalculation and redraws the main screen
    ''' before closing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Call Apply()
        grdData.SelectedObject = Nothing
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Apply()
    End Sub

    ''' <summary>
    ''' Cancel writes the backup back into the segment before closing, so grid edits that reached
    ''' the segment are undone.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Call Restore()
        grdData.SelectedObject = Nothing
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the grid values onto the active segment's CV settings, then redraws every view that
    ''' shows them. It does nothing while blnOpeningComponent is set.
    ''' </summary>
    Public Sub Apply()
        If frmBraleNex.blnOpeningComponent Then Exit Sub
        objActiveSegment.CV.a_Symmetry = m_objConfigureCV.a_Symmetry
        objActiveSegment.CV.dblAccelerationAngle = m_objConfigureCV.dblAccelerationAngle
        objActiveSegment.CV.dblAccelerationDisplacement = m_objConfigureCV.dblAccelerationDisplacement

        objActiveSegment.CV.dblDecelerationAngle = m_objConfigureCV.dblDecelerationAngle
        objActiveSegment.CV.dblDecelerationDisplacement = m_objConfigureCV.dblDecelerationDisplacement
        objActiveSegment.CV.Motion_Type = m_objConfigureCV.a_Accel_Decel_Type
        objActiveSegment.CV.dblVelocityCV = m_objConfigureCV.dblVelocityCV
        objActiveSegment.CV.dblTimeAtCV = m_objConfigureCV.dblTimeatConstantVelocity

        ' The chart window is refreshed only when it is open.
        If frmChart.Visible Then frmChart.RefreshPics()

        Pic1.Refresh()
        frmBraleNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the backup values into the grid object, then Apply pushes them onto the segment,
    ''' returning both to their load-time state.
    ''' </summary>
    Private Sub Restore()
        m_objConfigureCV.a_Symmetry = m_CVhold.a_Symmetry
        m_objConfigureCV.dblAccelerationAngle = m_CVhold.dblAccelerationAngle
        m_objConfigureCV.dblAccelerationDisplacement = m_CVhold.dblAccelerationDisplacement
        m_objConfigureCV.dblDecelerationAngle = m_CVhold.dblDecelerationAngle
        m_objConfigureCV.dblDecelerationDisplacement = m_CVhold.dblDecelerationDisplacement
        m_objConfigureCV.myMotionType = m_CVhold.Motion_Type
        m_objConfigureCV.dblVelocityCV = m_CVhold.dblVelocityCV
        m_objConfigureCV.dblTimeatConstantVelocity = m_CVhold.dblTimeAtCV
        Call Apply()
    End Sub

    ''' <summary>
    ''' Ends any slider or marker drag and restores the cursor.
    ''' </summary>
    Private Sub pic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseUp
        blnLMouseDown = False
        ' '' Reset the Markerdown value
        m_intMouseMarkerDownL = 0
        m_intMouseMarkerDownR = 0
        m_intMouseMarkerDownM = 0
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' During a marker drag, turns the pointer position into a segment angle and offset. Otherwise
    ''' it shows a hand cursor near markers or the slider, and moves the slider while it is held.
    ''' </summary>
    Private Sub pic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseMove
        Dim intY As Short, intX As Short

        Pic1.Focus()
        '' If the user is changing a marker, then change the chart and surrounding segments
        If m_intMouseMarkerDownL > 0 Or m_intMouseMarkerDownR > 0 Or m_intMouseMarkerDownM > 0 Then
            ' ''     First determine which segment
            Dim intTempSegmentIndex As Short = 1
            ' Marker to segment: even n gives n/2+1 and odd n gives (n+1)/2, so markers 0 and 1
            ' map to segment 1 and markers 2 and 3 to segment 2, matching the 1-based collection.
            If IsEven(m_intMarkerActive) Then
                intTempSegmentIndex = CShort((m_intMarkerActive / 2) + 1)
            Else
                intTempSegmentIndex = CShort((m_intMarkerActive / 2) + 0.5)
            End If

            If objActivePath Is Nothing Then Exit Sub
            Dim myObjTempSegment As CamPathSegment = CType(objActivePath.colSegments.Item(intTempSegmentIndex), CamPathSegment)

            ' The pointer is clamped to x 20..500 and y 8..OffsetY before conversion.
            intY = CShort(e.Y)
            intX = CShort(e.X)
            If intX < 20 Then intX = 20
            If intX > 500 Then intX = 500
            If intY < 9 Then intY = 8
            If intY > OffsetY Then intY = OffsetY
            Dim sng As Double, sng1 As Double
            ' x becomes a whole angle over the full picture width: for width 540, x 155 gives
            ' 135/540*360 = 90. y becomes an offset as height above the baseline divided by the
            ' drag scale.
            sng = Math.Round(CDbl(intX - 20) / CDbl(Pic1.Width) * 360, 0)
            sng1 = CShort(OffsetY - intY) / m_sngDragYscale

            '' This is used to change the value related to the Marker.
            If IsEven(m_intMarkerActive) Then
                If m_intMouseMarkerDownL = 1 Or m_intMouseMarkerDownM = 1 Then myObjTempSegment.dblStartAngle = sng
                If m_intMouseMarkerDownL > 1 Or m_intMouseMarkerDownM > 1 Then
                    myObjTempSegment.dblStartAngle = sng
                    Dim myObjTempSegment2 As CamPathSegment = CType(objActivePath.colSegments.Item(m_intMarkerActive / 2), CamPathSegment)
                    myObjTempSegment2.dblEndAngle = sng
                End If
                If m_intMouseMarkerDownR = 1 Or m_intMouseMarkerDownM = 1 Then
                    myObjTempSegment.dblStartOffset = sng1
                End If
                If m_intMouseMarkerDownR > 1 Or m_intMouseMarkerDownM > 1 Then
                    myObjTempSegment.dblStartOffset = sng1
                    Dim myObjTempSegment2 As CamPathSegment = CType(objActivePath.colSegments.Item(m_intMarkerActive / 2), CamPathSegment)
                    myObjTempSegment2.dblEndOffset = sng1
                End If
            Else
                If m_intMouseMarkerDownL = 1 Or m_intMouseMarkerDownM = 1 Then myObjTempSegment.dblEndAngle = sng
                If m_intMouseMarkerDownL > 1 Or m_intMouseMarkerDownM > 1 Then
                    myObjTempSegment.dblEndAngle = sng
                    Dim myObjTempSegment2 As CamPathSegment = CType(objActivePath.colSegments.Item(m_intMarkerActive / 2 - 1), CamPathSegment)
                    myObjTempSegment2.dblStartAngle = sng
                End If
                If m_intMouseMarkerDownR = 1 Or m_intMouseMarkerDownM = 1 Then
                    myObjTempSegment.dblEndOffset = sng1
                End If
                If m_intMouseMarkerDownR > 1 Or m_intMouseMarkerDownM > 1 Then
                    myObjTempSegment.dblEndOffset = sng1
                    Dim myObjTempSegment2 As CamPathSegment = CType(objActivePath.colSegments.Item(m_intMarkerActive / 2 - 1), CamPathSegment)
                    myObjTempSegment2.dblStartOffset = sng1
                End If
            End If
            ' Redraws the chart and the main form's segment grid so both show the dragged values.
            Pic1.Refresh()
            frmBraleNex.UpdateSegmentGrid()

        Else
            ' Marker hover applies only to combo indexes 0 and 9. The hand cursor appears when the
            ' pointer is within 6 px to the right of and below a stored marker point.
            If cboPic1.Focus Then
                '' Get the X and Y coordinates and see if there's a marker nearby
                If cboPic1.SelectedIndex = 9 Or cboPic1.SelectedIndex = 0 Then
                    Pic1.Focus()
                    '' 20 was added so the markers are centered not for the left border, but for the chart origin.
                    If Not m_sngMarkers Is Nothing Then
                        For intX1 As Short = 0 To CShort(m_sngMarkers.Length / 2 - 1)
                            If m_sngMarkers(intX1, 0) < e.X Then
                                If m_sngMarkers(intX1, 0) > (e.X - 6) Then
                                    If m_sngMarkers(intX1, 1) < e.Y Then
                                        If m_sngMarkers(intX1, 1) > (e.Y - 6) Then
                                            Me.Cursor = Cursors.Hand
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' ''' Test for the Slider hover
            If (e.X > btnSlider1.Left - 2 And e.X < btnSlider1.Left + 2) Then Me.Cursor = Cursors.Hand

        End If

        ' Keeps the slider inside the plot and stores its ratio: left 270 on a width of 540 gives
        ' 250/500 = 0.5. The chart picks this up on its next paint.
        If blnLMouseDown Then
            '' '' Left limit
            If e.X < 20 Then
                btnSlider1.Left = 20
            ElseIf e.X > Pic1.Width - 20 Then
                '' // Right limit
                btnSlider1.Left = Pic1.Width - 20
            Else
                btnSlider1.Left = e.X
            End If
            m_sngAnglePosRatio = CSng((btnSlider1.Left - 20) / (Pic1.Width - 40))
        End If
    End Sub

    ''' <summary>
    ''' Starts a slider drag only when the press is within 6 px either side of the slider.
    ''' </summary>
    Private Sub pic1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseDown
        ' ''     Test if mouse down near marker
        If (e.X + 6 > btnSlider1.Left And e.X - 6 < btnSlider1.Left) Then blnLMouseDown = True
    End Sub

    ''' <summary>
    ''' Repaints so the readout and curve reflect the slider's latest position.
    ''' </summary>
    Private Sub pic1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic1.Click
        Pic1.Refresh()
    End Sub

    ''' <summary>
    ''' Every paint forces recalculation of the segment data before drawing.
    ''' </summary>
    Private Sub pic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic1.Paint
        Dim g As Graphics = e.Graphics
        RedrawChart(g, Pic1, cboPic1, txtChart1, Color.Red, True)
    End Sub

    ''' <summary>
    ''' Reverts the segment to its load-time CV values but keeps the dialog open.
    ''' </summary>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        Call Restore()
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Redraws the chart whenever another quantity is picked.
    ''' </summary>
    Private Sub cboPic1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPic1.SelectedValueChanged
        Pic1.Refresh()
    End Sub

    ''' <summary>
    ''' Captures the form first, so the image is taken before the dialog opens. The page setup
    ''' results go to a new PrintDocument, whose PrintPage handler draws the capture; any print
    ''' exception is shown in a message box.
    ''' </summary>
    Private Sub mnuFilePrintThisWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrintThisWindow.Click
        '' Brings up a dialog to allow printer settings

        CaptureForm1()
        Dim PrintSettingsDialog As New PageSetupDialog
        With PrintSettingsDialog
            .AllowMargins = True
            .AllowOrientation = True
            .AllowPaper = True
            .AllowPrinter = True
            .ShowHelp = True
            .ShowNetwork = True
        End With

        Dim myDoc As New Printing.PrintDocument
        With PrintSettingsDialog
            .Document = myDoc
            .Document.DocumentName = "EvroRixSE"
            With .Document.DefaultPageSettings
                .Margins.Top = 10
                .Margins.Left = 10
                .Margins.Right = 10
                .Margins.Bottom = 10
                .Landscape = True
            End With
        End With

        Try
            If PrintSettingsDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                pd = New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings = PrintSettingsDialog.PrinterSettings
                pd.DefaultPageSettings = PrintSettingsDialog.PageSettings
                pd.Print()
                pd.Dispose()
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "EvroRixSE - Print Form")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form's on-screen pixels into a new bitmap the size of the form after a 500 ms
    ''' pause, which gives the screen time to repaint. Both device contexts are released before
    ''' their Graphics objects are disposed.
    ''' </summary>
    Private Sub CaptureForm1()

        exitFlag = False
        ' //' Let Windows Redraw the screen
        Pause(500)
        Dim g1 As Graphics = Me.CreateGraphics
        If m_Image IsNot Nothing Then m_Image.Dispose()
        m_Image = New Bitmap(Me.Width, Me.Height, g1)
        Dim g2 As Graphics = Graphics.FromImage(m_Image)
        Dim dc1 As IntPtr = g1.GetHdc
        Dim dc2 As IntPtr = g2.GetHdc
        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -8, -28, 13369376)
        g1.ReleaseHdc(dc1)
        g2.ReleaseHdc(dc2)
        g1.Dispose()
        g2.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the latest capture at the page's top-left corner with no scaling.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        e.Graphics.DrawImage(m_Image, 0, 0)
    End Sub

    ''' <summary>
    ''' Puts the capture on the clipboard and saves it as Save.bmp in the user's application data
    ''' folder, replacing any earlier file of that name.
    ''' </summary>
    Private Sub mnuFileCaptureThisWindowToAFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCaptureThisWindowToAFile.Click
        Dim myFile As String
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)
        myFile = System.IO.Path.Combine(Application.UserAppDataPath, "Save.bmp")
        m_Image.Save(myFile, Imaging.ImageFormat.Bmp)
        MessageBox.Show("The image was saved to " & myFile, "EvroRixSE - Capture to clipboard")
    End Sub

    Private Sub mnuFileCaptureThisWindowToTheClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCaptureThisWindowToTheClipboard.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)
        MessageBox.Show("The image was saved to the clipboard.", "EvroRixSE - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Saves the capture as Save1.bmp and opens it with the shell's default program for that file
    ''' type.
    ''' </summary>
    Private Sub mnuFileCaptureThisWindowAndOpenInABitMapEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCaptureThisWindowAndOpenInABitMapEditor.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image, True)
        Dim myFile As String
        myFile = System.IO.Path.Combine(Application.UserAppDataPath, "Save1.bmp")
        m_Image.Save(myFile, Imaging.ImageFormat.Bmp)
        Process.Start(myFile)
    End Sub

    ''' <summary>
    ''' Replacing the clipboard contents with an empty data object clears it.
    ''' </summary>
    Private Sub mnuFileEmptyClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileEmptyClipboard.Click
        Clipboard.SetDataObject(New DataObject)
    End Sub

    Private Sub grdData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdData.Click

    End Sub

    ''' <summary>
    ''' A grid edit flags recalculation and redraws the main screen.
    ''' </summary>
    Private Sub grdData_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles grdData.PropertyValueChanged
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
    End Sub

    Private Sub cboPic1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPic1.SelectedIndexChanged

    End Sub
End Class
