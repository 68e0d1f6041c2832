Imports System.ComponentModel

''' <summary>
''' NC settings of one cam path, shown in the property grid and saved with the path and in .ctxfab
''' files. The a_ to j_ settings, the tools, feeds, depths and heights are the user's; the NC text
''' pieces, axis words and subprogram labels follow from a_Machine_Controller and the axis settings.
''' Generic_G_Code writes "* " comment lines (the simulation reads each controller's form) and O/M98 P
''' subprograms; HAAS writes local N/M97 P subprograms; MAZAK writes labels that AddLineNumbers turns
''' into M98 H jumps; Heidenhain writes LBL/CALL LBL and ends with END PGM.
''' </summary>
<Serializable()>
Public Class Fabrication
    Inherits Basic

    ''' <summary>
    ''' Property initializers give the integer, string and enum defaults. This constructor sets each
    ''' Double setting, scaling it by Inch, so a new path starts with a 0.25 * Inch cutter and a 10
    ''' * Inch roughing feed in whatever units Basic gives.
    ''' </summary>
    Public Sub New()
        ' Lengths and feeds start as inch values in the units given by Basic.
        dblToolDiameterRoughing = 0.25 * Inch
        dblToolDiameterFinishing = 0.25 * Inch
        ' The barrel finish writer spreads this stock over the finishing passes. With 0.02 stock
        ' and 2 passes it leaves 0.01 after pass 1 and nothing after pass 2.
        dblStockforFinishing = 0.01 * Inch
        dblFeedRateRoughing = 10 * Inch
        dblFeedRateFinishing = 8 * Inch
        ' The Z feed only drives the G01 plunge. The writer then emits a bare F block so the arcs
        ' and subprogram calls that follow run at the finishing feed.
        dblFeedRateZ = 5 * Inch
        dblRapidToAboveStockRoughing = 0.1 * Inch
        dblRapidToAboveStockFinishing = 0.1 * Inch
        ' With these defaults, the barrel finish writer's rapid approach (when Z is not measured
        ' from the rotary axis) writes tool zero minus rapid clearance: 1 - 0.1 = 0.9 (times
        ' Inch), with signZ in front.
        dblToolZeroAboveStockRoughing = 1 * Inch
        dblToolZeroAboveStockFinishing = 1 * Inch
    End Sub

#Region "User settings"
    ''' <summary>
    ''' ByController uses this value as an index into a four-entry array. Values 0 to 3 therefore
    ''' pick Generic, HAAS, MAZAK and Heidenhain in that order, and any other value throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Machine controller the NC file is written for.")>
    Public Property a_Machine_Controller As enmMachineController = enmMachineController.Generic_G_Code
    ''' <summary>
    ''' The barrel finish writer selects its cases on this value. Center_only calls only the center
    ''' subprogram and makes no use of the computed offsets.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Surfaces of the path to cut.")>
    Public Property a_Surfaces_to_Cut As enmCutSurface = enmCutSurface.Center_Upper_and_Lower_Surfaces
    <Category("a Fabrication Settings"), Description("Rough cut, finish cut or both.")>
    Public Property b_Cuts As enmCuts = enmCuts.Finish_and_Rough_Cuts
    <Category("a Fabrication Settings"), Description("Program number written after the O.")>
    Public Property b_Program_Number As String = "1000"
    <Category("a Fabrication Settings"), Description("Mirror the X axis (G51.1).")>
    Public Property c_Mirror_X_Direction As Boolean
    ''' <summary>
    ''' This is a separate setting from intToolNumberRoughing. Both start at 1, and nothing in this
    ''' class links them.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Tool length offset number (H) of the roughing tool.")>
    Public Property c_Tool_Number_Roughing As Integer = 1
    <Category("a Fabrication Settings"), Description("Mirror the Y axis (G51.1).")>
    Public Property d_Mirror_Y_Direction As Boolean
    ''' <summary>
    ''' In the barrel finish writer, climb on a Top path surface gives G02 and conventional gives
    ''' G03. A surface other than Top swaps the two codes.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Climb or conventional milling.")>
    Public Property d_Mill_Direction As enmMillDirection = enmMillDirection.Climb_Mill
    <Category("a Fabrication Settings"), Description("Mirror the rotary axis (G51.1).")>
    Public Property e_Mirror_Rotary_Direction As Boolean
    <Category("a Fabrication Settings"), Description("Coolant: none, mist (M7) or flood (M8).")>
    Public Property e_Coolant As enmCoolant = enmCoolant.Flood
    ''' <summary>
    ''' The member name of this enum becomes the rotary word returned by cncA.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Letter of the rotary table axis.")>
    Public Property f_Rotary_Table_Axis As enmRotary = enmRotary.A
    ''' <summary>
    ''' cncX, cncY and cncZ write the member names of these settings. Setting g_X_Axis to Y
    ''' therefore turns every X word in the output into a Y word.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Machine axis used for the X moves.")>
    Public Property g_X_Axis As enmXYZ = enmXYZ.X
    <Category("a Fabrication Settings"), Description("Machine axis used for the Y moves.")>
    Public Property g_Y_Axis As enmXYZ = enmXYZ.Y
    <Category("a Fabrication Settings"), Description("Machine axis used for the Z moves.")>
    Public Property g_Z_Axis As enmXYZ = enmXYZ.Z
    <Category("a Fabrication Settings"), Description("Arc center word for X.")>
    Public Property h_I_Axis As enmIJK = enmIJK.I
    <Category("a Fabrication Settings"), Description("Arc center word for Y.")>
    Public Property h_J_Axis As enmIJK = enmIJK.J
    <Category("a Fabrication Settings"), Description("Arc center word for Z.")>
    Public Property h_K_Axis As enmIJK = enmIJK.K
    <Category("a Fabrication Settings"), Description("Inverse time feed (G93) on rotary moves.")>
    Public Property h_Use_G93 As Boolean
    ''' <summary>
    ''' When True, signZ is empty and Z values count from the blank radius. A 4.0 blank with 0.1
    ''' clearance rapids to Z2.1000. When False, the same approach writes the tool zero minus the
    ''' clearance with a leading minus sign.
    ''' </summary>
    <Category("a Fabrication Settings"), Description("Z is measured from the rotary axis; otherwise from the tool zero above the stock.")>
    Public Property i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves As Boolean
    <Category("a Fabrication Settings"), Description("MAZAK: letter of the sequence number a subprogram call jumps to (M98 H...).")>
    Public Property j_Mazak_Subroutine_Letter As String = "H"
#End Region

#Region "Tools, feeds, depths"
    <Category("b Tools"), Description("Diameter of the roughing cutter.")>
    Public Property dblToolDiameterRoughing As Double
    ''' <summary>
    ''' The finish offsets subtract half of this diameter from half the path width. A 1.0 path with
    ''' a 0.75 cutter gives a centre offset of 0.125 before any stock is left.
    ''' </summary>
    <Category("b Tools"), Description("Diameter of the finishing cutter.")>
    Public Property dblToolDiameterFinishing As Double
    <Category("b Tools"), Description("Tool number of the roughing cutter (M6 T).")>
    Public Property intToolNumberRoughing As Integer = 1
    <Category("b Tools"), Description("Tool number of the finishing cutter (M6 T).")>
    Public Property intToolNumberFinishing As Integer = 2
    <Category("b Tools"), Description("Spindle speed for roughing (M3 S).")>
    Public Property intSplindleSpeedRoughing As Integer = 2000
    <Category("b Tools"), Description("Spindle speed for finishing (M3 S).")>
    Public Property intSplindleSpeedFinishing As Integer = 2500
    <Category("c Feeds"), Description("Roughing feed rate.")>
    Public Property dblFeedRateRoughing As Double
    <Category("c Feeds"), Description("Finishing feed rate.")>
    Public Property dblFeedRateFinishing As Double
    <Category("c Feeds"), Description("Feed rate of the Z plunges.")>
    Public Property dblFeedRateZ As Double
    <Category("d Depths and Passes"), Description("Stock left on each wall for finishing.")>
    Public Property dblStockforFinishing As Double
    <Category("d Depths and Passes"), Description("Number of depth cuts for roughing.")>
    Public Property intDepthCutsRoughing As Integer = 3
    ''' <summary>
    ''' A value of zero skips the depth loop in the barrel finish writer, so only the opening rapid
    ''' is written.
    ''' </summary>
    <Category("d Depths and Passes"), Description("Number of depth cuts for finishing.")>
    Public Property intDepthCutsFinishing As Integer = 1
    ''' <summary>
    ''' The pass number becomes the suffix of the subprogram label. In the Generic and HAAS
    ''' numbering it also adds directly to the label number (see strLabel).
    ''' </summary>
    <Category("d Depths and Passes"), Description("Number of finishing passes on each wall (MAZAK reads 1 to 9).")>
    Public Property intNumberofPassesFinishing As Integer = 2
    <Category("e Heights"), Description("Height above the stock the roughing cutter rapids to.")>
    Public Property dblRapidToAboveStockRoughing As Double
    <Category("e Heights"), Description("Height above the stock the finishing cutter rapids to.")>
    Public Property dblRapidToAboveStockFinishing As Double
    <Category("e Heights"), Description("Height of the tool zero above the stock, roughing.")>
    Public Property dblToolZeroAboveStockRoughing As Double
    <Category("e Heights"), Description("Height of the tool zero above the stock, finishing.")>
    Public Property dblToolZeroAboveStockFinishing As Double

    ''' <summary>Feed restated after a G93 subprogram, with G94 back to feed per minute.</summary>
    <Browsable(False)> Public ReadOnly Property FeedRateRoughingNC As String
        Get
            ' Two decimals are kept, so a feed of 10 gives "10.00 G94". Format follows the current
            ' culture's decimal separator.
            Return Format(dblFeedRateRoughing, "#0.00") & " G94"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property FeedRateFinishingNC As String
        Get
            Return Format(dblFeedRateFinishing, "#0.00") & " G94"
        End Get
    End Property
#End Region

#Region "Axis words"
    ''' <summary>
    ''' Enum ToString returns the member name, so this is the letter chosen in g_X_Axis, with
    ''' nothing added.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property cncX As String
        Get
            Return g_X_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncY As String
        Get
            Return g_Y_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncZ As String
        Get
            Return g_Z_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncA As String
        Get
            Return f_Rotary_Table_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncI As String
        Get
            Return h_I_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncJ As String
        Get
            Return h_J_Axis.ToString
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property cncK As String
        Get
            Return h_K_Axis.ToString
        End Get
    End Property
    ''' <summary>
    ''' The writers pass depths as distances below the tool zero, so Z is negative unless Z is
    ''' measured from the rotary axis.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property signZ As String
        Get
            ' A minus sign goes in front of the positive depth the writers format. A depth of 0.35
            ' from the tool zero is written as Z-0.3500.
            Return If(i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves, "", "-")
        End Get
    End Property
#End Region

#Region "Controller NC text"
    ''' <summary>Picks the text of the active controller.</summary>
    Private Function ByController(strGeneric As String, strHaas As String, strMazak As String, strHeidenhain As String) As String
        ' The array literal is indexed by the controller's numeric value. HAAS (1) returns
        ' strHaas, and Heidenhain (3) returns strHeidenhain.
        Return {strGeneric, strHaas, strMazak, strHeidenhain}(a_Machine_Controller)
    End Function

    ''' <summary>Written mid-line too, so every controller ends blocks with the line end alone.</summary>
    <Browsable(False)> Public ReadOnly Property strNCEOB As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' This is empty for every controller. The writers still prepend it to many blocks, so a block
    ''' prefix set here would reach all of them at once.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property strLinePreString As String
        Get
            Return ""
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCCommentStart As String
        Get
            ' A comment text such as RAISE THE CUTTER is written as "* RAISE THE CUTTER" for
            ' Generic, "(RAISE THE CUTTER)" for HAAS and MAZAK, and "; RAISE THE CUTTER" for
            ' Heidenhain.
            Return ByController("* ", "(", "(", "; ")
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCCommentEnd As String
        Get
            Return ByController("", ")", ")", "")
        End Get
    End Property
    ''' <summary>AddLineNumbers splits MAZAK's main program from its subprograms at this text.</summary>
    <Browsable(False)> Public ReadOnly Property strNCEndOfProg As String
        Get
            Return ByController("M30", "M30", "M30", "END PGM ")
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCSubHead As String
        Get
            ' Placed before a label and followed by strNCSubTail, pass 1 of the center finish
            ' reads O1801 for Generic, N1801 for HAAS, (FinishCutCenter1) for MAZAK and LBL
            ' "FinishCutCenter1" for Heidenhain.
            Return ByController("O", "N", "(", "LBL ")
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCSubTail As String
        Get
            Return ByController("", "", ")", "")
        End Get
    End Property
    ''' <summary>MAZAK's call ends in a space: AddLineNumbers puts the jump target after it.</summary>
    <Browsable(False)> Public ReadOnly Property strNCJump As String
        Get
            ' The barrel writer calls strFinishCutCenter with no pass. Val("") is 0, so the call
            ' reads M98 P1800 for Generic, M97 P1800 for HAAS, M98 FinishCutCenter for MAZAK and
            ' CALL LBL "FinishCutCenter" for Heidenhain.
            Return ByController("M98 P", "M97 P", "M98 ", "CALL LBL ")
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCRET As String
        Get
            ' Heidenhain closes a labelled subprogram with LBL 0. The other three controllers
            ' return with M99.
            Return ByController("M99", "M99", "M99", "LBL 0")
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strNCFeedRate As String
        Get
            ' strNCFeedRate, strFeed and strFast all give the same F word for every controller.
            Return "F"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strFeed As String
        Get
            Return "F"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strFast As String
        Get
            Return "F"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strRapid As String
        Get
            Return "G00"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strLinTrav As String
        Get
            Return "G01"
        End Get
    End Property
    ''' <summary>Arc of a climb cut.</summary>
    <Browsable(False)> Public ReadOnly Property strArcIn As String
        Get
            ' G02 is the clockwise arc and G03, from strArcOut, is the counter-clockwise arc. The
            ' barrel finish writer writes these codes as literals.
            Return "G02"
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property strArcOut As String
        Get
            Return "G03"
        End Get
    End Property

    ''' <summary>Rapid move to the given axis words; with "" the bare rapid code.</summary>
    Default Public ReadOnly Property Item(ByVal strAxisWords As String) As String
        Get
            ' No separator is inserted, so the caller supplies any space. The barrel writer passes
            ' " Z-0.9000" and gets "G00 Z-0.9000", while Item("") gives "G00".
            Return strRapid & strAxisWords
        End Get
    End Property
    ''' <summary>
    ''' MoveInAxis and the six functions after it all forward to Item, whatever their names suggest.
    ''' Each returns G00 followed by its argument, and the Optional ones return a bare G00 when
    ''' called with no argument.
    ''' </summary>
    Public Function MoveInAxis(ByVal strAxisWords As String) As String
        Return Item(strAxisWords)
    End Function
    ''' <summary>
    ''' The barrel finish writer uses this for the rapid approach to clearance above the stock
    ''' before each plunge.
    ''' </summary>
    Public Function r_rapidZ(ByVal strAxisWords As String) As String
        Return Item(strAxisWords)
    End Function
    Public Function getNCCoordinates(ByVal strAxisWords As String) As String
        Return Item(strAxisWords)
    End Function
    Public Function strAxisCodes(ByVal strAxisWords As String) As String
        Return Item(strAxisWords)
    End Function
    Public Function d_Rapid_Feed_Key(Optional ByVal strAxisWords As String = "") As String
        Return Item(strAxisWords)
    End Function
    Public Function strXAxisAbsolute(Optional ByVal strAxisWords As String = "") As String
        Return Item(strAxisWords)
    End Function
    Public Function strLineFeedString(Optional ByVal strAxisWords As String = "") As String
        Return Item(strAxisWords)
    End Function
#End Region

#Region "Subprogram labels"
    ''' <summary>
    ''' MAZAK labels are the name and pass, which AddLineNumbers searches for; Heidenhain quotes
    ''' them; Generic and HAAS number them 1000 + 100 × intIndex + pass.
    ''' </summary>
    Private Function strLabel(strName As String, intIndex As Integer, strPass As String) As String
        ' Val reads the leading number of the pass text, so "2" gives 2, and "" or any non-numeric
        ' text gives 0. FinishCutUpperSurface (index 9) pass 2 becomes 1902 for Generic and HAAS.
        ' Numbers stay distinct between labels only while the pass is 0 to 99: index 9 pass 100
        ' gives 2000, the same as index 10 pass 0.
        Return ByController((1000 + intIndex * 100 + CInt(Val(strPass))).ToString, (1000 + intIndex * 100 + CInt(Val(strPass))).ToString,
                            strName & strPass, """" & strName & strPass & """")
    End Function
    ''' <summary>
    ''' Rough labels take indexes 1 to 7 and finish labels 8 to 14. For passes 0 to 99, Generic and
    ''' HAAS numbers therefore fall between 1100 and 2499, and MAZAK and Heidenhain labels differ by
    ''' name.
    ''' </summary>
    Public Function strRoughCutCenter(Optional strPass As String = "") As String
        Return strLabel("RoughCutCenter", 1, strPass)
    End Function
    Public Function strRoughCutUpperSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutUpperSurface", 2, strPass)
    End Function
    Public Function strRoughCutLowerSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutLowerSurface", 3, strPass)
    End Function
    Public Function strRoughCutOuterSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutOuterSurface", 4, strPass)
    End Function
    Public Function strRoughCutInnerSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutInnerSurface", 5, strPass)
    End Function
    Public Function strRoughCutFirstSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutFirstSurface", 6, strPass)
    End Function
    Public Function strRoughCutSecondSurface(Optional strPass As String = "") As String
        Return strLabel("RoughCutSecondSurface", 7, strPass)
    End Function
    ''' <summary>
    ''' Called without a pass, this gives 1800 for Generic and HAAS and the bare name
    ''' FinishCutCenter for MAZAK. That is how the barrel finish writer calls the center cut on
    ''' every offset pass.
    ''' </summary>
    Public Function strFinishCutCenter(Optional strPass As String = "") As String
        Return strLabel("FinishCutCenter", 8, strPass)
    End Function
    Public Function strFinishCutUpperSurface(Optional strPass As String = "") As String
        Return strLabel("FinishCutUpperSurface", 9, strPass)
    End Function
    Public Function strFinishCutLowerSurface(Optional strPass As String = "") As String
        ' The barrel finish writer calls this with the pass number, so each offset pass of the
        ' lower wall jumps to its own subprogram, such as FinishCutLowerSurface2 or 2002.
        Return strLabel("FinishCutLowerSurface", 10, strPass)
    End Function
    Public Function strFinishCutOuterSurface(Optional strPass As String = "") As String
        Return strLabel("FinishCutOuterSurface", 11, strPass)
    End Function
    Public Function strFinishCutInnerSurface(Optional strPass As String = "") As String
        Return strLabel("FinishCutInnerSurface", 12, strPass)
    End Function
    Public Function strFinishCutFirstSurface(Optional strPass As String = "") As String
        Return strLabel("FinishCutFirstSurface", 13, strPass)
    End Function
    Public Function strFinishCutSecondSurface(Optional strPass As String = "") As String
        Return strLabel("FinishCutSecondSurface", 14, strPass)
    End Function
#End Region

End Class
