' Holds one cam segment's displacement, angle and time, plus a terminal-velocity (TV) stretch
' inside it, and shows them in a property grid whose categories and order come from the attributes
' and the letter prefixes on the property names. The TV stretch is stored only as two fractions:
' an angle coefficient, shared by segment angle and segment time, and a displacement coefficient,
' applied to the segment displacement for translating motion or to the total arm displacement
' otherwise. String setters parse user input, update a coefficient, then refresh
' frmTerminalVelocity's grid and call its Apply. Reading dblTVStartOffset searches the rest of the
' motion for the point where its velocity reaches the TV velocity, and stores the start and end
' angles and offsets that other read-only properties return. Segment values must be set before any
' TV value, since most derived properties divide by them.
Imports System.ComponentModel
Imports BraleNex.Default1
Public Class ConfigureTV
    Private blnRefresh As Boolean = False
    ''' <summary>
    ''' Selects the motion law that dblTVStartOffset uses for the part of the segment outside the TV
    ''' stretch.
    ''' </summary>
    Public Enum MotionType
        Cycloidal = &H2
        Harmonic = &H3
        Modified_Sine = &H4
        Constant_Acceleration = &H10
    End Enum
    ''' <summary>
    ''' Chooses whether the TV stretch is placed at the first velocity match measured from the
    ''' segment start, or mirrored so it is measured back from the segment end.
    ''' </summary>
    Public Enum TerminalLocation
        At_Start_of_Segment
        At_End_of_Segment
    End Enum
    ''' <summary>
    ''' Fraction of both segment time and segment angle covered by the TV stretch; the time and
    ''' angle setters both write it, so changing one also changes the other.
    ''' </summary>
    Private m_dblTV_AngleCoef As Double
    ''' <summary>
    ''' Fraction of the segment displacement (translating) or of the total arm displacement
    ''' (otherwise) covered at terminal velocity.
    ''' </summary>
    Private m_dblTV_DisplacementCoef As Double
    Private m_MotionType As MotionType = MotionType.Cycloidal
    Private m_TreminalLocation As TerminalLocation = TerminalLocation.At_Start_of_Segment
#Region "TV Variables, Properties, & Functions"
    ''' <summary>
    ''' Set by the search in dblTVStartOffset: True once some angle's velocity has reached the TV
    ''' velocity.
    ''' </summary>
    Private m_blnPassFail As Boolean = False
#End Region
#Region "Segment Data, Functions, etc..."
    Enum Symmetrye
        Symmetrical
        Asymmetrical
    End Enum
    ''' <summary>
    ''' π/2, the peak-velocity factor of the harmonic law.
    ''' </summary>
    Const p2 As Double = 1.5707963267948966
    ''' <summary>
    ''' Results of the last dblTVStartOffset search, returned unchanged by the TV start and end
    ''' properties.
    ''' </summary>
    Private m_dblTVStartAngle, m_dblTVStartOffset As Double
    Private m_dblTVEndOffset, m_dblTVEndAngle, m_dblSegmentDisplacement As Double
    Private m_dblSegmentAngle, m_dblSegmentTime As Double
    ''' <summary>
    ''' True for translating motion; False switches displacements, offsets and velocities to the arm
    ''' values with degree units.
    ''' </summary>
    Private m_blnIsTranslating As Boolean = True
    Private m_dblStartArmAngle As Double
    Private m_dblEndArmAngle As Double
    Private m_dblTotalArmDisplacement As Double
    Private m_tvUnits As ciUnits = ciUnits.Inches

    ''' <summary>
    ''' Setting any of the arm values repaints frmConstantVelocity's grid so the text that depends
    ''' on them updates.
    ''' </summary>
    <Browsable(False)> Public Property dblEndArmAngle As Double
        Get
            Return m_dblEndArmAngle
        End Get
        Set(value As Double)
            m_dblEndArmAngle = value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

    <Browsable(False)> Public Property dblStartArmAngle As Double
        Get
            Return m_dblStartArmAngle
        End Get
        Set(value As Double)
            m_dblStartArmAngle = value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

    <Browsable(False)> Public Property dblTotalArmDisplacement As Double
        Get
            Return m_dblTotalArmDisplacement
        End Get
        Set(value As Double)
            m_dblTotalArmDisplacement = value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

#Region " Cycle Data Properties & Function "
    <Category("a_Cycle Data"), Description("")>
    Public ReadOnly Property Cycle_Time As String
        Get
            ' Cycle time is derived from the segment's time-to-angle ratio; see dblCycleTime.
            Return Format(dblCycleTime, strDecimals) & "sec"
        End Get
    End Property

    <Category("a_Cycle Data"), Description("")>
    Public ReadOnly Property Segment_Time As String
        Get
            Return Format(m_dblSegmentTime, strDecimals) & "sec"
        End Get
    End Property

    <Category("a_Cycle Data"), Description("")>
    Public ReadOnly Property Segment_Displacement As String
        Get
            ' For arm motion the total arm displacement is shown here instead of the linear one.
            If IsTranslating Then
                Return Format(m_dblSegmentDisplacement, strDecimals)
            Else
                Return Format(dblTotalArmDisplacement, strDecimals)
            End If
        End Get
    End Property

    <Category("a_Cycle Data"), Description("")>
    Public ReadOnly Property Segment_Angle As String
        Get
            Return Format(m_dblSegmentAngle, strDecimals) & "deg"
        End Get
    End Property

#End Region


#End Region
#Region "Segment Table Properties"

    <Browsable(False)> Public Property UnitsTV As ciUnits
        Get
            Return m_tvUnits
        End Get
        Set(value As ciUnits)
            m_tvUnits = value
        End Set
    End Property
    <Browsable(False)> Public ReadOnly Property m_tvLengthUnits As String
        Get
            ' Any unit other than inches is shown as millimetres; the same text is passed as the
            ' unit to the parsers below.
            If UnitsTV = ciUnits.Inches Then
                Return "in"
            Else : Return "mm"
            End If
        End Get
    End Property
    <Browsable(False)> Public Property IsTranslating() As Boolean
        Get
            Return m_blnIsTranslating
        End Get
        Set(value As Boolean)
            m_blnIsTranslating = value
        End Set
    End Property

    <Category("c_Configure"), Description("TV Start Displacement")>
    Public ReadOnly Property b_TV_Start_Offset() As String
        Get
            ' Reading dblTVStartOffset reruns the velocity search, which refreshes the start and
            ' end fields that the next three properties return.
            If IsTranslating Then
                Return Format(dblTVStartOffset, strDecimals)
            Else
                Return Format(dblTVStartOffset, strDecimals) & "deg (arm)"
            End If
        End Get
    End Property

    <Category("c_Configure"), Description("TV Start Angle")>
    Public ReadOnly Property c_TV_Start_Angle() As String
        Get
            Return Format(dblTVStartAngle, strDecimals) & "deg"
        End Get
    End Property

    <Category("c_Configure"), Description("TV End Displacement")>
    Public ReadOnly Property d_TV_End_Offset() As String
        Get
            If IsTranslating Then
                Return Format(m_dblTVEndOffset, strDecimals)
            Else
                Return Format(m_dblTVEndOffset, strDecimals) & "deg (arm)"
            End If
        End Get
    End Property

    <Category("c_Configure"), Description("TV End Angle")>
    Public ReadOnly Property e_TV_End_Angle() As String
        Get
            Return Format(dblTVEndAngle, strDecimals) & "deg"
        End Get
    End Property

    <Category("d_Constant Velocity Parameters"), Description("Motion Type")>
    Public Property a_Motion_Type As MotionType
        Get
            Return m_MotionType
        End Get
        Set(value As MotionType)
            ' The motion law changes where the velocity match happens, so Apply runs after the
            ' grid refresh.
            m_MotionType = value
            frmTerminalVelocity.grdData.Refresh()
            frmTerminalVelocity.Apply()
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("Terminal Location")>
    Public Property b_Terminal_Location As TerminalLocation
        Get
            Return m_TreminalLocation
        End Get
        Set(value As TerminalLocation)
            m_TreminalLocation = value
            ' Reading the property reruns the search with the new location, which updates the
            ' stored start and end values before Apply; the local copy is not used afterwards.
            Dim dblTVStartOffset As Double
            dblTVStartOffset = Me.dblTVStartOffset
            frmTerminalVelocity.Apply()
            frmTerminalVelocity.grdData.Refresh()
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("")>
    Public Property c_Displacement_of_TV() As String
        Get
            If IsTranslating Then
                Return Format(dblDisplacementofTerminalVelocity, strDecimals)
            Else
                Return Format(dblDisplacementofTerminalVelocity, strDecimals) & "deg (arm)"
            End If

        End Get
        Set(tDisp As String)
            Dim dblTemp As Double, blnOK As Boolean
            ' Input that fails to parse is ignored.
            ExtractLinearValue(tDisp, dblTemp, 4, m_tvLengthUnits, blnOK)
            If blnOK Then
                ' This check uses the linear segment displacement in both modes, so while it is
                ' zero the input is ignored even for arm motion.
                If m_dblSegmentDisplacement <> 0 Then
                    If IsTranslating Then
                        ' A value beyond the displacement in its direction is rejected without a
                        ' refresh; for example, 0.5 on a 2 in segment gives a coefficient of 0.25.
                        If m_dblSegmentDisplacement > 0 Then
                            If dblTemp <= m_dblSegmentDisplacement Then
                                m_dblTV_DisplacementCoef = dblTemp / m_dblSegmentDisplacement


                                frmTerminalVelocity.grdData.Refresh()
                                frmTerminalVelocity.Apply()
                            End If
                        Else
                            If dblTemp >= m_dblSegmentDisplacement Then

                                m_dblTV_DisplacementCoef = dblTemp / m_dblSegmentDisplacement

                                frmTerminalVelocity.grdData.Refresh()
                                frmTerminalVelocity.Apply()
                            End If
                        End If
                    Else
                        ' Same bound as above, checked against the total arm displacement.
                        If m_dblTotalArmDisplacement > 0 Then
                            If dblTemp <= m_dblTotalArmDisplacement Then
                                m_dblTV_DisplacementCoef = dblTemp / m_dblTotalArmDisplacement

                                frmTerminalVelocity.grdData.Refresh()
                                frmTerminalVelocity.Apply()
                            End If
                        Else
                            If dblTemp >= m_dblTotalArmDisplacement Then
                                m_dblTV_DisplacementCoef = dblTemp / m_dblTotalArmDisplacement

                                frmTerminalVelocity.grdData.Refresh()
                                frmTerminalVelocity.Apply()
                            End If
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("")>
    Public Property d_Velocity_of_TV() As String
        Get
            If IsTranslating Then
                Return Format(dblVelocityTV, strDecimals) & m_tvLengthUnits & "/sec"
            Else
                Return Format(dblVelocityTV, strDecimals) & "deg/sec (arm)"
            End If

        End Get
        Set(tv As String)
            Dim dblTemp As Double, blnOK As Boolean
            ExtractLinearValue(tv, dblTemp, 4, m_tvLengthUnits, blnOK)
            If blnOK Then
                ' Only a velocity with the same sign as the segment displacement (the total arm
                ' displacement for arm motion), or zero, is stored. The grid is refreshed and
                ' Apply runs either way. With a zero displacement only zero is accepted.
                If Math.Sign(dblTemp) = Math.Sign(If(IsTranslating, m_dblSegmentDisplacement, m_dblTotalArmDisplacement)) Or dblTemp = 0 Then
                    ' Storing the velocity keeps the TV time and rescales the displacement
                    ' coefficient.
                    dblVelocityTV = dblTemp
                End If
                frmTerminalVelocity.grdData.Refresh()
                frmTerminalVelocity.Apply()
            End If
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("")>
    Public Property e_Time_of_TV() As String
        Get
            Return Format(dblTimeofTerminalVelocity, strDecimals) & "sec"
        End Get
        Set(tTime As String)
            Dim dblTemp As Double, blnOK As Boolean
            ' Only times strictly below the segment time are stored; for example, 0.1 s of a 0.5 s
            ' segment gives a coefficient of 0.2.
            ExtractDegreeValue(tTime, dblTemp, 4, blnOK)
            If blnOK Then
                If m_dblSegmentTime <> 0 Then
                    If dblTemp < dblSegmentTime Then
                        m_dblTV_AngleCoef = dblTemp / m_dblSegmentTime

                        frmTerminalVelocity.grdData.Refresh()
                        frmTerminalVelocity.Apply()
                    End If
                End If
            End If
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("")>
    Public Property f_Angle_of_TV() As String
        Get
            If IsTranslating Then
                Return Format(dblTVAngle, strDecimals) & "deg"
            Else
                Return Format(dblTVAngle, strDecimals) & "deg (cam)"
            End If

        End Get
        Set(tAngle As String)
            Dim dblTemp As Double, blnOK As Boolean

            ExtractLinearValue(tAngle, dblTemp, 4, m_tvLengthUnits, blnOK)
            If blnOK Then
                ' The result goes into the same coefficient as the time, so 18 deg of a 90 deg
                ' segment also sets the TV time to 0.2 of the segment time. Refresh and Apply run
                ' even when the angle is rejected.
                If m_dblSegmentAngle <> 0 Then
                    If dblTemp < (m_dblSegmentAngle) Then dblTV_AngleCoef = dblTemp / (m_dblSegmentAngle)

                    frmTerminalVelocity.grdData.Refresh()
                    frmTerminalVelocity.Apply()
                End If
            End If
        End Set
    End Property

    <Category("d_Constant Velocity Parameters"), Description("")>
    Public ReadOnly Property g_Pass_Fail() As Boolean
        Get
            Return m_blnPassFail
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblCycloidalDisplacement() As Double
        Get
            If IsTranslating Then
                ' The part of the segment outside the TV stretch, driven by the chosen motion law;
                ' for example, 2 in minus 0.5 in leaves 1.5 in.
                Return m_dblSegmentDisplacement - dblTVDisplacement
            Else
                Return m_dblTotalArmDisplacement - dblDisplacementofTerminalVelocity
            End If

        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblCycloidalTime() As Double
        Get
            ' For example, 0.5 s minus 0.1 s leaves 0.4 s for the motion law.
            Return m_dblSegmentTime - dblTimeofTerminalVelocity
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblTVDisplacement As Double
        Get
            ' Uses the linear segment displacement whatever IsTranslating says; the arm branches
            ' use dblDisplacementofTerminalVelocity instead.
            Return m_dblTV_DisplacementCoef * m_dblSegmentDisplacement
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblCycloidalAngle() As Double
        Get
            ' For example, 90 deg with a coefficient of 0.2 leaves 72 deg.
            Return m_dblSegmentAngle * (1 - dblTV_AngleCoef)
        End Get
    End Property

    <Browsable(False)> Public Property dblVelocityTV() As Double
        Get

            If IsTranslating Then
                ' TV displacement divided by TV time, for example 0.5 in / 0.1 s = 5 in/sec.
                ' Because these are Doubles, a zero angle coefficient or segment time gives
                ' infinity or NaN rather than an exception.
                Return (m_dblTV_DisplacementCoef * m_dblSegmentDisplacement) / (m_dblTV_AngleCoef * m_dblSegmentTime)
            Else
                Return (m_dblTV_DisplacementCoef * m_dblTotalArmDisplacement) / (m_dblTV_AngleCoef * m_dblSegmentTime)
            End If

        End Get
        Set(ByVal value As Double)
            ' The TV time is kept. The new displacement is velocity times that time, for example 5
            ' × 0.1 = 0.5, then divided by the displacement to give 0.25.
            Dim dblTVofTV As Double = value * dblTimeofTerminalVelocity
            If IsTranslating Then
                m_dblTV_DisplacementCoef = dblTVofTV / m_dblSegmentDisplacement
            Else
                m_dblTV_DisplacementCoef = dblTVofTV / m_dblTotalArmDisplacement
            End If
        End Set
    End Property

    <Browsable(False)> Public Property dblDisplacementofTerminalVelocity() As Double
        Get
            If IsTranslating Then
                Return (m_dblTV_DisplacementCoef * m_dblSegmentDisplacement)

            Else
                Return (m_dblTV_DisplacementCoef * m_dblTotalArmDisplacement)

            End If

        End Get
        Set(ByVal value As Double)
            ' Inverse of the getter for the current mode.
            m_dblTV_DisplacementCoef = value / If(IsTranslating, m_dblSegmentDisplacement, m_dblTotalArmDisplacement)
        End Set
    End Property

    <Browsable(False)> Public Property dblTimeofTerminalVelocity() As Double
        Get
            Return m_dblTV_AngleCoef * m_dblSegmentTime
        End Get
        Set(ByVal value As Double)
            ' Changing the time also moves the TV angle, since both use this coefficient.
            m_dblTV_AngleCoef = value / m_dblSegmentTime
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblTVAngle As Double
        Get
            Return m_dblTV_AngleCoef * m_dblSegmentAngle
        End Get
    End Property

#End Region

#Region "Compute Start & Finish"

    ''' <summary>
    ''' Steps through the motion-law angle in 0.001 deg steps and, at the first angle whose velocity
    ''' magnitude reaches the TV velocity, places the TV stretch and stores its start and end angles
    ''' and offsets. Besides returning a value it sets pass/fail and the grid colour.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblTVStartOffset() As Double
        Get
            Dim dblVelocity, dblStartOffset, dblAngleCoefficent As Double
            Const AccelerationTime As Double = 1.0

            ' Half the motion-law displacement, used as the harmonic amplitude.
            dblAngleCoefficent = dblCycloidalDisplacement / (1 + AccelerationTime)
            ' Reset so that a search with no match reports fail; the previous start and end values
            ' then stay stored.
            m_blnPassFail = False

            ' The limit is fixed when the loop starts, and a negative motion angle skips the loop.
            ' Cycloidal example: h = 1.5 in and T = 0.4 s, so a TV velocity of 5 in/sec needs
            ' 3.75(1 − cos 2πr) ≥ 5. That gives r ≈ 0.304, about 21.9 deg of 72.
            For dblTargetAngle As Double = 0 To dblCycloidalAngle Step 0.001

                ' Fraction of the motion-law angle reached so far.
                Dim r As Double = (dblTargetAngle) / (dblCycloidalAngle)

                Select Case m_MotionType
                    Case MotionType.Cycloidal
                        ' Cycloidal law: velocity h(1 − cos 2πr)/T, peaking at 2h/T half-way;
                        ' offset h(r − sin 2πr / 2π), about 0.231 in at r ≈ 0.304.
                        dblVelocity = Math.Abs(dblCycloidalDisplacement) * ((1 - Math.Cos(2 * Math.PI * r)) / (dblCycloidalTime))
                        dblStartOffset = (dblCycloidalDisplacement * (r - Math.Sin(2 * Math.PI * r) / (2 * Math.PI)))
                    Case MotionType.Harmonic
                        ' Harmonic law: velocity π/2·h·sin(πr)/T; offset half the displacement
                        ' times (1 − cos πr).
                        dblVelocity = p2 * dblCycloidalDisplacement * Math.Sin(Math.PI * r) / dblCycloidalTime
                        dblStartOffset = (dblAngleCoefficent * (1 - Math.Cos(Math.PI * r)))
                    Case MotionType.Constant_Acceleration
                        ' Constant acceleration: velocity rises linearly to 2h/T at r = 0.5 and
                        ' falls back, and the two offset parabolas meet at h/2 there.
                        If r < 0.5 Then
                            dblVelocity = 4 * dblCycloidalDisplacement * r / dblCycloidalTime
                            dblStartOffset = (2 * dblCycloidalDisplacement * (r) ^ 2)
                        Else
                            dblVelocity = 4 * dblCycloidalDisplacement * ((1 - r) / dblCycloidalTime)
                            dblStartOffset = (dblCycloidalDisplacement - 2 * dblCycloidalDisplacement * (1 - r) ^ 2)
                        End If
                    Case MotionType.Modified_Sine
                        ' Modified sine, in three pieces split at r = 1/8 and r = 7/8.
                        If r <= 1 / 8 Then

                            dblStartOffset = (dblCycloidalDisplacement * (0.4399 * r - 0.03501 * Math.Sin(4 * Math.PI * r)))
                            dblVelocity = dblCycloidalDisplacement * (0.4399 * (1 - Math.Cos(4 * Math.PI * r)) / dblCycloidalTime)
                        ElseIf r < 7 / 8 Then
                            dblStartOffset = (dblCycloidalDisplacement * (0.4399 * r - 0.31505 * Math.Cos(4.18879 * r - Math.PI / 6) + 0.28005))
                            dblVelocity = dblCycloidalDisplacement * (0.4399 + 1.31967 * Math.Sin(4 * Math.PI / 3 * r - Math.PI / 6)) / dblCycloidalTime
                        Else
                            dblStartOffset = dblCycloidalDisplacement * (0.5601 + 0.4399 * r - 0.03501 * Math.Sin(2 * Math.PI * (2 * r - 1)))
                            dblVelocity = dblCycloidalDisplacement * 0.4399 * (1 - Math.Cos(2 * Math.PI * (2 * r - 1))) / dblCycloidalTime
                        End If

                End Select

                If IsTranslating Then
                    ' Magnitudes are compared, so negative displacements can match too.
                    If Math.Abs(dblVelocity) >= Math.Abs(dblVelocityTV) Then
                        If b_Terminal_Location = TerminalLocation.At_Start_of_Segment Then
                            ' At the start, the TV stretch begins at the match and runs for the TV
                            ' angle and displacement, for example from 21.9 deg and 0.231 in to
                            ' 39.9 deg and 0.731 in.
                            m_dblTVStartAngle = dblTargetAngle
                            m_dblTVStartOffset = dblStartOffset

                            m_dblTVEndOffset = dblStartOffset + dblTVDisplacement
                            m_dblTVEndAngle = m_dblTVStartAngle + dblTVAngle

                            ' Pushing the counter past the limit ends the For loop after this
                            ' pass, so only the first match counts.
                            dblTargetAngle = dblCycloidalAngle + 1
                        Else
                            ' At the end, the same match is mirrored from the segment end. With a
                            ' 90 deg, 2 in segment the stretch starts at 50.1 deg and 1.269 in,
                            ' and ends at 68.1 deg and 1.769 in.
                            m_dblTVStartAngle = m_dblSegmentAngle - dblTargetAngle - dblTVAngle
                            m_dblTVStartOffset = m_dblSegmentDisplacement - dblStartOffset - dblDisplacementofTerminalVelocity

                            m_dblTVEndOffset = m_dblSegmentDisplacement - dblStartOffset
                            m_dblTVEndAngle = m_dblSegmentAngle - dblTargetAngle

                            dblTargetAngle = dblCycloidalAngle + 1
                        End If
                        m_blnPassFail = True
                    Else
                        dblTargetAngle = dblTargetAngle
                    End If
                Else
                    ' Same placement for arm motion, measured in total arm displacement.
                    If Math.Abs(dblVelocity) >= Math.Abs(dblVelocityTV) Then
                        If b_Terminal_Location = TerminalLocation.At_Start_of_Segment Then
                            m_dblTVStartAngle = dblTargetAngle
                            m_dblTVStartOffset = dblStartOffset

                            m_dblTVEndOffset = dblStartOffset + dblDisplacementofTerminalVelocity
                            m_dblTVEndAngle = m_dblTVStartAngle + dblTVAngle

                            dblTargetAngle = dblCycloidalAngle + 1
                        Else
                            m_dblTVStartAngle = m_dblSegmentAngle - dblTargetAngle - dblTVAngle
                            m_dblTVStartOffset = m_dblTotalArmDisplacement - dblStartOffset - dblDisplacementofTerminalVelocity

                            m_dblTVEndOffset = m_dblTotalArmDisplacement - dblStartOffset
                            m_dblTVEndAngle = m_dblSegmentAngle - dblTargetAngle

                            dblTargetAngle = dblCycloidalAngle + 1
                        End If
                        m_blnPassFail = True
                    Else
                        dblTargetAngle = dblTargetAngle
                    End If

                End If

            Next
            ' Set once after the search: a colour change repaints the grid, whose paint reads this
            ' property again. Yellow remains when no angle qualifies.
            frmTerminalVelocity.grdData.ViewBackColor = If(m_blnPassFail, Color.White, Color.Yellow)

            ' Returns the stored field, which keeps its old value when no match is found.
            Return m_dblTVStartOffset
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblTVStartAngle As Double
        Get
            Return m_dblTVStartAngle
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property dblTVEndAngle As Double
        Get
            Return m_dblTVEndAngle
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property dblTVEndOffset As Double
        Get
            Return m_dblTVEndOffset
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblDegreesatTV As Double
        Get
            ' TV time as a share of the cycle in degrees; for example, 0.1 s of a 2 s cycle is 18
            ' deg.
            Return dblTimeofTerminalVelocity / dblCycleTime * 360
        End Get
    End Property

#End Region

#Region "Segment Properties"

    ''' <summary>
    ''' Must be set before the TV setters, which divide by it; of the three segment setters only
    ''' this one repaints a grid.
    ''' </summary>
    <Browsable(False)> Public WriteOnly Property dblSegmentDisplacement() As Double
        Set(ByVal Value As Double)
            m_dblSegmentDisplacement = Value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

    <Browsable(False)> Public WriteOnly Property dblSegmentAngle() As Double
        Set(ByVal Value As Double)
            m_dblSegmentAngle = Value
        End Set
    End Property

    <Browsable(False)> Public Property dblSegmentTime() As Double
        Get
            Return m_dblSegmentTime
        End Get
        Set(value As Double)
            m_dblSegmentTime = value
        End Set
    End Property

    <Browsable(False)> Public Property dblTV_AngleCoef() As Double
        Get
            Return m_dblTV_AngleCoef
        End Get
        Set(ByVal Value As Double)
            ' Setting the coefficient through this property repaints frmConstantVelocity's grid,
            ' unlike writing the field directly.
            m_dblTV_AngleCoef = Value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

    <Browsable(False)> Public Property dblTV_DisplacementCoef() As Double
        Get
            Return m_dblTV_DisplacementCoef
        End Get
        Set(ByVal Value As Double)
            m_dblTV_DisplacementCoef = Value
            frmConstantVelocity.grdData.Refresh()
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblCycleTime As Double
        Get
            ' Scales the segment time up to a full 360 deg; for example, 0.5 s over 90 deg gives 2
            ' s. A zero segment angle gives infinity.
            Return m_dblSegmentTime * (360 / m_dblSegmentAngle)
        End Get
    End Property

#End Region

    Private m_Image As System.Drawing.Bitmap
    ''' <summary>
    ''' Leaves all fields at their declared defaults: cycloidal motion, TV at the segment start,
    ''' translating, inches.
    ''' </summary>
    Sub New()
    End Sub
End Class
