''' <summary>
''' Table of the split-taper bushings a cylinder blank's hub can be mounted with. Styles below 30
''' (Taper-Lock sizes) have no flange; 30 and up (QD and split-taper letter sizes) are flanged.
''' Every length is returned in inches times Inch, the caller's length of one inch.
''' </summary>
<Serializable()> Public Class Bushing
    ''' <summary>
    ''' The numeric values matter: dblTapperAngleRad compares CInt(style) with 30 to choose the
    ''' taper, so renumbering or moving a member across that boundary changes its angle. Values 17
    ''' to 29 are left unused.
    ''' </summary>
    Public Enum MountingStyle
        ''' <summary>
        ''' None has no row in m_Table, so every dimension accessor returns 0 for it, and so do
        ''' dblTapperAngleRad and dblSmallEnd.
        ''' </summary>
        None = 0
        Bushing_1008_0_500_to_1_000_Bore = 1
        Bushing_1108_0_500_to_1_125_Bore
        Bushing_1210_0_500_to_1_250_Bore
        Bushing_1215_0_500_to_1_250_Bore
        Bushing_1310_0_500_to_1_375_Bore
        Bushing_1610_0_500_to_1_625_Bore
        Bushing_1615_0_500_to_1_625_Bore
        Bushing_2012_0_500_to_2_000_Bore
        Bushing_2517_0_500_to_2_500_Bore
        Bushing_2525_0_750_to_2_500_Bore
        Bushing_3020_0_938_to_3_000_Bore
        Bushing_3030_0_938_to_3_000_Bore
        Bushing_3535_1_188_to_3_500_Bore
        Bushing_4040_1_438_to_4_000_Bore
        Bushing_4545_1_938_to_4_500_Bore
        Bushing_5050_2_312_to_5_000_Bore
        ''' <summary>
        ''' Members from here on count up from 30, through W1 at 53. Every one of them takes the
        ''' per-foot taper in dblTapperAngleRad.
        ''' </summary>
        B_Bushing_0_500_to_1_938_Bore = 30
        E_Bushing_0_875_to_3_500_Bore
        F_Bushing_1_000_to_4_000_Bore
        G_Bushing_0_375_to_0_9375_Bore
        H_Bushing_0_500_to_1_438_Bore
        J_Bushing_1_250_to_4_500_Bore
        JA_Bushing_0_375_to_1_250_Bore
        P1_Bushing_0_750_to_1_438_Bore
        P2_Bushing_1_125_to_1_375_Bore
        Q1_Bushing_0_750_to_2_063_Bore
        Q2_Bushing_1_000_to_2_063_Bore
        R1_Bushing_1_125_to_2_813_Bore
        R2_Bushing_1_375_to_2_813_Bore
        S1_Bushing_1_688_to_3_188_Bore
        S2_Bushing_1_875_to_3_188_Bore
        SD_Bushing_0_500_to_2_000_Bore
        SDS_Bushing_0_500_to_2_000_Bore
        SF_Bushing_0_500_to_2_938_Bore
        SH_Bushing_0_500_to_1_688_Bore
        SK_Bushing_0_500_to_2_625_Bore
        U0_Bushing_3_250_to_4_250_Bore
        U1_Bushing_2_375_to_4_250_Bore
        U2_Bushing_2_438_to_4_250_Bore
        W1_Bushing_3_375_to_6_188_Bore
    End Enum

    ' Per style, in inches: large end of the taper (the hub's bore at the mounting face), flange
    ' outside diameter (the large end again when there is no flange), overall length, flange
    ' thickness, undercut width between flange and taper, flange fillet.
    Private Shared ReadOnly m_Table As New Dictionary(Of MountingStyle, Double()) From {
        {MountingStyle.Bushing_1008_0_500_to_1_000_Bore, {1.378, 1.378, 0.875, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1108_0_500_to_1_125_Bore, {1.496, 1.496, 0.875, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1210_0_500_to_1_250_Bore, {1.87, 1.87, 1.0, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1215_0_500_to_1_250_Bore, {1.87, 1.87, 1.5, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1310_0_500_to_1_375_Bore, {2.0, 2.0, 1.0, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1610_0_500_to_1_625_Bore, {2.244, 2.244, 1.0, 0, 0, 0.03125}},
        {MountingStyle.Bushing_1615_0_500_to_1_625_Bore, {2.244, 2.244, 1.5, 0, 0, 0.03125}},
        {MountingStyle.Bushing_2012_0_500_to_2_000_Bore, {2.756, 2.756, 1.25, 0, 0, 0.0625}},
        {MountingStyle.Bushing_2517_0_500_to_2_500_Bore, {3.366, 3.366, 1.75, 0, 0, 0.0625}},
        {MountingStyle.Bushing_2525_0_750_to_2_500_Bore, {3.366, 3.366, 2.5, 0, 0, 0.0625}},
        {MountingStyle.Bushing_3020_0_938_to_3_000_Bore, {4.252, 4.252, 2.0, 0, 0, 0.0625}},
        {MountingStyle.Bushing_3030_0_938_to_3_000_Bore, {4.252, 4.252, 3.0, 0, 0, 0.0625}},
        {MountingStyle.Bushing_3535_1_188_to_3_500_Bore, {5.0, 5.0, 3.5, 0, 0, 0.125}},
        {MountingStyle.Bushing_4040_1_438_to_4_000_Bore, {5.748, 5.748, 4.0, 0, 0, 0.125}},
        {MountingStyle.Bushing_4545_1_938_to_4_500_Bore, {6.378, 6.378, 4.5, 0, 0, 0.125}},
        {MountingStyle.Bushing_5050_2_312_to_5_000_Bore, {7.0, 7.0, 5.0, 0, 0, 0.125}},
        {MountingStyle.B_Bushing_0_500_to_1_938_Bore, {2.25, 3.5, 1.75, 0.375, 0.125, 0.0625}},
        {MountingStyle.E_Bushing_0_875_to_3_500_Bore, {3.834, 6.0, 2.625, 0.6875, 0.1875, 0.125}},
        {MountingStyle.F_Bushing_1_000_to_4_000_Bore, {4.437, 6.625, 3.625, 0.75, 0.1875, 0.125}},
        {MountingStyle.G_Bushing_0_375_to_0_9375_Bore, {1.25, 2.0, 1.0, 0.25, 0.0625, 0.03125}},
        {MountingStyle.H_Bushing_0_500_to_1_438_Bore, {1.688, 2.75, 1.25, 0.3125, 0.0625, 0.03125}},
        {MountingStyle.J_Bushing_1_250_to_4_500_Bore, {5.145, 7.25, 4.5, 0.875, 0.1875, 0.125}},
        {MountingStyle.JA_Bushing_0_375_to_1_250_Bore, {1.375, 2.0, 1.0, 0.25, 0.0625, 0.03125}},
        {MountingStyle.P1_Bushing_0_750_to_1_438_Bore, {2.0, 3.8125, 1.375, 0.375, 0.125, 0.0625}},
        {MountingStyle.P2_Bushing_1_125_to_1_375_Bore, {2.0, 3.8125, 1.875, 0.375, 0.125, 0.0625}},
        {MountingStyle.Q1_Bushing_0_750_to_2_063_Bore, {2.5, 4.9375, 1.875, 0.5, 0.125, 0.0625}},
        {MountingStyle.Q2_Bushing_1_000_to_2_063_Bore, {2.5, 4.9375, 2.375, 0.5, 0.125, 0.0625}},
        {MountingStyle.R1_Bushing_1_125_to_2_813_Bore, {3.375, 6.375, 2.75, 0.625, 0.1875, 0.125}},
        {MountingStyle.R2_Bushing_1_375_to_2_813_Bore, {3.375, 6.375, 3.25, 0.625, 0.1875, 0.125}},
        {MountingStyle.S1_Bushing_1_688_to_3_188_Bore, {3.8125, 7.5, 3.5, 0.6875, 0.1875, 0.125}},
        {MountingStyle.S2_Bushing_1_875_to_3_188_Bore, {3.8125, 7.5, 4.0, 0.6875, 0.1875, 0.125}},
        {MountingStyle.SD_Bushing_0_500_to_2_000_Bore, {2.1875, 3.1875, 1.8125, 0.375, 0.125, 0.0625}},
        {MountingStyle.SDS_Bushing_0_500_to_2_000_Bore, {2.1875, 3.1875, 1.3125, 0.375, 0.125, 0.0625}},
        {MountingStyle.SF_Bushing_0_500_to_2_938_Bore, {3.125, 4.625, 2.0, 0.5625, 0.125, 0.0625}},
        {MountingStyle.SH_Bushing_0_500_to_1_688_Bore, {1.875, 2.6875, 1.3125, 0.375, 0.0625, 0.03125}},
        {MountingStyle.SK_Bushing_0_500_to_2_625_Bore, {2.8125, 3.875, 1.875, 0.5, 0.125, 0.0625}},
        {MountingStyle.U0_Bushing_3_250_to_4_250_Bore, {4.9375, 9.25, 3.5, 0.8125, 0.1875, 0.125}},
        {MountingStyle.U1_Bushing_2_375_to_4_250_Bore, {4.9375, 9.25, 4.5, 0.8125, 0.1875, 0.125}},
        {MountingStyle.U2_Bushing_2_438_to_4_250_Bore, {4.9375, 9.25, 5.5, 0.8125, 0.1875, 0.125}},
        {MountingStyle.W1_Bushing_3_375_to_6_188_Bore, {7.0, 11.75, 5.0, 1.0, 0.1875, 0.125}}}

    ' Column of the table for this style times Inch; None (or a style not in the table) gives 0.
    Private Function dblDim(ByVal style As MountingStyle, ByVal intColumn As Integer, ByVal Inch As Single) As Double
        ' TryGetValue keeps a style without a row from raising KeyNotFoundException; such a style
        ' quietly gives 0 instead.
        Dim row As Double() = Nothing
        If Not m_Table.TryGetValue(style, row) Then Return 0
        ' Each row holds six entries, so intColumn must be 0 to 5; any other index throws. Inch is
        ' a Single widened to Double, so Inch = 25.4 gives lengths in millimetres only to Single
        ' precision: 1610's length of 1.0 comes back as about 25.4.
        Return row(intColumn) * Inch
    End Function

    ''' <summary>
    ''' Each accessor fixes one column of the row. For unflanged styles, dblOD equals this bore, and
    ''' flange thickness and undercut are 0.
    ''' </summary>
    Public Function dblBushingBore(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 0, Inch)
    End Function
    Public Function dblOD(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 1, Inch)
    End Function
    Public Function dblLength(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 2, Inch)
    End Function
    Public Function dblFlangeThickness(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 3, Inch)
    End Function
    Public Function dblUnderCutWidth(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 4, Inch)
    End Function
    Public Function dblFillet(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        Return dblDim(style, 5, Inch)
    End Function

    ''' <summary>
    ''' Half angle of the taper: Taper-Lock 8 degrees included, the flanged styles 3/4 inch per foot
    ''' on the diameter.
    ''' </summary>
    Public Function dblTapperAngleRad(ByVal style As MountingStyle) As Double
        ' This early return gives 0 before the numeric test, which would otherwise treat None as
        ' an unflanged style and give 4 degrees.
        If style = MountingStyle.None Then Return 0
        ' Any value below 30, including an unused number cast to the enum, gets 4 degrees, about
        ' 0.0698 rad, half of an 8 degree included angle.
        If CInt(style) < 30 Then Return 4 * Math.PI / 180
        ' The diameter changes 0.75 over 12 length, so the radius changes 0.375/12 = 0.03125 per
        ' unit length. The result is atan(0.03125), about 0.03124 rad or 1.79 degrees. tan of this
        ' angle in dblSmallEnd gives back 0.03125 to within rounding.
        Return Math.Atan(0.75 / 12 / 2)
    End Function

    ''' <summary>
    ''' Small end of the taper: the large end less the taper over the length left after flange and
    ''' undercut.
    ''' </summary>
    Public Function dblSmallEnd(ByVal style As MountingStyle, ByVal Inch As Single) As Double
        ' Without this return the result would still be 0, because every dimension of None is 0,
        ' but the call would need six lookups to get there.
        If style = MountingStyle.None Then Return 0
        ' The tapered length is the overall length less flange thickness and undercut. The
        ' diameter shrinks by twice that length times tan of the half angle. Lengths scale with
        ' Inch but the angle does not, so the result is linear in Inch. With SK and Inch = 1, the
        ' tapered length is 1.875 - 0.5 - 0.125 = 1.25, and the small end is 2.8125 - 2 * 1.25 *
        ' 0.03125 = 2.734375. With 1610, the whole 1.0 length tapers, so the small end is 2.244 -
        ' 2 * 0.0699 ≈ 2.104. A style not in the table gives 0.
        Return dblBushingBore(style, Inch) - 2 * (dblLength(style, Inch) - dblFlangeThickness(style, Inch) - dblUnderCutWidth(style, Inch)) * Math.Tan(dblTapperAngleRad(style))
    End Function
End Class
