Imports System.ComponentModel
Imports BraleNex.Default1
''' <summary>
''' Settings for a constant-velocity segment: an acceleration ramp, a stretch at the set velocity
''' and a deceleration ramp. Each ramp is half of a full motion law over twice its angle, so it
''' ends at the law's peak velocity; the ramps are sized so that peak is the set velocity.
''' </summary>
Public Class ConfigureCV
    ''' <summary>
    ''' The values are compared only by dblRampFactor, which gives Harmonic, Modified_Sine and the
    ''' two blended laws their own factors and lets every other value, including Modified_Trapezoid
    ''' and Constant_Acceleration, fall to the factor of 2.
    ''' </summary>
    Public Enum MotionType
        Cycloidal = &H2
        Harmonic = &H3
        Modified_Sine = &H4
        Modified_Trapezoid = &H5
        Cycloidal_Harmonic = &H6
        Harmonic_Cycloidal = &H7
        Constant_Acceleration = &H10
    End Enum
    ''' <summary>
    ''' Chooses in Solve whether both ramp times are solved equal or the acceleration angle is kept
    ''' as entered.
    ''' </summary>
    Enum Symmetrye
        Symmetrical
        Asymmetrical
    End Enum

    ''' <summary>
    ''' These fields back both the grid and the dialog properties. The solution fields are written
    ''' only by a Solve that passes, so after a failed solve they still hold the last good solution.
    ''' </summary>
    Private m_MotionType As MotionType = MotionType.Cycloidal
    Private m_enmSymmetry As Symmetrye = Symmetrye.Symmetrical
    Private m_blnIsTranslating As Boolean = True
    Private m_cvUnits As ciUnits = ciUnits.Inches
    ''' <summary>
    ''' Stays False until a Solve finds nonnegative ramp and constant-velocity times.
    ''' </summary>
    Private m_blnPassFail As Boolean = False
    Private m_dblAccelerationAngle, m_dblAccelerationDisplacement As Double
    Private m_dblDecelerationAngle, m_dblDecelerationDisplacement As Double
    Private m_dblStartArmAngle, m_dblEndArmAngle, m_dblTotalArmDisplacement As Double
    Private m_dblSegmentAngle, m_dblSegmentDisplacement, m_dblSegmentTime As Double
    Private m_dblTimeAtConstantVelocity, m_dblVelocityCV As Double

#Region "Grid"
    ''' <summary>
    ''' The a_, b_ and c_ prefixes on categories and names fix the order in which the PropertyGrid
    ''' lists them, since it sorts both alphabetically. ReadOnly here limits only the grid; the
    ''' setter still lets code load the segment's values.
    ''' </summary>
    <Category("a_Segment"), DisplayName("Segment Angle (deg)"), [ReadOnly](True)>
    Public Property dblSegmentAngle As Double
        Get
            Return m_dblSegmentAngle
        End Get
        Set(value As Double)
            m_dblSegmentAngle = value
        End Set
    End Property

    <Category("a_Segment"), DisplayName("Segment Displacement"), [ReadOnly](True)>
    Public Property dblSegmentDisplacement As Double
        Get
            Return m_dblSegmentDisplacement
        End Get
        Set(value As Double)
            m_dblSegmentDisplacement = value
        End Set
    End Property

    <Category("a_Segment"), DisplayName("Segment Time (sec)"), [ReadOnly](True)>
    Public Property dblSegmentTime As Double
        Get
            Return m_dblSegmentTime
        End Get
        Set(value As Double)
            m_dblSegmentTime = value
        End Set
    End Property

    <Category("b_Constant Velocity Parameters"), Description("Motion law of the acceleration and deceleration ramps")>
    Public Property a_Accel_Decel_Type As MotionType
        Get
            Return m_MotionType
        End Get
        Set(value As MotionType)
            m_MotionType = value
            ' Every change of the ramp law re-solves, then refreshes the grid and applies to the
            ' form; myMotionType sets the same field without this chain.
            Solve()
            frmConstantVelocity.grdData.Refresh()
            frmConstantVelocity.Apply()
        End Set
    End Property

    <Category("b_Constant Velocity Parameters"), Description("Symmetrical: equal ramps. Asymmetrical: the acceleration angle is set and the deceleration takes the rest.")>
    Public Property a_Symmetry As Symmetrye
        Get
            Return m_enmSymmetry
        End Get
        Set(value As Symmetrye)
            m_enmSymmetry = value
            ' Switching to Symmetrical recomputes the acceleration angle from equal ramps;
            ' switching to Asymmetrical keeps the current acceleration angle as the fixed input.
            Solve()
            frmConstantVelocity.grdData.Refresh()
            frmConstantVelocity.Apply()
        End Set
    End Property

    <Category("b_Constant Velocity Parameters"), Description("Velocity of the constant stretch; it must lie between the segment's mean velocity and the ramp law's peak.")>
    Public Property b_Velocity_of_CV As String
        Get
            ' Rotary segments show the velocity in arm degrees per second because Solve then
            ' divides the total arm displacement by it.
            If IsTranslating Then
                Return Format(m_dblVelocityCV, strDecimals) & m_cvLengthUnits & "/sec"
            Else
                Return Format(m_dblVelocityCV, strDecimals) & "deg/sec (arm)"
            End If
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            ' The parsed number lands in dblTemp and blnOK reports success; when blnOK is False
            ' nothing changes and the grid is not refreshed.
            ExtractLinearValue(value, dblTemp, 4, m_cvLengthUnits, blnOK)
            If blnOK Then
                Dim dblHold As Double = m_dblVelocityCV
                m_dblVelocityCV = dblTemp
                ' A velocity that no ramp can reach is refused and the last solution kept.
                If Not Solve() Then m_dblVelocityCV = dblHold
                ' The refresh and Apply run even when the value was refused, so the grid shows the
                ' restored velocity.
                frmConstantVelocity.grdData.Refresh()
                frmConstantVelocity.Apply()
            End If
        End Set
    End Property

    <Category("b_Constant Velocity Parameters"), Description("Acceleration angle; set only when Asymmetrical.")>
    Public Property c_Acceleration_Angle As String
        Get
            Return Format(m_dblAccelerationAngle, strDecimals) & "deg"
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            ExtractDegreeValue(value, dblTemp, 4, blnOK)
            ' Outside Asymmetrical the entry is dropped, since a Symmetrical solve would overwrite
            ' the angle with the equal-ramp result.
            If blnOK And a_Symmetry = Symmetrye.Asymmetrical Then
                Dim dblHold As Double = m_dblAccelerationAngle
                m_dblAccelerationAngle = dblTemp
                ' Restoring the old angle keeps input and solution in step, because a failed Solve
                ' leaves the previous solution fields untouched.
                If Not Solve() Then m_dblAccelerationAngle = dblHold
                frmConstantVelocity.grdData.Refresh()
                frmConstantVelocity.Apply()
            End If
        End Set
    End Property

    <Category("b_Constant Velocity Parameters"), Description("True when the ramps reach the set velocity inside the segment.")>
    Public ReadOnly Property d_Pass_Fail As Boolean
        Get
            Return m_blnPassFail
        End Get
    End Property

    <Category("c_Solution"), DisplayName("Acceleration Angle (deg)"), [ReadOnly](True)>
    Public Property dblAccelerationAngle As Double
        Get
            Return m_dblAccelerationAngle
        End Get
        Set(value As Double)
            m_dblAccelerationAngle = value
        End Set
    End Property

    <Category("c_Solution"), DisplayName("Acceleration Displacement"), [ReadOnly](True)>
    Public Property dblAccelerationDisplacement As Double
        Get
            Return m_dblAccelerationDisplacement
        End Get
        Set(value As Double)
            m_dblAccelerationDisplacement = value
        End Set
    End Property

    <Category("c_Solution"), DisplayName("Deceleration Angle (deg)"), [ReadOnly](True)>
    Public Property dblDecelerationAngle As Double
        Get
            Return m_dblDecelerationAngle
        End Get
        Set(value As Double)
            m_dblDecelerationAngle = value
        End Set
    End Property

    <Category("c_Solution"), DisplayName("Deceleration Displacement"), [ReadOnly](True)>
    Public Property dblDecelerationDisplacement As Double
        Get
            Return m_dblDecelerationDisplacement
        End Get
        Set(value As Double)
            m_dblDecelerationDisplacement = value
        End Set
    End Property

    <Category("c_Solution"), DisplayName("Time at Constant Velocity (sec)"), [ReadOnly](True)>
    Public Property dblTimeAtConstantVelocity As Double
        Get
            Return m_dblTimeAtConstantVelocity
        End Get
        Set(value As Double)
            m_dblTimeAtConstantVelocity = value
        End Set
    End Property

    <Category("c_Solution"), DisplayName("Displacement at Constant Velocity")>
    Public ReadOnly Property dblDisplacementatConstantVelocity As Double
        Get
            ' This value is derived rather than stored. With v = 1.5 in/sec and 0.3333 sec at
            ' constant velocity it gives 0.5 in, which with two 0.25 in cycloidal ramps fills a 1
            ' in segment.
            Return m_dblVelocityCV * m_dblTimeAtConstantVelocity
        End Get
    End Property
#End Region

#Region "Segment data set by the dialog"
    ''' <summary>
    ''' Browsable(False) hides these from the grid. IsTranslating and dblTotalArmDisplacement feed
    ''' Solve; UnitsCV feeds only the unit labels.
    ''' </summary>
    <Browsable(False)> Public Property UnitsCV As ciUnits
        Get
            Return m_cvUnits
        End Get
        Set(value As ciUnits)
            m_cvUnits = value
        End Set
    End Property
    Private ReadOnly Property m_cvLengthUnits As String
        Get
            ' Any unit other than Inches is labelled mm.
            If UnitsCV = ciUnits.Inches Then Return "in" Else Return "mm"
        End Get
    End Property
    <Browsable(False)> Public Property IsTranslating As Boolean
        Get
            Return m_blnIsTranslating
        End Get
        Set(value As Boolean)
            m_blnIsTranslating = value
        End Set
    End Property
    ''' <summary>
    ''' The motion type as loaded from the segment, without solving or applying.
    ''' </summary>
    <Browsable(False)> Public Property myMotionType As MotionType
        Get
            Return m_MotionType
        End Get
        Set(value As MotionType)
            m_MotionType = value
        End Set
    End Property
    <Browsable(False)> Public Property dblVelocityCV As Double
        Get
            Return m_dblVelocityCV
        End Get
        Set(value As Double)
            m_dblVelocityCV = value
        End Set
    End Property
    <Browsable(False)> Public Property dblStartArmAngle As Double
        Get
            Return m_dblStartArmAngle
        End Get
        Set(value As Double)
            m_dblStartArmAngle = value
        End Set
    End Property
    <Browsable(False)> Public Property dblEndArmAngle As Double
        Get
            Return m_dblEndArmAngle
        End Get
        Set(value As Double)
            m_dblEndArmAngle = value
        End Set
    End Property
    <Browsable(False)> Public Property dblTotalArmDisplacement As Double
        Get
            Return m_dblTotalArmDisplacement
        End Get
        Set(value As Double)
            m_dblTotalArmDisplacement = value
        End Set
    End Property
#End Region

#Region "Solution"
    ''' <summary>
    ''' Peak velocity of the ramp law as a multiple of ramp displacement over ramp time: the ramp
    ''' covers half of a rise h = 2d in half of a time T = 2t, and the laws peak at c h/T.
    ''' </summary>
    Private Function dblRampFactor(ByVal blnAcceleration As Boolean) As Double
        ' Only the blended laws give different factors for the two ramps: Cycloidal_Harmonic uses
        ' 2 on acceleration and pi/2 on deceleration, and Harmonic_Cycloidal the reverse. Every
        ' factor exceeds 1, which keeps the divisors in Solve positive.
        Select Case m_MotionType
            Case MotionType.Harmonic
                Return Math.PI / 2
            Case MotionType.Cycloidal_Harmonic
                If blnAcceleration Then Return 2 Else Return Math.PI / 2
            Case MotionType.Harmonic_Cycloidal
                If blnAcceleration Then Return Math.PI / 2 Else Return 2
            Case MotionType.Modified_Sine
                Return 0.4399 + 1.31967
            Case Else
                ' Cycloidal, constant acceleration and modified trapezoid all peak at 2 h/T.
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Sizes both ramps so they end at the set velocity. With ramp times ta and td and the
    ''' stretch tc: ta + tc + td = segment time and v (ta/ka + tc + td/kd) = displacement.
    ''' Symmetrical takes ta = td; Asymmetrical keeps the acceleration angle. Returns False, and
    ''' changes nothing, when no ramps inside the segment reach the velocity.
    ''' </summary>
    Private Function Solve() As Boolean
        ' Translating segments use their linear displacement; otherwise the arm's total
        ' displacement is used, so the velocity must be in matching units.
        Dim dblDisplacement As Double = If(IsTranslating, m_dblSegmentDisplacement, m_dblTotalArmDisplacement)
        Dim ka As Double = dblRampFactor(True), kd As Double = dblRampFactor(False)
        Dim ta, td, tc As Double
        m_blnPassFail = False
        ' The guards keep the velocity, segment time and segment angle from being zero before they
        ' are used as divisors. If any guard fails, the solve fails and the solution stays
        ' unchanged.
        If m_dblVelocityCV <> 0 And m_dblSegmentTime > 0 And m_dblSegmentAngle > 0 Then
            ' Time the whole displacement would take at the set velocity.
            Dim dblTimeAtV As Double = dblDisplacement / m_dblVelocityCV
            If a_Symmetry = Symmetrye.Symmetrical Then
                ' Substituting ta = td and tc = T - 2ta into the displacement equation gives this.
                ' For example, with cycloidal ramps (ka = kd = 2, divisor 1), T = 1 sec,
                ' displacement 1 in and v = 1.5 in/sec: ta = td = (1 - 0.6667)/1 = 0.3333 sec, and
                ' tc = 0.3333 sec.
                ta = (m_dblSegmentTime - dblTimeAtV) / (2 - 1 / ka - 1 / kd)
                td = ta
            Else
                ' The entered angle's share of the segment angle sets the acceleration time; for
                ' example, 18 of 90 deg in 1 sec gives ta = 0.2 sec.
                ta = m_dblAccelerationAngle / m_dblSegmentAngle * m_dblSegmentTime
                ' This solves the displacement equation for td with ta fixed. Continuing the
                ' example with cycloidal ramps and v = 1.5: td = (1 - 0.2 - 0.6667 + 0.1)/0.5 =
                ' 0.4667 sec, leaving tc = 0.3333 sec.
                td = (m_dblSegmentTime - ta - dblTimeAtV + ta / ka) / (1 - 1 / kd)
            End If
            tc = m_dblSegmentTime - ta - td
            ' A velocity below the mean fails here (in the example, v = 0.8 gives ta = -0.25), as
            ' does one above what the ramps can reach (v = 2.5 gives tc = -0.2).
            m_blnPassFail = ta >= 0 And td >= 0 And tc >= 0
        End If
        If m_blnPassFail Then
            ' Times convert back to angles by the same linear share of the segment, so the
            ' acceleration angle, the deceleration angle and the constant stretch's angle add up
            ' to the segment angle.
            m_dblAccelerationAngle = ta / m_dblSegmentTime * m_dblSegmentAngle
            m_dblDecelerationAngle = td / m_dblSegmentTime * m_dblSegmentAngle
            ' Each ramp's displacement is v t / k, since the ramp law peaks at k d / t; in the
            ' symmetric example, 1.5 × 0.3333 / 2 = 0.25 in.
            m_dblAccelerationDisplacement = m_dblVelocityCV * ta / ka
            m_dblDecelerationDisplacement = m_dblVelocityCV * td / kd
            m_dblTimeAtConstantVelocity = tc
        End If
        If Not frmBraleNex.blnOpeningComponent Then
            ' The grid turns yellow on failure and white on success, but its colour is left alone
            ' while frmBraleNex.blnOpeningComponent is True.
            frmConstantVelocity.grdData.ViewBackColor = If(m_blnPassFail, Color.White, Color.Yellow)
        End If
        Return m_blnPassFail
    End Function
#End Region
End Class
