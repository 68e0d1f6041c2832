' Builds per-segment motion tables for a cam path. Get_SA_TerminalVelocity steps through a
' segment's cam angle and sorts each step into one of three bands: before, within or after the
' segment's TV range. For each step it computes an offset, a velocity and an acceleration from the
' TV motion profile and hands them to LoadSASegmentArray. Radius-of-curvature and contact-stress
' passes then run on the filled table, and the result is cached on the segment. Get_TwistTrax
' instead steps along a segment's rise and works out the cam angle reached at each offset.
' CreateTwistSurface runs it for every segment and joins the offset and angle pairs into one flat
' array.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SolidEdgeFramework
Imports SolidEdgeConstants
Imports SolidEdgePart
Imports SolidEdgeGeometry
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports System.Runtime.CompilerServices

Partial Module CamFormulas


    ''' <summary>
    ''' Fills SegmentArray with one column per angle step of mySegment, or returns the table cached
    ''' on the segment when blnForceRecalculation is False. intDualPos shifts the arm angles on
    ''' cylinder paths, blnForFab picks which cylinder speed formula is used, and the step size
    ''' comes from the segment's GetStepInc.
    ''' </summary>
    Public Sub Get_SA_TerminalVelocity(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        Dim dblStartArmAngle As Double
        Dim dblStartAngle As Double
        Dim dblStartOffset As Double
        Dim dblEndArmAngle As Double
        Dim dblEndAngle As Double
        Dim dblEndOffset As Double
        Dim sngTV As Single
        Dim dblDualArmAngleInc As Double
        Dim dblSASegmentStartAngle As Double
        Dim dblSASegmentEndAngle As Double
        Dim dblStartArmAngleInc As Double
        Dim dblTotalArmAngleInc As Double
        Dim sngTime As Single
        Dim dblDeltaOffset As Double
        Dim dblDeltaArmAngle As Double
        Dim dblDeltaAngle As Double
        Dim dblInc As Double
        Dim sngCAM As Single
        Dim sngAFA As Single
        Dim sngFollowerPosAngle As Single
        Dim sngArmAngle As Single
        Dim sngOffset As Single
        Dim dblPitchRadius As Double
        Dim dblTotalRise As Double
        Dim dblSARise As Double
        Dim dblDwarm As Double
        Dim dblDwellArmAngleInc As Double
        Dim dblDwellTotalRise As Double
        Dim sngCRPM As Single
        Dim dblCircumference As Double
        Dim dblDeltaTime As Double
        Dim dblRadius As Double
        Dim dblTVRise As Double
        Dim dblTotalArmRise As Double
        Dim dblTVArmRise As Double
        Dim sngTVStartOffset As Single
        Dim sngTVStartArmAngle As Single
        Dim sngTVEndOffset As Single
        Dim sngTVEndArmAngle As Single
        Dim dblTotalSAAngle As Double
        Dim dblSAArmRise As Double
        Dim dblSASegmentStartOffset As Double
        Dim dblSASegmentEndOffset As Double
        Dim dblTVTotalAngle As Double
        Dim dblTotalOffset As Double
        Dim dblArmTime As Double
        Dim dblTaperAngle As Double
        Dim dblTV As Double
        Dim dblSAOffset As Double
        Dim dblSAOEndOffset As Double
        Dim dblSAArmAngle As Double
        Dim dblfv As Double
        Dim intRecordCount As Short
        Dim dblPathPosAngle As Double
        Dim dblTime As Double
        ''Arm array
        Dim dblAngleVelocity As Double
        Dim dblAngleAccelertion As Double
        Dim dblRPMFirstDerivative As Double
        ''Offset array
        Dim dblOffset As Double
        Dim dblOVelocity As Double
        Dim dblOAccelertion As Double
        Dim dblOStartOffset As Double
        Dim dblOEndOffset As Double

        ''Administrative housekeeping
        'Starting arm angle: Active Arm: Root, Reaction Arm: End
        dblStartArmAngle = myPath.colSegments(1).dblstartangle
        'Get EVRORIX BS coordinates at segment start

        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        Dim dblInterferenceangle As Double

        If intDualPos = Assembly_Positions.imgDualTop Then
            dblStartArmAngle += 0
            dblEndArmAngle += 0
        ElseIf intDualPos = Assembly_Positions.imgDualBottom Then
            dblStartArmAngle += 0
            dblEndArmAngle += 0
        End If


        ''Formulas to find beginning, end, change in angle, and change in offset for this line segment
        dblDeltaOffset = dblEndOffset - dblStartOffset
        dblDeltaArmAngle = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)
        dblDeltaAngle = dblEndAngle - dblStartAngle
        dblOStartOffset = dblStartOffset
        dblOEndOffset = dblEndOffset
        dblStartArmAngle = Math.Round(dblStartArmAngle, 2)
        dblEndArmAngle = Math.Round(dblEndArmAngle, 2)
        ' The offset change is made absolute, so a falling segment still gives a positive total
        ' rise, while the arm angle change keeps its sign.
        dblDeltaOffset = Math.Abs(dblDeltaOffset)
        ' The interference angle is the arcsine of half the dual-follower separation over the arm
        ' length, divided by Physics.dblConvtoRAD; a separation of 2 on an arm of length 2 takes
        ' the arcsine of 0.5. With no separation it stays 0, so the dual shifts below change
        ' nothing.
        If myPath.dblDualFollowerSeparation > 0 Then
            dblInterferenceangle = Formulas.ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / Physics.dblConvtoRAD
        End If


        ' Only cylinder paths move the arm angles for dual followers: the top follower is raised
        ' and the bottom one lowered by the interference angle, which puts twice that angle
        ' between them. Other surfaces use the segment's arm angles as they are.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then

            dblStartArmAngle = mySegment.dblStartArmAngle(myCamPath:=myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myCamPath:=myPath)
            If intDualPos = Assembly_Positions.imgDualTop Then
                dblStartArmAngle += dblInterferenceangle
                dblEndArmAngle += dblInterferenceangle
            ElseIf intDualPos = Assembly_Positions.imgDualBottom Then
                dblStartArmAngle -= dblInterferenceangle
                dblEndArmAngle -= dblInterferenceangle
            End If
        Else
            dblStartArmAngle = mySegment.dblStartArmAngle(myCamPath:=myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myCamPath:=myPath)
        End If


        Dim objBlank As Object
        ' The blank is looked up by name into an Object, so its members are late bound, which
        ' Option Strict Off allows.
        objBlank = Formulas.GetComponentByName(strName:=myPath.Cam_Blank_Name)
        ''Blank
        dblCircumference = (objBlank.dblBlankDiameter * myPath.Inch / objBlank.Inch) * Math.PI
        dblRadius = (objBlank.dblBlankDiameter * myPath.Inch / objBlank.Inch) / 2

        'Path Data

        dblPitchRadius = myPath.dblPathDepth
        ' These path values are copied into variables with other names and then passed by position
        ' to LoadSASegmentArray, so the argument order there, not these names, decides what each
        ' value means.
        dblTaperAngle = myPath.dblPivotX
        dblTotalOffset = myPath.dblPivotY
        dblArmTime = myPath.dblArmLength
        dblfv = myPath.dblReactionArm

        ''Begin Loop
        dblTotalRise = dblDeltaOffset 'Total rise is the change in offset between the beginning and end
        dblTotalArmRise = dblDeltaArmAngle 'Total arm rise is change in arm angle between the beginning and end
        dblTotalSAAngle = dblDeltaAngle


        Dim intRow As Short

        Dim intLoop As Short
        Dim intArmLoop As Short

        ' A segment with no forward angle returns before the cache check, leaving SegmentArray as
        ' the caller passed it.
        If dblDeltaAngle <= 0 Then Exit Sub

        ' Without forced recalculation, the table cached on the segment at the end of this method
        ' is returned as is, whatever the other arguments are.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If


        dblTotalArmAngleInc = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)
        dblTime = ((dblDeltaAngle / 360) * (60 / objBlank.dblRPM))
        intRecordCount = 1

        intRecordCount = myPrecision.GetHashCode
        ' GetStepInc gives the angle step used both to size the table and as the loop step.
        dblInc = mySegment.GetStepInc


        ' sngTV is the distance one revolution covers times dblRPM/60. For fabrication a cylinder
        ' uses its full circumference; otherwise pi times the path depth is taken off first. With
        ' circumference 31.416, depth 1 and 120 RPM that gives 28.27 times 2, about 56.55. A
        ' surface matching no branch leaves it at 0.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then

            If blnForFab = True Then
                sngTV = dblCircumference * (objBlank.dblRPM / 60)
            Else
                sngTV = (dblCircumference - Math.PI * dblPitchRadius) * (objBlank.dblRPM / 60)
            End If

        ElseIf myPath.Path_Surface = PathSurface.Top.ToString Or myPath.Path_Surface = PathSurface.Bottom.ToString Then
            ' Top and bottom surfaces read the RPM from the path's own blank object, not from the
            ' one looked up by name.
            sngTV = dblCircumference * (myPath.objBlank.dblRPM / 60)
        ElseIf myPath.Path_Surface = PathSurface.Upper.ToString Or myPath.Path_Surface = PathSurface.Lower.ToString Then
            sngTV = (objBlank.dblblankWidth) * ((objBlank.dblRPM / 60))
        End If
        If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then Exit Sub
        dblSASegmentStartAngle = mySegment.dblStartAngle
        dblSASegmentEndAngle = mySegment.dblEndAngle
        dblSASegmentStartOffset = mySegment.dblStartOffset
        dblSASegmentEndOffset = mySegment.dblEndOffset
        dblStartArmAngleInc = mySegment.dblStartArmAngle(myPath)
        If dblTotalArmAngleInc = 0 Then dblTotalArmAngleInc = 0.1

        ' The small addend lifts a quotient that floating error left just under a whole number,
        ' and the Short conversion rounds to nearest. A 90 degree span at 0.5 per step gives 180,
        ' so the table has columns 0 to 180, matching the 181 angles the loop visits from 0 to 90.
        intLoop = ((dblDeltaAngle + 0.00001) / dblInc)


        ReDim SegmentArray(13, intLoop)
        ' The segment's TV range supplies the angle span, rise and arm angle bounds that sort each
        ' step into the three bands below; dblTotalArmRise is overwritten here with the TV arm
        ' angle span.
        dblTVTotalAngle = mySegment.TV.dblTVEndAngle - mySegment.TV.dblTVStartAngle
        dblTVRise = mySegment.TV.dblTVEndOffset - mySegment.TV.dblTVStartOffset
        dblTotalArmRise = mySegment.TV.dblTVEndArmAngle - mySegment.TV.dblTVStartArmAngle
        dblSAArmAngle = mySegment.TV.dblTVStartArmAngle
        intArmLoop = ((dblDeltaArmAngle) / dblInc)
        dblSARise = (dblDeltaOffset) - (dblTVRise)
        dblSAArmRise = ((dblDeltaArmAngle) - (dblTotalArmRise))
        sngCAM = dblStartOffset
        sngArmAngle = dblStartArmAngle
        sngTVStartOffset = mySegment.TV.dblTVStartOffset
        sngTVStartArmAngle = mySegment.TV.dblTVStartArmAngle
        sngTVEndOffset = mySegment.TV.dblTVEndOffset
        sngTVEndArmAngle = mySegment.TV.dblTVEndArmAngle
        ' From here dblInc is 1 in the formulas, while the loop walks the segment's own step
        ' increment, the one the column count above was sized from. The value below starts as
        ' half the path depth.
        dblInc = 1
        dblRPMFirstDerivative = (dblPitchRadius / (1 + dblInc))

        ' dblDeltaAngle is reused as the loop variable, so from here it is the current cam angle,
        ' not the span, which lives on in dblTotalSAAngle. The 0.00001 margin keeps the end angle
        ' inside the loop when repeated addition of the step lands just above it.
        For dblDeltaAngle = dblStartAngle To dblEndAngle + 0.00001 Step mySegment.GetStepInc
            ' sngTime shrinks as the angle grows because the total span is divided by the current
            ' angle: with a 90 degree span the factor is 2 at 45 degrees and 1 at 90, each times
            ' RPM/360 scaled by Physics.dblConvtoRAD. Velocities and accelerations below divide by
            ' it.
            sngTime = dblTotalSAAngle / dblDeltaAngle * (objBlank.dblRPM / 360 * Physics.dblConvtoRAD)

            ' First band: angles up to the TV start arm angle, so cam angles are compared with an
            ' arm angle here. sngAFA, the fraction of the TV angle span reached, serves as the
            ' profile position f.
            If dblDeltaAngle <= sngTVStartArmAngle Then
                If Not sngTVStartArmAngle = 0 Then
                    sngAFA = (dblDeltaAngle / dblTVTotalAngle)
                    ' Motion types are matched by their enum values through GetHashCode; a type
                    ' matching no case leaves the offset, velocity and acceleration from the
                    ' previous step.
                    Select Case mySegment.TV.Motion_Type
                        Case ConfigureTV.MotionType.Cycloidal.GetHashCode
                            ''TV segment

                            dblAngleVelocity = ((dblTVRise / 360) * Physics.dblConvtoRAD) * ((1 - Math.Cos(2 * Math.PI * sngAFA)) / sngTime)
                            dblAngleAccelertion = dblAngleVelocity * (2 * Math.PI * Math.Sin(2 * Math.PI * sngAFA) / sngTime)
                            ' The cycloidal offset is rise times (f minus sin(2 pi f) over 2 pi);
                            ' at f = 0.5 the sine term is 0 and the offset is half the rise.
                            dblOffset = ((dblTVRise) * (sngAFA - Math.Sin(sngAFA * 2 * Math.PI) / (2 * Math.PI)))
                            dblOAccelertion = (((dblTVRise * 2) / ((dblTVTotalAngle * Physics.dblConvtoRAD) ^ 3)) * Math.Cos(Physics.dblConvtoRAD * sngAFA)) * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 3)
                            dblRPMFirstDerivative = (Math.PI) ^ 2 * ((dblTVRise * 2) / ((dblTVTotalAngle * Physics.dblConvtoRAD) ^ 3)) * Math.Cos(Physics.dblConvtoRAD * sngAFA) * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 3)
                        Case ConfigureTV.MotionType.Harmonic.GetHashCode
                            ' dblInc is 1 here, so dblPathPosAngle is half the TV rise, and the
                            ' harmonic offset of rise/2 times (1 minus cos pi f) reaches the full
                            ' rise at f = 1.
                            dblPathPosAngle = dblTVRise / (1 + dblInc)
                            dblAngleVelocity = (((Math.PI / 2) * ((dblTVRise) / 360) * Physics.dblConvtoRAD * Math.Sin(Math.PI * sngAFA)) / sngTime)
                            dblOffset = (dblPathPosAngle * (1 - Math.Cos(Math.PI * sngAFA)))
                            dblAngleAccelertion = (((Math.PI ^ 2) * ((dblDeltaArmAngle) / 360) * Physics.dblConvtoRAD * Math.Cos(Math.PI * sngAFA)) / sngTime ^ 2)
                            dblOAccelertion = (((Math.PI) ^ 3 / (dblPathPosAngle * 2 * Physics.dblConvtoRAD) ^ 3) * dblPathPosAngle * Math.Sin(Math.PI * sngAFA)) * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 3)
                            dblRPMFirstDerivative = Math.PI ^ 2 * (dblTVRise / 360 * Physics.dblConvtoRAD) * Math.Cos(Math.PI * sngAFA) / (dblTVTotalAngle * Physics.dblConvtoRAD) ^ 2 * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 2)
                        Case ConfigureTV.MotionType.Constant_Acceleration.GetHashCode
                            ' Constant acceleration splits at half the span: 2 times rise times f
                            ' squared before, rise minus 2 times rise times (1 minus f) squared
                            ' after, and both give half the rise at f = 0.5. At f = 0.25 the
                            ' offset is 0.125 of the rise, at f = 0.75 it is 0.875.
                            If sngAFA < 0.5 Then
                                dblAngleVelocity = (4 * ((dblTVRise / 360 * Physics.dblConvtoRAD) * sngAFA) / sngTime)
                                dblOffset = (((2 * (dblTVRise)) * (sngAFA ^ 2)))
                                dblAngleAccelertion = (4 * (dblTVRise) / sngTime ^ 2)
                                dblOAccelertion = 0
                                dblRPMFirstDerivative = 4 * ((dblDeltaArmAngle / 360 * Physics.dblConvtoRAD) * sngAFA) / sngTime
                            Else
                                dblAngleVelocity = (4 * ((dblTVRise / 360 * Physics.dblConvtoRAD) * (1 - sngAFA)) / sngTime)
                                dblOffset = (dblTVRise) - (2 * (dblTVRise) * ((1 - sngAFA) ^ 2))
                                dblAngleAccelertion = -(4 * (dblTVRise) / sngTime ^ 2)
                                dblOAccelertion = 0
                                dblRPMFirstDerivative = 4 * ((dblDeltaArmAngle / 360 * Physics.dblConvtoRAD) * (1 - sngAFA)) / sngTime

                            End If


                        Case ConfigureTV.MotionType.Modified_Sine.GetHashCode
                            ' Modified sine uses three bands of f: up to 0.125, strictly between
                            ' 0.125 and 0.875, and the rest, so f = 0.875 takes the last band. At
                            ' f = 0.125 the first band's sine term vanishes, leaving 0.4399 times
                            ' 0.125, about 0.055 of the rise; at f = 1 the last band gives the
                            ' full rise.
                            If sngAFA <= 0.125 Then
                                dblOffset = (((dblTVRise) * ((0.4399 * sngAFA) - 0.035011 * Math.Sin(2 * Math.PI * 4 * sngAFA))))
                                dblAngleVelocity = ((((dblTVRise / 360 * Physics.dblConvtoRAD)) * (0.4399 * (1 - Math.Cos(2 * Math.PI * 4 * sngAFA)))) / sngTime)
                                dblOAccelertion = 0
                            ElseIf 0.125 < sngAFA And sngAFA < 0.875 Then
                                dblOffset = (((dblTVRise) * ((0.4399 * sngAFA) - 0.31505 * Math.Cos(((4 * sngAFA) * Math.PI) - (Math.PI / 6)) + 0.28005)))
                                dblAngleVelocity = (((dblTVRise / 360 * Physics.dblConvtoRAD) * (0.4399 + 1.31967 * Math.Sin((4 * Math.PI * sngAFA) - (Math.PI / 6)))) / sngTime)
                                dblOAccelertion = 0
                            Else
                                dblOffset = ((dblTVRise) * (0.5601 + (0.4399 * sngAFA) - 0.035011 * Math.Sin((2 * Math.PI) * ((2 * sngAFA) - 1))))
                                dblAngleVelocity = (((dblTVRise / 360 * Physics.dblConvtoRAD) * 0.4399 * (1 - Math.Cos(2 * Math.PI * (2 * sngAFA - 1)))) / sngTime)

                                dblOAccelertion = 0
                            End If
                    End Select

                Else
                    ' A TV start arm angle of 0 zeroes the offset, velocity and acceleration
                    ' terms, while dblRPMFirstDerivative keeps its value.
                    dblOffset = 0
                    dblAngleVelocity = 0
                    dblOAccelertion = 0
                    dblAngleAccelertion = 0


                End If


            End If

            'Determine SA Arm and Offset

            If dblDeltaAngle > sngTVStartArmAngle And dblDeltaAngle <= sngTVEndArmAngle Then

                ' Second band, between the TV start and end arm angles: the offset runs linearly
                ' from the TV start offset at a slope of TV rise over TV angle span. With a start
                ' arm angle of 10, a rise of 2 over 20 degrees and a start offset of 1, angle 20
                ' gives 10 times 0.1 plus 1, which is 2. Accelerations are zeroed and the velocity
                ' carries over from the previous step.
                dblOffset = (dblDeltaAngle - sngTVStartArmAngle) * (dblTVRise / dblTVTotalAngle) + sngTVStartOffset
                dblOAccelertion = 0
                dblAngleAccelertion = 0

                ' sngArmAngle advances by 1 per step in this band, not by the loop step, and
                ' sngCAM is that value scaled by whatever dblRPMFirstDerivative the first band
                ' last left.
                sngArmAngle += dblInc
                sngCAM = sngArmAngle * dblRPMFirstDerivative
            End If

            ' sngAFA here is the angle past the TV span, as a fraction of the whole segment span:
            ' with a TV span of 20 and a segment span of 90, angle 65 gives 45/90 = 0.5.
            If dblDeltaAngle >= sngTVEndArmAngle Then
                'Determine time
                sngAFA = (dblDeltaAngle - dblTVTotalAngle) / dblTotalSAAngle
            End If

            ' Because the angles ascend, once the current angle falls below the TV start arm angle
            ' the threshold drops to it. Later steps then fail the first-band test, and the linear
            ' band measures from this lowered start.
            If dblDeltaAngle < sngTVStartArmAngle Then sngTVStartArmAngle = dblDeltaAngle
            'Segment Array Entry

            If dblDeltaAngle >= sngTVEndArmAngle Then
                ' Third band, at and past the TV end arm angle: the first band's profiles run
                ' again with f measured past the TV span, and each offset is lifted by the TV
                ' rise. An angle equal to the TV end arm angle passes both this test and the
                ' linear one, and this band, running later, sets its values.
                If Not dblDeltaAngle = 0 Then
                    sngAFA = (dblDeltaAngle - (dblTVTotalAngle)) / dblTotalSAAngle
                    Select Case mySegment.TV.Motion_Type
                        Case ConfigureTV.MotionType.Cycloidal.GetHashCode
                            ''TV segment
                            dblOffset = ((dblTVRise) * (sngAFA - Math.Sin((2 * Math.PI * (dblDeltaAngle - (dblTVTotalAngle))) / dblTotalSAAngle) / (2 * Math.PI))) + (dblTVRise)
                            dblAngleVelocity = ((dblTVRise / 360) * Physics.dblConvtoRAD) * ((1 - Math.Cos(2 * Math.PI * sngAFA)) / sngTime)
                            dblAngleAccelertion = dblAngleVelocity * (2 * Math.PI * Math.Sin(2 * Math.PI * sngAFA) / sngTime)
                            dblOAccelertion = (((dblTotalRise * 2) / ((dblTotalSAAngle * Physics.dblConvtoRAD) ^ 3)) * Math.Cos(Physics.dblConvtoRAD * sngAFA)) * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 3)
                        Case ConfigureTV.MotionType.Harmonic.GetHashCode
                            dblPathPosAngle = dblTVRise / (1 + dblInc)
                            dblAngleVelocity = (((Math.PI / 2) * (dblTVRise / 360) * Physics.dblConvtoRAD * Math.Sin(Math.PI * sngAFA)) / sngTime)
                            dblOffset = ((dblPathPosAngle * (1 - Math.Cos(Math.PI * sngAFA))) + dblTVRise)
                            dblAngleAccelertion = (((Math.PI ^ 2) * ((dblDeltaArmAngle) / 360) * Physics.dblConvtoRAD * Math.Cos(Math.PI * sngAFA)) / sngTime ^ 2)
                            dblOAccelertion = (((Math.PI ^ 3 / (dblPathPosAngle * 2 * Physics.dblConvtoRAD) ^ 3) * dblPathPosAngle) * Math.Sin(Math.PI * sngAFA)) * ((objBlank.dblRPM * Physics.dblConvtoRAD / 60) ^ 3)
                        Case ConfigureTV.MotionType.Constant_Acceleration.GetHashCode
                            If sngAFA < 0.5 Then
                                dblAngleVelocity = (4 * ((dblTVRise / 360 * Physics.dblConvtoRAD) * sngAFA) / sngTime)
                                ' Lifted by the TV rise: at f = 0.25 the offset is 0.125 of the
                                ' rise plus the rise, 1.125 times it.
                                dblOffset = ((((2 * dblTVRise) * (sngAFA ^ 2)) + dblTVRise))
                                dblAngleAccelertion = (4 * dblTVRise / sngTime ^ 2)
                                dblOAccelertion = 0
                            Else
                                dblAngleVelocity = (4 * ((dblTVRise / 360 * Physics.dblConvtoRAD) * (1 - sngAFA)) / sngTime)
                                dblOffset = (dblTVRise - (2 * dblTVRise * (1 - sngAFA) ^ 2) + dblTVRise)
                                dblAngleAccelertion = -(4 * dblTVRise / sngTime ^ 2)
                                dblOAccelertion = 0
                            End If
                        Case ConfigureTV.MotionType.Modified_Sine.GetHashCode
                            If sngAFA <= 0.125 Then
                                dblOffset = (((dblTVRise) * ((0.4399 * sngAFA) - 0.035011 * Math.Sin(2 * Math.PI * 4 * sngAFA)))) + dblTVRise
                                dblAngleVelocity = (((dblTVRise / 360 * Physics.dblConvtoRAD) * (0.4399 * (1 - Math.Cos(2 * Math.PI * 4 * sngAFA)))) / sngTime)
                                dblOAccelertion = 0
                            ElseIf 0.125 < sngAFA And sngAFA < 0.875 Then
                                dblOffset = (((dblTVRise) * ((0.4399 * sngAFA) - 0.31505 * Math.Cos(((4 * sngAFA) * Math.PI) - (Math.PI / 6)) + 0.28005))) + dblTVRise
                                dblAngleVelocity = (((dblTVRise / 360 * Physics.dblConvtoRAD) * (0.4399 + 1.31967 * Math.Sin((4 * Math.PI * sngAFA) - (Math.PI / 6)))) / sngTime)
                                dblOAccelertion = 0
                            Else
                                dblOffset = ((dblTVRise) * (0.5601 + (0.4399 * sngAFA) - 0.035011 * Math.Sin((2 * Math.PI) * ((2 * sngAFA) - 1)))) + dblTVRise
                                dblAngleVelocity = (((dblTVRise / 360 * Physics.dblConvtoRAD) * 0.4399 * (1 - Math.Cos(2 * Math.PI * (2 * sngAFA - 1)))) / sngTime)
                                dblOAccelertion = 0
                            End If
                    End Select

                Else
                    ' At angle 0 only the velocity and accelerations are zeroed; the offset keeps
                    ' its previous value.
                    dblAngleVelocity = 0
                    dblAngleAccelertion = 0
                    dblOAccelertion = 0
                End If

            End If

            Dim s As Double

            s = 0


            ' Each step hands LoadSASegmentArray the current angle, offset, velocity,
            ' acceleration, sngTV and path values together with SegmentArray and intRow; the
            ' scaled diameter goes in as twice the radius, and the start arm angle fills two
            ' argument slots.
            CamFormulas.LoadSASegmentArray(objBlank, myPath, mySegment, s, dblStartArmAngle, dblOffset, dblArmTime, dblfv, dblRadius * 2, dblTaperAngle, dblTotalOffset, dblDeltaAngle, dblStartAngle, dblStartArmAngle, dblAngleVelocity, sngTV, dblOVelocity, dblOAccelertion, intRow, SegmentArray)

        Next
        ' Once every step is loaded, radius of curvature and then contact stress are computed over
        ' the whole table. The result is cached on the segment, where calls without forced
        ' recalculation pick it up.
        CamFormulas.GetRadiusofCurvature(myBlank:=objBlank, myPath:=myPath, mySeg:=mySegment, SegmentArray:=SegmentArray)
        CamFormulas.GetContactStress(myBlank:=objBlank, myPath:=myPath, mySeg:=mySegment, SegmentArray:=SegmentArray)
        mySegment.dblSegArray = SegmentArray

    End Sub

    ''' <summary>
    ''' Runs Get_TwistTrax for every segment and packs rows 0 and 1 of each table into one flat
    ''' array of offset and angle pairs. dblSegArray is cleared before each segment, so a segment
    ''' that leaves it untouched adds nothing.
    ''' </summary>
    Public Sub CreateTwistSurface(ByVal myPath As CamPath)
        Dim dblSegArray(,) As Double
        Dim arModifier() As Double
        Dim arTVArray() As Double
        Dim blnFirstSegment As Boolean = True
        Dim intNext As Integer = 0

        For Each mySegment As CamPathSegment In myPath.colSegments
            ' Clearing before each call matters because Get_TwistTrax returns without touching the
            ' array for rises under 0.1; without it, the previous segment's table would be copied
            ' a second time.
            dblSegArray = Nothing
            Call Get_TwistTrax(myPath, mySegment, dblSegArray, mySegment.enmMotionType, mySegment.enmPrecision)

            If dblSegArray IsNot Nothing Then
                ' Growth is based on the table's total element count across all 14 rows, so a (13,
                ' 20) table of 294 elements gives a first upper bound of (294 - 1) * 2 + 1 = 587,
                ' though only rows 0 and 1 are copied.
                If arTVArray Is Nothing Then
                    ReDim arTVArray(((dblSegArray.Length - 1) * 2) + 1)
                Else
                    ReDim Preserve arTVArray((arTVArray.Length - 1) + ((dblSegArray.Length - 1) * 2) + 1)
                End If
                ' The first segment that yields a table copies every column; later ones start at
                ' column 1, leaving out their first point at their start offset and start angle.
                ' Pairs go in as offset then angle, and intNext carries the write position across
                ' segments.
                If blnFirstSegment = True Then
                    For i As Short = 0 To dblSegArray.GetUpperBound(1)
                        arTVArray(intNext) = dblSegArray(0, i)
                        arTVArray(intNext + 1) = dblSegArray(1, i)
                        intNext += 2
                    Next
                Else
                    For i As Short = 1 To dblSegArray.GetUpperBound(1)
                        arTVArray(intNext) = dblSegArray(0, i)
                        arTVArray(intNext + 1) = dblSegArray(1, i)
                        intNext += 2
                    Next
                End If
                ' Set only after a table was copied, so a leading segment that yielded nothing
                ' does not cost the next one its first column.
                blnFirstSegment = False
            End If
        Next
        ' After the loop dblSegArray holds only the last segment's table, or Nothing if that
        ' segment yielded none; arModifier is sized from its element count at three slots per
        ' element.
        If dblSegArray IsNot Nothing Then
            If arModifier Is Nothing Then
                ReDim arModifier(((dblSegArray.Length - 1) * 3) + 2)
            Else
                ReDim Preserve arModifier((arModifier.Length - 1) + ((dblSegArray.Length - 1) * 3) + 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one segment's twist table by stepping through its rise rather than its angle and
    ''' working out the cam angle reached at each offset. Rows 0 and 1 hold the absolute offset and
    ''' angle and rows 2 and 3 the same values relative to the segment start; rows 4 to 11 are
    ''' zeroed and rows 12 and 13 keep their default 0. mySegmentType decides dwell, while precision
    ''' and profile type come from mySegment's own fields.
    ''' </summary>
    Public Sub Get_TwistTrax(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal mySegmentType As SegmentType, ByVal myPrecision As enmPrecision)

        Dim dblStartAngle As Double 'Segment Start Angle
        Dim dblEndAngle As Double 'Segment End Angle
        Dim dblStartOffset As Double 'Segment Start Offset
        Dim dblEndOffset As Double 'Segment End Offset

        Dim objBlank As CamBlankCylinder
        Dim dblDeltaAngle As Double
        Dim dblPitchRadius As Double
        Dim dblTotalRise As Double
        Dim dblDwarm As Double
        Dim sngCRPM As Single 'Constant RPM
        Dim dblCircumference As Double 'Circumference of path
        Dim dblDeltaTime As Double 'Time of Dwell
        Dim dblTotalOffset As Double
        Dim dblTaperAngle As Double
        Dim dblSAOffset As Double 'Calculated offset of SA Segment
        Dim SA As Double
        Dim intRecordCount As Short
        Dim dblPathPosAngle As Double
        Dim dblOffsetIncrement As Double
        Dim dblRisePerDegree As Double
        Dim dblsngTV As Double
        Dim intRow As Short

        Dim dblDwellCAM As Double
        Dim dblSACAM As Double
        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset


        ' The blank here is the path's objBlank, typed as CamBlankCylinder, not the name lookup
        ' used for the velocity tables.
        objBlank = myPath.objBlank
        dblCircumference = objBlank.dblBlankDiameter * myPath.Inch / objBlank.Inch

        dblPitchRadius = myPath.dblPathDepth

        dblDeltaAngle = dblEndAngle - dblStartAngle
        dblTotalRise = dblEndOffset - dblStartOffset
        dblOffsetIncrement = 1

        ' A rise below 0.1, which covers every falling or flat segment, returns with SegmentArray
        ' untouched.
        If dblTotalRise < 0.1 Then Exit Sub
        ' A dwell gets five points at 0, 1/4, 1/2, 3/4 and all of the rise, in columns 0 to 4,
        ' with the angle held at the start angle; column 5 stays zero. A rise of 2 from start
        ' offset 3 gives offsets 3, 3.5, 4, 4.5 and 5.
        If mySegmentType = SegmentType.Dwell Then
            ReDim SegmentArray(13, 5)

            For dblSACAM = 0 To dblTotalRise + 0.0001 Step dblTotalRise / 4
                dblSAOffset = (360 / dblTotalRise) * dblSACAM

                SA = 0

                SegmentArray(0, intRow) = (dblSACAM + dblStartOffset)
                SegmentArray(1, intRow) = SA + dblStartAngle
                SegmentArray(2, intRow) = dblSACAM
                SegmentArray(3, intRow) = SA
                SegmentArray(4, intRow) = 0
                SegmentArray(5, intRow) = 0
                SegmentArray(6, intRow) = 0
                SegmentArray(7, intRow) = 0
                SegmentArray(8, intRow) = 0
                SegmentArray(9, intRow) = 0
                SegmentArray(10, intRow) = 0
                SegmentArray(11, intRow) = 0
                intRow += 1
            Next
        Else
            ' Finer precision gives more points: 100, 80, 60, 40 or 20 steps across the rise, with
            ' columns 0 to N. Five and ten degrees take 20 steps as two degrees do.
            Select Case mySegment.enmPrecision
                Case enmPrecision.Degree_0neTenth
                    dblOffsetIncrement = dblTotalRise / 100
                    ReDim SegmentArray(13, 100)
                Case enmPrecision.Degree_TwoTenths
                    dblOffsetIncrement = dblTotalRise / 80
                    ReDim SegmentArray(13, 80)
                Case enmPrecision.Degree_OneHalf
                    dblOffsetIncrement = dblTotalRise / 60
                    ReDim SegmentArray(13, 60)
                Case enmPrecision.Degree_One
                    dblOffsetIncrement = dblTotalRise / 40
                    ReDim SegmentArray(13, 40)
                Case enmPrecision.Degree_Two, enmPrecision.Degree_Five, enmPrecision.Degree_Ten
                    dblOffsetIncrement = dblTotalRise / 20
                    ReDim SegmentArray(13, 20)
            End Select

            ' The 0.0001 margin keeps the last point at the full rise when repeated addition of
            ' the step lands just above it, giving N + 1 points for columns 0 to N.
            For dblSACAM = 0 To dblTotalRise + 0.0001 Step dblOffsetIncrement
                ' dblSAOffset expresses the fraction of rise reached as degrees of a full turn:
                ' 180 halfway up, 360 at the top.
                dblSAOffset = (360 / dblTotalRise) * dblSACAM
                ' Other motion types leave SA at its previous value, which is 0 on the first
                ' point.
                Select Case mySegment.enmMotionType
                    Case SegmentType.Cycloidal
                        ' The cycloidal angle is the span times (theta/360 minus sin theta over 2
                        ' pi), with theta turned for the sine by Physics.dblConvtoRAD; at the top
                        ' theta/360 is 1.
                        SA = (dblDeltaAngle * ((dblSAOffset / 360) - ((1 / (2 * Math.PI)) * (Math.Sin(dblSAOffset * Physics.dblConvtoRAD)))))
                    Case SegmentType.Constant_Acceleration
                        ' Constant acceleration works on the rise fraction and splits at half:
                        ' with a 90 degree span, a quarter of the rise gives 2 * 90 * 0.0625 =
                        ' 11.25 degrees and three quarters gives 90 - 11.25 = 78.75.
                        dblPathPosAngle = dblSACAM / dblTotalRise
                        If dblPathPosAngle < 0.5 Then
                            SA = ((2 * dblDeltaAngle) * (dblPathPosAngle ^ 2))
                        Else
                            SA = (dblDeltaAngle - ((2 * dblDeltaAngle) * ((1 - dblPathPosAngle) ^ 2)))
                        End If
                End Select

                ' Rows 0 and 1 are the absolute offset and angle that CreateTwistSurface copies;
                ' rows 2 and 3 are the same point measured from the segment start.
                SegmentArray(0, intRow) = (dblSACAM + dblStartOffset)
                SegmentArray(1, intRow) = SA + dblStartAngle
                SegmentArray(2, intRow) = dblSACAM
                SegmentArray(3, intRow) = SA
                SegmentArray(4, intRow) = 0
                SegmentArray(5, intRow) = 0
                SegmentArray(6, intRow) = 0
                SegmentArray(7, intRow) = 0
                SegmentArray(8, intRow) = 0
                SegmentArray(9, intRow) = 0
                SegmentArray(10, intRow) = 0
                SegmentArray(11, intRow) = 0
                intRow += 1
            Next

        End If


    End Sub

End Module
