<Serializable(), System.ComponentModel.DefaultProperty("Cam_Standard")> Public MustInherit Class Basic

    Dim m_IsDirty As Boolean
    Public m_intUnits As ciUnits

    Protected Sub New()
        m_IsDirty = True
        m_intUnits = objOptions.Default_Units
    End Sub

    <System.ComponentModel.Category("a Cam Blank Data"),
     System.ComponentModel.Description("Sets the units for the component, select inches or mm.")>
    Public Property Units() As ciUnits
        Get
            Units = m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            If value <> Units Then
                m_intUnits = value
                SwitchPartScale(Me)
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Inch() As Single
        Get
            If Units = ciUnits.Inches Then
                Inch = 1
            Else
                Inch = 25.4
            End If
        End Get
    End Property


    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property strDecimals() As String
        Get

            If Units = ciUnits.Inches Then
                Select Case objOptions.Decimal_Places
                    Case Options.enmDecimalPlaces.Normal
                        Return "##0.0000"
                    Case Options.enmDecimalPlaces.Plus_1
                        Return "##0.00000"
                    Case Options.enmDecimalPlaces.Plus_2
                        Return "##0.000000"
                    Case Options.enmDecimalPlaces.Plus_3
                        Return "##0.0000000"
                    Case Options.enmDecimalPlaces.Plus_4
                        Return "##0.00000000"
                End Select

            Else
                Select Case objOptions.Decimal_Places
                    Case Options.enmDecimalPlaces.Normal
                        Return "##0.000"
                    Case Options.enmDecimalPlaces.Plus_1
                        Return "##0.0000"
                    Case Options.enmDecimalPlaces.Plus_2
                        Return "##0.00000"
                    Case Options.enmDecimalPlaces.Plus_3
                        Return "##0.000000"
                    Case Options.enmDecimalPlaces.Plus_4
                        Return "##0.0000000"
                End Select

            End If

            Return "##0.0000"
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property LengthUnits() As String
        Get
            If Units = ciUnits.Inches Then
                Return "in"
            Else
                Return "mm"
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property SpringUnits() As String
        Get
            If Units = ciUnits.Inches Then
                Return "lb/in"
            Else
                Return "kg/mm"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property WeightUnits() As String
        Get
            If Units = ciUnits.Inches Then
                Return "lb"
            Else
                Return "kg"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property AccelerationUnits() As String
        Get
            If Units = ciUnits.Inches Then
                Return "in/sec^2"
            Else
                Return "m/sec^2"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property VelocityUnits() As String
        Get
            If Units = ciUnits.Inches Then
                Return "in/sec"
            Else
                Return "m/sec"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ExponentialUnits() As String
        Get
            ExponentialUnits = "x10^6"
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property AngleUnits() As String
        Get
            AngleUnits = "deg"
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property IsDirty() As Boolean
        Get
            IsDirty = m_IsDirty
        End Get
        Set(ByVal value As Boolean)
            m_IsDirty = value
        End Set
    End Property

End Class
