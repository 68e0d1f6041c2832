' Holds the settings of one motion segment, split into an acceleration part and a deceleration
' part, and shows them in a property grid. Hidden numeric properties keep the state, while
' browsable String properties format it with units and parse edits back. The ratio n divides both
' the segment angle beta and the displacement h between the two parts, and Full_Motion decides
' whether both parts or only one is active. The theta, h1/h2, truncation and peak-value rows are
' all computed from this state each time they are read, and edits to n and h refresh the grid on
' frmConfigure.
Imports System.ComponentModel
Imports System.Math
<Serializable()> _
Public Class Configure_n

    ''' <summary>
    ''' Ratio of the deceleration angle to the acceleration angle (theta2/theta1). It starts at 1,
    ''' so a new segment splits into equal halves.
    ''' </summary>
    Dim m_dblN As Double = 1
    Dim m_dblBeta As Double
    Dim m_mySegmentType As SegmentType = SegmentType.By_Pass
    Dim m_dblH As Double
    Dim m_RPM As Single
    ''' <summary>
    ''' Start and end truncation are kept as fractions of beta, not as angles, so the angles they
    ''' show scale when beta changes.
    ''' </summary>
    Dim m_dblStartTruncationCoef As Double
    Dim m_dblEndTruncationCoef As Double
    Dim m_conUnits As ciUnits = ciUnits.Inches
    Dim m_intFullMotion As FullMotion = FullMotion.Full_Motion
    ''' <summary>
    ''' Defaults to True, which blocks edits through both truncation-by-angle properties until it is
    ''' cleared.
    ''' </summary>
    Dim m_blnSegementsContinuous As Boolean = True

    <Browsable(False)> _
    Property blnSegementsContinuous As Boolean
        Get
            Return m_blnSegementsContinuous
        End Get
        Set(ByVal value As Boolean)
            m_blnSegementsContinuous = value
        End Set
    End Property
    ''' <summary>
    ''' The combined laws (Cycloidal_Harmonic, Harmonic_Cycloidal) always read as Full_Motion,
    ''' whatever is stored. The setter still records the value, so it comes back if the segment type
    ''' returns to a single law.
    ''' </summary>
    <Browsable(False)> Property Full_Motion() As FullMotion
        Get
            If mySegmentType = SegmentType.Cycloidal_Harmonic Or mySegmentType = SegmentType.Harmonic_Cycloidal Then
                Return BraleNex.FullMotion.Full_Motion
            Else
                Return m_intFullMotion
            End If
        End Get
        Set(ByVal value As FullMotion)
            m_intFullMotion = value
        End Set
    End Property
    ''' <summary>
    ''' Grid-facing alias of Full_Motion, so reads here get the same override for the combined laws.
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
    System.ComponentModel.Description("Acon Angle")> _
    Public Property Motion() As FullMotion
        Get
            Return Full_Motion
        End Get
        Set(ByVal value As FullMotion)
            Full_Motion = value
        End Set
    End Property
    <Browsable(False)> Property conUnits() As ciUnits
        Get
            Return m_conUnits
        End Get
        Set(ByVal value As ciUnits)
            m_conUnits = value
        End Set
    End Property

    ''' <summary>
    ''' Any unit other than Inches is labelled as millimetres.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property m_conLengthUnits() As String
        Get
            If conUnits = ciUnits.Inches Then
                Return "in"
            Else
                Return "mm"
            End If
        End Get
    End Property
    ''' <summary>
    ''' In Acceleration_Only the deceleration angle is zero, so n shows 0. In Deceleration_Only the
    ''' acceleration angle is zero, so n shows the text Infinity. A mode outside these three returns
    ''' 1, converted to the string "1".
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
    System.ComponentModel.Description("theta1-2 relationship")> _
    Public Property n() As String
        Get
            If Full_Motion = FullMotion.Full_Motion Then
                Return Format(dblN, strDecimals)
            ElseIf Full_Motion = FullMotion.Acceleration_Only Then
                Return Format(0, strDecimals)
            ElseIf Full_Motion = FullMotion.Deceleration_Only Then
                Return "Infinity"
            Else
                Return 1
            End If
        End Get
        Set(ByVal value As String)
            Dim dblNValue As Double
            Dim blnEntered As Boolean

            ' A value is stored only when ExtractLinearValue flags it as entered and it is
            ' positive. Zero, negative or unreadable text leaves dblN unchanged.
            ExtractLinearValue(value, dblNValue, ciUnits.Inches, m_conLengthUnits, blnEntered)
            If blnEntered Then
                If dblNValue > 0 Then
                    dblN = dblNValue
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read-only in the grid; beta changes only through dblBeta.
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
     System.ComponentModel.Description("Segment angle")> _
     ReadOnly Property beta() As String
        Get
            Return Format(dblBeta, strDecimals) & "deg"
        End Get
    End Property
    ''' <summary>
    ''' Edits go through dblTheta1, which turns the angle into n. For example, with beta 120 an
    ''' entry of 30 gives n = 90/30 = 3, and the getter then shows 120/(1+3) = 30deg.
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
     System.ComponentModel.Description("Acceleration Angle")> _
    Public Property theta_1() As String
        Get
            Return Format(dblTheta1, strDecimals) & "deg"
        End Get
        Set(ByVal value As String)
            Dim dblNValue As Double
            Dim blnEntered As Boolean

            ExtractLinearValue(value, dblNValue, ciUnits.Inches, m_conLengthUnits, blnEntered)
            If blnEntered Then
                If dblNValue > 0 Then
                    dblTheta1 = dblNValue
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Mirror of theta_1. With beta 120, an entry of 90 leaves theta1 = 30 and n = 90/30 = 3.
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
     System.ComponentModel.Description("Deceleration Angle")> _
    Public Property theta_2() As String
        Get
            Return Format(dblTheta2, strDecimals) & "deg"
        End Get
        Set(ByVal value As String)
            Dim dblNValue As Double
            Dim blnEntered As Boolean

            ExtractLinearValue(value, dblNValue, ciUnits.Inches, m_conLengthUnits, blnEntered)
            If blnEntered Then
                If dblNValue > 0 Then
                    dblTheta2 = dblNValue
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Total displacement with its length unit. It is read-only here and changes only through dblH.
    ''' </summary>
    <System.ComponentModel.Category("Configure"), _
     System.ComponentModel.Description("Segment displacement")> _
     ReadOnly Property h() As String
        Get
            Return Format(m_dblH, strDecimals) & m_conLengthUnits
        End Get
    End Property
    <System.ComponentModel.Category("Configure"), _
    System.ComponentModel.Description("Segment displacement")> _
    Public ReadOnly Property h1() As String
        Get
            Return Format(dblH1, strDecimals) & m_conLengthUnits
        End Get
    End Property
    <System.ComponentModel.Category("Configure"), _
    System.ComponentModel.Description("Segment displacement")> _
    Public ReadOnly Property h2() As String
        Get
            Return Format(dblH2, strDecimals) & m_conLengthUnits
        End Get
    End Property
    ''' <summary>
    ''' The entry is an angle but is stored as a fraction of beta: with beta 90, an entry of 30
    ''' stores 0.3333 and reads back as 30deg. Accepted entries run from 0 up to just under beta, so
    ''' a beta of 0 rejects every entry before any division. While segments are continuous, the
    ''' entry is refused with a message box and nothing is stored.
    ''' </summary>
    <System.ComponentModel.Category("Truncation"), _
     System.ComponentModel.Description("Start Segment Truncation by Angle")> _
    Public Property Start_Truncation_by_Angle() As String
        Get

            Return Format(dblStartTruncationCoef * dblBeta, strDecimals) & "deg"
        End Get
        Set(ByVal value As String)
            Dim dblNValue As Double
            Dim blnEntered As Boolean

            ExtractLinearValue(value, dblNValue, ciUnits.Inches, m_conLengthUnits, blnEntered)
            If blnEntered Then
                If blnSegementsContinuous Then
                    MessageBox.Show("Path_Segments_Continous must be set to False to change this value.", "EvroRixSE", MessageBoxButtons.OK)
                Else
                    If dblNValue >= 0 And dblNValue < dblBeta Then
                        dblStartTruncationCoef = dblNValue / dblBeta
                    End If
                End If
            End If
        End Set
    End Property

    <Browsable(False)> Public Property dblStartTruncationCoef() As Double
        Get
            ' Tests the Full_Motion override, so the combined laws keep their truncation. Any
            ' other mode gives 0.
            If Full_Motion = FullMotion.Full_Motion Then
                Return m_dblStartTruncationCoef
            Else
                Return 0
            End If

        End Get
        Set(ByVal value As Double)
            m_dblStartTruncationCoef = value
        End Set
    End Property
    ''' <summary>
    ''' Same rules as the start truncation, but written to the end coefficient.
    ''' </summary>
    <System.ComponentModel.Category("Truncation"), _
     System.ComponentModel.Description("End Segment Truncation by Angle")> _
    Public Property End_Truncation_by_Angle() As String
        Get
            Return Format(dblEndTruncationCoef * dblBeta, strDecimals) & "deg"
        End Get
        Set(ByVal value As String)

            Dim dblNValue As Double
            Dim blnEntered As Boolean

            ExtractLinearValue(value, dblNValue, ciUnits.Inches, m_conLengthUnits, blnEntered)
            If blnEntered Then
                If blnSegementsContinuous Then
                    MessageBox.Show("Path_Segments_Continous must be set to False to change this value.", "EvroRixSE", MessageBoxButtons.OK)
                Else
                    If dblNValue >= 0 And dblNValue < dblBeta Then
                        dblEndTruncationCoef = dblNValue / dblBeta
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' As with the start coefficient, a partial motion reads 0 while the stored fraction is kept
    ''' for a later return to Full_Motion.
    ''' </summary>
    <Browsable(False)> Public Property dblEndTruncationCoef() As Double
        Get
            If Full_Motion = FullMotion.Full_Motion Then
                Return m_dblEndTruncationCoef
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            m_dblEndTruncationCoef = value
        End Set
    End Property
    ''' <summary>
    ''' Segment time t is beta/360 of one revolution at RPM, which equals beta/(6*RPM) seconds; beta
    ''' 90 at 60 RPM gives 0.25 s. The single laws use all of h over all of t, and n plays no part:
    ''' Cycloidal reduces to 2h/t (h = 1 in gives 8 in/s), Harmonic to PI*h/(2t), Modified_Sine to
    ''' about 1.7596*h/t. The combined laws multiply by 6*RPM/beta, which is 1/t. Any other segment
    ''' type reports 0.
    ''' </summary>
    <System.ComponentModel.Category("Maximum Velocity and Accelerations"), _
    System.ComponentModel.Description("Segment displacement")> _
    Public ReadOnly Property Max_Velocity() As String
        Get
            Dim result As Single = 0

            Dim dblTimeCycle As Double = (dblBeta / 360) * (60 / RPM)
            Dim A01 As Single = dblTimeCycle / 1 'Time for Segment ln sec. 

            Select Case mySegmentType
                Case SegmentType.Cycloidal
                    result = dblH * 2 * ((1 - Cos(PI)) / (A01 * 2))
                Case SegmentType.Harmonic
                    result = PI / 2 * (dblH * 2) * Sin(PI / 2) / (A01 * 2)
                Case SegmentType.Modified_Sine
                    result = dblH * 2 * (0.4399 + 1.31967 * Sin(PI / 2)) / (A01 * 2)
                Case SegmentType.Cycloidal_Harmonic, SegmentType.Harmonic_Cycloidal
                    result = 2 * PI * (dblN + 1) * dblH / (PI + 4 * dblN) * (6 * RPM / dblBeta)
                Case Else

            End Select
            ' The Single result is always formatted with two decimals, not with strDecimals, and
            ' myVelUnits is appended as its label.
            Return Format(result, "#0.00") & myVelUnits
        End Get
    End Property
    <System.ComponentModel.Category("Maximum Velocity and Accelerations"), _
    System.ComponentModel.Description("Segment displacement")> _
    Public ReadOnly Property Max_Positive_Acceleration() As String
        Get
            Dim result As Single = 0


            Dim dblTimeCycle As Double = (dblBeta / 360) * (60 / RPM)
            ' The acceleration part lasts t/(1+n), or all of t in Acceleration_Only; t 0.25 s with
            ' n 3 gives 0.0625 s.
            Dim A01 As Single = If(Full_Motion = FullMotion.Acceleration_Only, dblTimeCycle, dblTimeCycle / (1 + dblN)) 'Time for Acceleration phase in sec.

            ' Each single law acts on h1 over A01: Cycloidal reduces to PI*h1/A01^2, Harmonic to
            ' PI^2*h1/(4*A01^2), Modified_Sine to 2.764*h1/A01^2. In Deceleration_Only h1 is 0, so
            ' the result is 0.
            Select Case mySegmentType
                Case SegmentType.Cycloidal
                    result = dblH1 * 2 * (2 * PI * Sin(PI / 2) / (A01 * 2) ^ 2)
                Case SegmentType.Harmonic
                    result = PI * PI / 2 * (dblH1 * 2) * Cos(0) / (A01 * 2) ^ 2
                Case SegmentType.Modified_Sine
                    result = (dblH1 * 2) * (5.528 * Sin(PI / 2) / (A01 * 2) ^ 2)
                Case SegmentType.Cycloidal_Harmonic, SegmentType.Harmonic_Cycloidal
                    ' The combined laws ignore h1 and A01 and work from the total h, n and
                    ' (1/t)^2.
                    result = PI ^ 2 * (dblN + 1) ^ 2 * dblH / (PI + 4 * dblN) * (6 * RPM / dblBeta) ^ 2
                Case Else

            End Select
            Return Format(result, "#0.00") & myAcelUnits
        End Get
    End Property
    <System.ComponentModel.Category("Maximum Velocity and Accelerations"), _
    System.ComponentModel.Description("Segment displacement")> _
    Public ReadOnly Property Max_Negative_Acceleration() As String
        Get
            Dim result As Single = 0


            Dim dblTimeCycle As Double = (dblBeta / 360) * (60 / RPM)
            Dim A01 As Single = dblTimeCycle / (1 + dblN) 'Time for Acceleration phase in sec.
            ' In full motion deceleration time is t*n/(1+n). With t 0.25 s and n 3, A01 is 0.0625 s and A02 is
            ' 0.1875 s.
            Dim A02 As Single = If(Full_Motion = FullMotion.Deceleration_Only, dblTimeCycle, dblTimeCycle - A01) 'Time for Deceleration phase in sec.
            ' Same reductions as the positive case, using h2 and A02 and negated; for example,
            ' Cycloidal gives -PI*h2/A02^2. In Acceleration_Only h2 is 0, so the result is 0.
            Select Case mySegmentType
                Case SegmentType.Cycloidal
                    result = -(dblH2 * 2) * (2 * PI * Sin(PI / 2) / (A02 * 2) ^ 2)
                Case SegmentType.Harmonic
                    result = -(PI * PI / 2 * (dblH2 * 2) * Cos(0) / (A02 * 2) ^ 2)
                Case SegmentType.Modified_Sine
                    result = -(dblH2 * 2) * (5.528 * Sin(PI / 2) / (A02 * 2) ^ 2)
                Case SegmentType.Cycloidal_Harmonic, SegmentType.Harmonic_Cycloidal
                    ' Differs from the positive combined formula only by its sign and the extra n
                    ' in the denominator, so with n 1 both have the same size.
                    result = -(PI ^ 2 * (dblN + 1) ^ 2 * dblH / (dblN * (PI + 4 * dblN))) * (6 * RPM / dblBeta) ^ 2
                Case Else

            End Select
            Return Format(result, "#0.00") & myAcelUnits
        End Get
    End Property
    ''' <summary>
    ''' Setting n refreshes the grid on the default frmConfigure instance, so the theta, h1/h2 and
    ''' peak rows redisplay. The mySegmentType, RPM and dblBeta setters do not refresh it.
    ''' </summary>
    <Browsable(False)> Public Property dblN() As Double
        Get
            Return m_dblN
        End Get
        Set(ByVal Value As Double)
            m_dblN = Value
            frmConfigure.grdData.Refresh()

        End Set
    End Property
    ''' <summary>
    ''' Changing beta leaves the truncation fractions as they are, so their displayed angles scale
    ''' with it.
    ''' </summary>
    <Browsable(False)> Public Property dblBeta() As Double
        Get
            Return m_dblBeta
        End Get
        Set(ByVal Value As Double)
            m_dblBeta = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTheta1() As Double
        Get
            Dim result As Double
            If Full_Motion = FullMotion.Full_Motion Then
                ' Reads n through its String property, so the split uses n as formatted with
                ' strDecimals and converted back to a number implicitly. A mode outside the three
                ' listed leaves the result at 0.
                result = dblBeta / (1 + n)
            ElseIf Full_Motion = FullMotion.Acceleration_Only Then
                result = dblBeta
            ElseIf Full_Motion = FullMotion.Deceleration_Only Then
                result = 0
            End If


            Return result
        End Get
        Set(ByVal Value As Double)
            ' The local dblTheta2 shadows the property of the same name. Writing through the n
            ' String property applies its positive-only check: with beta 120, a value of 150 gives
            ' theta2 = -30 and n = -0.2, which is dropped, and n stays as it was.
            Dim dblTheta2 As Double = 0
            dblTheta2 = dblBeta - Value
            n = dblTheta2 / Value
            frmConfigure.grdData.Refresh()
        End Set
    End Property
    <Browsable(False)> Public Property dblTheta2() As Double
        Get
            Dim result As Double
            If Full_Motion = FullMotion.Full_Motion Then
                result = dblBeta - dblTheta1
            ElseIf Full_Motion = FullMotion.Acceleration_Only Then
                result = 0
            ElseIf Full_Motion = FullMotion.Deceleration_Only Then
                result = dblBeta
            End If

            Return result

        End Get
        Set(ByVal Value As Double)
            ' The local dblTheta1 shadows the property. Theta1 becomes beta minus the new theta2,
            ' and n becomes theta2/theta1.
            Dim dblTheta1 As Double = 0
            dblTheta1 = dblBeta - Value
            n = Value / dblTheta1
            frmConfigure.grdData.Refresh()

        End Set
    End Property
    ''' <summary>
    ''' Single laws split h in the same ratio as the angles, h/(1+n): h 4 with n 3 gives h1 = 1 and
    ''' h2 = 3. The combined laws split by PI/(PI+4n), so n 1 gives h1 of about 0.44h. In each
    ''' listed mode h1 + h2 equals h.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblH1() As Double
        Get
            Dim result As Double
            If Full_Motion = FullMotion.Full_Motion Then
                If mySegmentType = SegmentType.Cycloidal Or _
                mySegmentType = SegmentType.Harmonic Or _
                mySegmentType = SegmentType.Modified_Sine Then
                    result = dblH / (1 + dblN)
                ElseIf mySegmentType = SegmentType.Cycloidal_Harmonic Then
                    result = PI / (PI + 4 * dblN) * dblH
                ElseIf mySegmentType = SegmentType.Harmonic_Cycloidal Then
                    result = PI / (PI + 4 * dblN) * dblH
                End If
            ElseIf Full_Motion = FullMotion.Acceleration_Only Then
                result = dblH
            ElseIf Full_Motion = FullMotion.Deceleration_Only Then
                result = 0
            End If
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Complement of dblH1. For the combined laws, 4n/(PI+4n) with n 1 gives about 0.56h.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblH2() As Double
        Get
            Dim result As Double
            If Full_Motion = FullMotion.Full_Motion Then
                If mySegmentType = SegmentType.Cycloidal Or _
                mySegmentType = SegmentType.Harmonic Or _
                mySegmentType = SegmentType.Modified_Sine Then
                    result = dblH - dblH / (1 + dblN)
                ElseIf mySegmentType = SegmentType.Cycloidal_Harmonic Then
                    result = 4 * dblN / (PI + 4 * dblN) * dblH

                ElseIf mySegmentType = SegmentType.Harmonic_Cycloidal Then
                    result = 4 * dblN / (PI + 4 * dblN) * dblH
                End If
            ElseIf Full_Motion = FullMotion.Acceleration_Only Then
                result = 0
            ElseIf Full_Motion = FullMotion.Deceleration_Only Then
                result = dblH
            End If
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Setting h refreshes the grid, since h, h1, h2 and the peak values all read from it.
    ''' </summary>
    <Browsable(False)> Public Property dblH() As Double
        Get
            Return m_dblH
        End Get
        Set(ByVal Value As Double)
            m_dblH = Value
            frmConfigure.grdData.Refresh()
        End Set
    End Property
    <Browsable(False)> Public Property mySegmentType() As SegmentType
        Get
            Return m_mySegmentType
        End Get
        Set(ByVal Value As SegmentType)
            m_mySegmentType = Value

        End Set
    End Property
    ''' <summary>
    ''' An RPM of 0 makes t infinite in the peak-value properties, and with a nonzero beta their
    ''' formulas then evaluate to 0.
    ''' </summary>
    <Browsable(False)> Public Property RPM() As Single
        Get
            Return m_RPM
        End Get
        Set(ByVal Value As Single)
            m_RPM = Value

        End Set
    End Property
    ''' <summary>
    ''' These label strings are not serialized, so after deserialization they are Nothing. The
    ''' formatted peak values then carry no unit text until the labels are set again.
    ''' </summary>
    <NonSerialized()> Dim m_myUnits As String
    <Browsable(False)> Public Property myUnits() As String
        Get
            Return m_myUnits
        End Get
        Set(ByVal Value As String)
            m_myUnits = Value
        End Set
    End Property
    <NonSerialized()> Dim m_myVelUnits As String
    <Browsable(False)> Public Property myVelUnits() As String
        Get
            Return m_myVelUnits
        End Get
        Set(ByVal Value As String)
            m_myVelUnits = Value
        End Set
    End Property
    <NonSerialized()> Dim m_myAcelUnits As String
    <Browsable(False)> Public Property myAcelUnits() As String
        Get
            Return m_myAcelUnits
        End Get
        Set(ByVal Value As String)
            m_myAcelUnits = Value
        End Set
    End Property

End Class
