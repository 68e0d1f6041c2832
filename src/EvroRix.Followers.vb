' Describes a cam follower whose size is held as one stored length, slot 0 of m_dblStreamCF, and
' derives every other dimension from it. Follower_Size_Nominal and Follower_Size_Dimensional both
' turn text into that length. The nominal getter turns the length back into a standard label by
' rounding it to four decimals and matching it against the imperial and metric sizes.
' dblFollowerDiameter, sngRollerWidth, sngStudDiameter and sngStudLength then look that label up
' in parallel tables, so a standard size needs the same spelling in every table and in
' GetFractionalSize. A length that matches no label lands in Case Else branches that scale the
' diameter instead, and the heavy-stud flag chooses between two stud-diameter tables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Marked Serializable, so the private fields travel with the instance. The label a user picks is
''' not kept as text: it is rebuilt from slot 0 of m_dblStreamCF each time it is read.
''' </summary>
<Serializable()> <System.ComponentModel.DefaultProperty("Cam_Standard")> Public Class CamFollowers
    Inherits Materials


    Dim m_blnCrowned As Boolean = True
    ''' <summary>
    ''' Backing field for Metric. The size lookups below choose metric rows from the label text, not
    ''' from this flag.
    ''' </summary>
    Dim m_blnMetric As Boolean = False

    ''' <summary>
    ''' Backing field shared by Heavy_Stud and blnHeavyStud. False sends sngStudDiameter to its
    ''' standard table.
    ''' </summary>
    Private m_blnHeavyStud As Boolean = False
    Public Enum Stud_Type

        Standard
        Eccentric
        Heavy_Stud
    End Enum

    'local variable(s) to hold property value(s)
    Dim m_strFollowerSize As String = "1-1/4"

    '4/20/11 TM#10046
    Dim m_intStreamCF(9) As Integer
    ''' <summary>
    ''' Slot 0 is the backing store of dblFollowerDiameterDimensional. Starting it at 1.25 * Inch
    ''' makes a new follower read back as "1-1/4" through the nominal getter. The other nine slots
    ''' start at 0.
    ''' </summary>
    Dim m_dblStreamCF() As Double = {1.25 * Inch, 0, 0, 0, 0, 0, 0, 0, 0, 0}
    Dim m_strStreamCF() As String = {"", "", "", "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Grid-visible form of the heavy-stud flag. It goes through blnHeavyStud instead of
    ''' m_blnHeavyStud directly, so both properties always agree. The flag changes only
    ''' sngStudDiameter, and only for imperial labels, because the metric rows are the same in both
    ''' of its tables.
    ''' </summary>
    <System.ComponentModel.Category("c Follower Data")> <System.ComponentModel.Description(".")> Public Property Heavy_Stud() As Boolean
        Get
            ' Assigning to the property name sets the Get's return value in VB.
            Heavy_Stud = blnHeavyStud
        End Get
        Set(ByVal value As Boolean)
            blnHeavyStud = value
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the property grid. It stores and returns m_blnMetric with no side effects, so
    ''' setting it does not convert or reset the follower size.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Metric() As Boolean
        Get
            Metric = m_blnMetric
        End Get
        Set(value As Boolean)
            m_blnMetric = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden wrapper over m_blnHeavyStud. sngStudDiameter reads this property to choose its heavy
    ''' or standard table.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property blnHeavyStud() As Boolean
        Get
            blnHeavyStud = m_blnHeavyStud
        End Get
        Set(ByVal value As Boolean)
            m_blnHeavyStud = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the working diameter. A nonzero stored length wins outright, so a custom size such as
    ''' 1.3 * Inch comes back unchanged even though it matches no label. Only a stored 0 reaches the
    ''' Select. The nominal getter then returns m_strFollowerSize, "1-1/4" from its initialiser, so
    ''' the result is 1.25 * Inch. The Double expressions are narrowed to Single implicitly, which
    ''' Option Strict Off permits.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> ReadOnly Property dblFollowerDiameter() As Single
        Get
            'Default to "User-defined" value if non-zero
            If dblFollowerDiameterDimensional <> 0 Then
                ' Returned before any table lookup, so the Select below serves only the
                ' stored-zero case.
                Return dblFollowerDiameterDimensional
            Else
                'otherwise, get from Strings
                Select Case Follower_Size_Nominal

                    ' Case labels must match the nominal getter's return strings exactly,
                    ' including forms such as "1.00" and "2.00", or the lookup falls through to
                    ' Case Else.
                    Case "1/2"
                        ' Each imperial row is the label's fraction in inches scaled by Inch; for
                        ' example "1-3/8" is 1.375 * Inch.
                        Return 0.5 * Inch
                    Case "9/16"
                        Return 0.5625 * Inch
                    Case "5/8"
                        Return 0.625 * Inch
                    Case "11/16"
                        Return 0.6875 * Inch
                    Case "3/4"
                        Return 0.75 * Inch
                    Case "7/8"
                        Return 0.875 * Inch
                    Case "1.00"
                        Return 1 * Inch
                    Case "1-1/8"
                        Return 1.125 * Inch
                    Case "1-1/4"
                        Return 1.25 * Inch
                    Case "1-3/8"
                        Return 1.375 * Inch
                    Case "1-1/2"
                        Return 1.5 * Inch
                    Case "1-5/8"
                        Return 1.625 * Inch
                    Case "1-3/4"
                        Return 1.75 * Inch
                    Case "1-7/8"
                        Return 1.875 * Inch
                    Case "2.00"
                        Return 2 * Inch
                    Case "2-1/4"
                        Return 2.25 * Inch
                    Case "2-1/2"
                        Return 2.5 * Inch
                    Case "2-3/4"
                        Return 2.75 * Inch
                    Case "3.00"
                        Return 3 * Inch

                    Case "3-1/4"
                        Return 3.25 * Inch
                    Case "3-1/2"
                        Return 3.5 * Inch
                    Case "4.00"
                        Return 4 * Inch
                    Case "5.00"
                        Return 5 * Inch
                    Case "6.00"
                        Return 6 * Inch
                    Case "7.00"
                        Return 7 * Inch
                    Case "8.00"
                        Return 8 * Inch
                    Case "9.00"
                        Return 9 * Inch
                    Case "10.00"
                        Return 10 * Inch

                    ' Metric rows hold millimetres divided by 25.4 and then scaled by Inch like
                    ' the imperial rows: 13 / 25.4 = 0.51181...
                    Case "13mm" '  13 Millimeters
                        Return 0.51181102362204725 * Inch
                    Case "16mm" '  16 Millimeters
                        Return 0.62992125984251968 * Inch
                    Case "19mm" '  19 Millimeters
                        Return 0.74803149606299213 * Inch
                    Case "22mm" '  22 Millimeters
                        Return 0.86614173228346458 * Inch
                    Case "26mm" '  26 Millimeters
                        Return 1.0236220472440944 * Inch
                    Case "30mm" '  30 Millimeters
                        Return 1.1811023622047245 * Inch
                    Case "32mm" '  32 Millimeters
                        Return 1.2598425196850394 * Inch
                    Case "35mm" '  35 Millimeters
                        Return 1.3779527559055118 * Inch
                    Case "40mm" '  40 Millimeters
                        Return 1.5748031496062993 * Inch
                    Case "47mm" '  47 Millimeters
                        Return 1.8503937007874016 * Inch
                    Case "52mm" '  52 Millimeters
                        Return 2.0472440944881889 * Inch
                    Case "62mm" '  62 Millimeters
                        Return 2.4409448818897639 * Inch
                    Case "72mm" '  72 Millimeters
                        Return 2.8346456692913389 * Inch
                    Case "80mm" '  80 Millimeters
                        Return 3.1496062992125986 * Inch
                    Case "85mm" '  85 Millimeters
                        Return 3.3464566929133861 * Inch
                    Case "90mm" '  90 Millimeters
                        Return 3.5433070866141736 * Inch
                    ' Reached only when the stored length is 0 and m_strFollowerSize names no row,
                    ' so in that case it returns that 0.
                    Case Else

                        'Default should never be reached - If so, Edit list and FindEdit for desired size
                        Return dblFollowerDiameterDimensional
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Looks up roller width by the nominal label, not by the stored length. Up to "3-1/4",
    ''' imperial sizes pair up and share a width; for example "1-1/4" and "1-3/8" both give 0.75 *
    ''' Inch. A custom length makes the nominal getter return formatted text, which lands in Case
    ''' Else.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> ReadOnly Property sngRollerWidth() As Single 'TM5079
        Get
            Select Case Follower_Size_Nominal

                Case "1/2"
                    Return 0.375 * Inch
                Case "9/16"
                    Return 0.375 * Inch
                Case "5/8"
                    Return 0.4375 * Inch
                Case "11/16"
                    Return 0.4375 * Inch
                Case "3/4"
                    Return 0.5 * Inch
                Case "7/8"
                    Return 0.5 * Inch
                Case "1.00"
                    Return 0.625 * Inch
                Case "1-1/8"
                    Return 0.625 * Inch
                Case "1-1/4"
                    Return 0.75 * Inch
                Case "1-3/8"
                    Return 0.75 * Inch
                Case "1-1/2"
                    Return 0.875 * Inch
                Case "1-5/8"
                    Return 0.875 * Inch
                Case "1-3/4"
                    Return 1 * Inch
                Case "1-7/8"
                    Return 1 * Inch
                Case "2.00"
                    Return 1.25 * Inch
                Case "2-1/4"
                    Return 1.25 * Inch
                Case "2-1/2"
                    Return 1.5 * Inch
                Case "2-3/4"
                    Return 1.5 * Inch
                Case "3.00"
                    Return 1.75 * Inch

                Case "3-1/4"
                    Return 1.75 * Inch
                Case "3-1/2"
                    Return 2 * Inch
                ' From "4.00" upward the width grows by 0.5 * Inch per inch of diameter, ending at
                ' 5.25 * Inch for "10.00".
                Case "4.00"
                    Return 2.25 * Inch
                Case "5.00"
                    Return 2.75 * Inch
                Case "6.00"
                    Return 3.25 * Inch
                Case "7.00"
                    Return 3.75 * Inch
                Case "8.00"
                    Return 4.25 * Inch
                Case "9.00"
                    Return 4.75 * Inch
                Case "10.00"
                    Return 5.25 * Inch

                Case "13mm" '  13 Millimeters
                    Return 0.35433070866141736 * Inch
                Case "16mm" '  16 Millimeters
                    Return 0.43307086614173229 * Inch
                Case "19mm" '  19 Millimeters
                    Return 0.43307086614173229 * Inch
                Case "22mm" '  22 Millimeters
                    Return 0.47244094488188976 * Inch
                Case "26mm" '  26 Millimeters
                    Return 0.47244094488188976 * Inch
                Case "30mm" '  30 Millimeters
                    Return 0.55118110236220474 * Inch
                Case "32mm" '  32 Millimeters
                    Return 0.55118110236220474 * Inch
                Case "35mm" '  35 Millimeters
                    Return 0.70866141732283472 * Inch
                Case "40mm" '  40 Millimeters
                    Return 0.78740157480314965 * Inch
                Case "47mm" '  47 Millimeters
                    Return 0.94488188976377951 * Inch
                Case "52mm" '  52 Millimeters
                    Return 0.94488188976377951 * Inch
                Case "62mm" '  62 Millimeters
                    Return 1.1417322834645669 * Inch
                Case "72mm" '  72 Millimeters
                    Return 1.1417322834645669 * Inch
                Case "80mm" '  80 Millimeters
                    Return 1.3779527559055118 * Inch
                Case "85mm" '  85 Millimeters
                    Return 1.3779527559055118 * Inch
                Case "90mm" '  90 Millimeters
                    Return 1.3779527559055118 * Inch
                ' Fallback for custom or unrecognised labels: half the diameter, so a custom 1.3 *
                ' Inch follower gets 0.65 * Inch.
                Case Else

                    'Default should never be reached - If so, Edit list and FindEdit for desired size
                    Return dblFollowerDiameter * 0.5
            End Select
        End Get
    End Property

    '4/13/2010 - TM [#8458]
    <System.ComponentModel.Browsable(False)> ReadOnly Property sngStudDiameter() As Single 'TM5079
        Get
            ' Stud diameter depends on both the heavy-stud flag and the nominal label. For
            ' "1-1/4", heavy gives 0.75 * Inch and standard gives 0.5 * Inch. The Boolean has only
            ' True and False, so one of the two branches always returns.
            Select Case blnHeavyStud
                Case True
                    '================================
                    '2nd Batch - All separated
                    '================================
                    Select Case Follower_Size_Nominal

                        ' From "5/8" upward, heavy imperial studs equal the roller widths in
                        ' sngRollerWidth row for row. "1/2" and "9/16" are the exception at 0.25 *
                        ' Inch, where the roller is 0.375 * Inch.
                        Case "1/2"
                            Return 0.25 * Inch
                        Case "9/16"
                            Return 0.25 * Inch
                        Case "5/8"
                            Return 0.4375 * Inch
                        Case "11/16"
                            Return 0.4375 * Inch
                        Case "3/4"
                            Return 0.5 * Inch
                        Case "7/8"
                            Return 0.5 * Inch
                        Case "1.00"
                            Return 0.625 * Inch
                        Case "1-1/8"
                            Return 0.625 * Inch
                        Case "1-1/4"
                            Return 0.75 * Inch
                        Case "1-3/8"
                            Return 0.75 * Inch
                        Case "1-1/2"
                            Return 0.875 * Inch
                        Case "1-5/8"
                            Return 0.875 * Inch
                        Case "1-3/4"
                            Return 1 * Inch
                        Case "1-7/8"
                            Return 1 * Inch
                        Case "2.00"
                            Return 1.25 * Inch
                        Case "2-1/4"
                            Return 1.25 * Inch
                        Case "2-1/2"
                            Return 1.5 * Inch
                        Case "2-3/4"
                            Return 1.5 * Inch
                        Case "3.00"
                            Return 1.75 * Inch

                        Case "3-1/4"
                            Return 1.75 * Inch
                        Case "3-1/2"
                            Return 2 * Inch
                        Case "4.00"
                            Return 2.25 * Inch
                        Case "5.00"
                            Return 2.75 * Inch
                        Case "6.00"
                            Return 3.25 * Inch
                        Case "7.00"
                            Return 3.75 * Inch
                        Case "8.00"
                            Return 4.25 * Inch
                        Case "9.00"
                            Return 4.75 * Inch
                        Case "10.00"
                            Return 5.25 * Inch

                        ' These metric values repeat row for row in the standard branch, so the
                        ' heavy-stud flag has no effect for metric labels.
                        Case "13mm" ' millimeter  13
                            Return 0.19685039370078741 * Inch
                        Case "16mm" ' millimeter  16
                            Return 0.23622047244094488 * Inch
                        Case "19mm" '  19 Millimeters
                            Return 0.31496062992125984 * Inch
                        Case "22mm" ' millimeter  22
                            Return 0.39370078740157477 * Inch
                        Case "26mm" '  26 Millimeters
                            Return 0.39370078740157477 * Inch
                        Case "30mm" ' millimeter  30
                            Return 0.47244094488188976 * Inch
                        Case "32mm" '  32 Millimeters
                            Return 0.47244094488188976 * Inch
                        Case "35mm" '  35 Millimeters
                            Return 0.62992125984251968 * Inch
                        Case "40mm" '  40 Millimeters
                            Return 0.70866141732283472 * Inch
                        Case "47mm" '  47 Millimeters
                            Return 0.78740157480314965 * Inch
                        Case "52mm" '  52 Millimeters
                            Return 0.78740157480314965 * Inch
                        Case "62mm" '  62 Millimeters
                            Return 0.94488188976377951 * Inch
                        Case "72mm" '  72 Millimeters
                            Return 0.94488188976377951 * Inch
                        Case "80mm" '  80 Millimeters
                            Return 1.1811023622047245 * Inch
                        Case "85mm" '  85 Millimeters
                            Return 1.1811023622047245 * Inch
                        Case "90mm" '  90 Millimeters
                            Return 1.1811023622047245 * Inch
                        ' Custom or unrecognised labels get 30% of the diameter; for example 1.3 *
                        ' Inch gives 0.39 * Inch. The standard branch uses the same rule.
                        Case Else

                            'Default should never be reached - If so, Edit list and FindEdit for desired size
                            Return dblFollowerDiameter * 0.3
                    End Select
                    '================================
                Case False

                    '================================
                    Select Case Follower_Size_Nominal

                        ' Standard studs are one step thinner than the heavy table for each size;
                        ' for example "2.00" gives 0.875 * Inch here against 1.25 * Inch when
                        ' heavy.
                        Case "1/2"
                            Return 0.19 * Inch
                        Case "9/16"
                            Return 0.19 * Inch
                        Case "5/8"
                            Return 0.25 * Inch
                        Case "11/16"
                            Return 0.25 * Inch
                        Case "3/4"
                            Return 0.375 * Inch
                        Case "7/8"
                            Return 0.375 * Inch
                        Case "1.00"
                            Return 0.4375 * Inch
                        Case "1-1/8"
                            Return 0.4375 * Inch
                        Case "1-1/4"
                            Return 0.5 * Inch
                        Case "1-3/8"
                            Return 0.5 * Inch
                        Case "1-1/2"
                            Return 0.625 * Inch
                        Case "1-5/8"
                            Return 0.625 * Inch
                        Case "1-3/4"
                            Return 0.75 * Inch
                        Case "1-7/8"
                            Return 0.75 * Inch
                        Case "2.00"
                            Return 0.875 * Inch
                        Case "2-1/4"
                            Return 0.875 * Inch
                        Case "2-1/2"
                            Return 1 * Inch
                        Case "2-3/4"
                            Return 1 * Inch
                        Case "3.00"
                            Return 1.25 * Inch

                        Case "3-1/4"
                            Return 1.25 * Inch
                        Case "3-1/2"
                            Return 1.375 * Inch
                        Case "4.00"
                            Return 1.5 * Inch
                        Case "5.00"
                            Return 2 * Inch
                        Case "6.00"
                            Return 2.5 * Inch
                        Case "7.00"
                            Return 3 * Inch
                        Case "8.00"
                            Return 3.25 * Inch
                        Case "9.00"
                            Return 3.75 * Inch
                        Case "10.00"
                            Return 4.25 * Inch

                        ' Same metric values as the heavy branch.
                        Case "13mm" ' millimeter  13
                            Return 0.19685039370078741 * Inch
                        Case "16mm" ' millimeter  16
                            Return 0.23622047244094488 * Inch
                        Case "19mm" '  19 Millimeters
                            Return 0.31496062992125984 * Inch
                        Case "22mm" ' millimeter  22
                            Return 0.39370078740157477 * Inch
                        Case "26mm" '  26 Millimeters
                            Return 0.39370078740157477 * Inch
                        Case "30mm" ' millimeter  30
                            Return 0.47244094488188976 * Inch
                        Case "32mm" '  32 Millimeters
                            Return 0.47244094488188976 * Inch
                        Case "35mm" '  35 Millimeters
                            Return 0.62992125984251968 * Inch
                        Case "40mm" '  40 Millimeters
                            Return 0.70866141732283472 * Inch
                        Case "47mm" '  47 Millimeters
                            Return 0.78740157480314965 * Inch
                        Case "52mm" '  52 Millimeters
                            Return 0.78740157480314965 * Inch
                        Case "62mm" '  62 Millimeters
                            Return 0.94488188976377951 * Inch
                        Case "72mm" '  72 Millimeters
                            Return 0.94488188976377951 * Inch
                        Case "80mm" '  80 Millimeters
                            Return 1.1811023622047245 * Inch
                        Case "85mm" '  85 Millimeters
                            Return 1.1811023622047245 * Inch
                        Case "90mm" '  90 Millimeters
                            Return 1.1811023622047245 * Inch
                        ' Same 30% fallback as the heavy branch, so a custom size's stud diameter
                        ' ignores the heavy-stud flag.
                        Case Else

                            'Default should never be reached - If so, Edit list and FindEdit for desired size
                            Return dblFollowerDiameter * 0.3
                    End Select
                    '================================
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Stud length by nominal label. Sizes pair up through "3-1/4" (for example "1-1/2" and "1-5/8"
    ''' both give 1.5 * Inch), while "3-1/2" through "10.00" each have their own value. It does not
    ''' read the heavy-stud flag, so heavy and standard studs of one size share a length.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> ReadOnly Property sngStudLength() As Single 'TM5079
        Get
            Select Case Follower_Size_Nominal

                Case "1/2"
                    Return 0.625 * Inch
                Case "9/16"
                    Return 0.625 * Inch
                Case "5/8"
                    Return 0.75 * Inch
                Case "11/16"
                    Return 0.75 * Inch
                Case "3/4"
                    Return 0.875 * Inch
                Case "7/8"
                    Return 0.875 * Inch
                Case "1.00"
                    Return 1 * Inch
                Case "1-1/8"
                    Return 1 * Inch
                Case "1-1/4"
                    Return 1.25 * Inch
                Case "1-3/8"
                    Return 1.25 * Inch
                Case "1-1/2"
                    Return 1.5 * Inch
                Case "1-5/8"
                    Return 1.5 * Inch
                Case "1-3/4"
                    Return 1.75 * Inch
                Case "1-7/8"
                    Return 1.75 * Inch
                Case "2.00"
                    Return 2 * Inch
                Case "2-1/4"
                    Return 2 * Inch
                Case "2-1/2"
                    Return 2.25 * Inch
                Case "2-3/4"
                    Return 2.25 * Inch
                Case "3.00"
                    Return 2.5 * Inch

                Case "3-1/4"
                    Return 2.5 * Inch
                Case "3-1/2"
                    Return 2.75 * Inch
                Case "4.00"
                    Return 3.5 * Inch
                Case "5.00"
                    Return 5.0625 * Inch
                Case "6.00"
                    Return 6 * Inch
                Case "7.00"
                    Return 7.6875 * Inch
                Case "8.00"
                    Return 8.5 * Inch
                Case "9.00"
                    Return 9.5 * Inch
                Case "10.00"
                    Return 10 * Inch

                ' Metric stud lengths, like the imperial ones, do not depend on the heavy-stud
                ' flag.
                Case "13mm" ' millimeter  13
                    Return 0.51181102362204725 * Inch
                Case "16mm" ' millimeter  16
                    Return 0.62992125984251968 * Inch
                Case "19mm" '  19 Millimeters
                    Return 0.78740157480314965 * Inch
                Case "22mm" ' millimeter  22
                    Return 0.90551181102362199 * Inch
                Case "26mm" '  26 Millimeters
                    Return 0.90551181102362199 * Inch
                Case "30mm" ' millimeter  30
                    Return 0.98425196850393704 * Inch
                Case "32mm" '  32 Millimeters
                    Return 0.98425196850393704 * Inch
                Case "35mm" '  35 Millimeters
                    Return 1.2795275590551183 * Inch
                Case "40mm" '  40 Millimeters
                    Return 1.4370078740157481 * Inch
                Case "47mm" '  47 Millimeters
                    Return 1.5944881889763778 * Inch
                Case "52mm" '  52 Millimeters
                    Return 1.5944881889763778 * Inch
                Case "62mm" '  62 Millimeters
                    Return 1.9488188976377954 * Inch
                Case "72mm" '  72 Millimeters
                    Return 1.9488188976377954 * Inch
                Case "80mm" '  80 Millimeters
                    Return 2.4803149606299213 * Inch
                Case "85mm" '  85 Millimeters
                    Return 2.4803149606299213 * Inch
                Case "90mm" '  90 Millimeters
                    Return 2.4803149606299213 * Inch
                ' Fallback sets the stud length equal to the diameter, so a custom 1.3 * Inch
                ' follower gets 1.3 * Inch.
                Case Else

                    'Default should never be reached - If so, Edit list and FindEdit for desired size

                    Return dblFollowerDiameter

            End Select
        End Get
    End Property

    '5/2/11 TM#9914
    '4/2/12 TM#15432
    <System.ComponentModel.TypeConverterAttribute(GetType(CamFollowerSizeConverter))> <System.ComponentModel.Category("c Follower Data")> <System.ComponentModel.Description(".")> Public Property Follower_Size_Nominal() As String

        'The Nominal size best reflects the size, scaling and choice
        'so it is listed as the current value and setting this value
        'Inorder to get the nominal value to be set this way, it must be an accepted standard.
        Get
            ' The label is rebuilt from the stored length on every read. Setting "1-1/4" and
            ' reading it back works only because 1.25 * Inch rounds to the same value as the
            ' "1-1/4" key.
            Dim dblCurFollowerDimensionalRounded As Double
            ' The stored length and every key are both rounded to four decimals with Math.Round,
            ' which rounds midpoints to even by default. A metric length parsed to four decimals
            ' therefore still meets its key despite the long literal.
            dblCurFollowerDimensionalRounded = Math.Round(dblFollowerDiameterDimensional, 4)

            ' VB allows computed Case expressions. They are tested top to bottom, and the first
            ' equal one wins.
            Select Case dblCurFollowerDimensionalRounded

                ' A stored 0 means no explicit length, so the default label m_strFollowerSize is
                ' shown. Nothing in this file assigns that field after its "1-1/4" initialiser.
                Case 0
                    Return m_strFollowerSize
                Case Math.Round((0.5 * Inch), 4)
                    Return "1/2"
                Case Math.Round((0.5625 * Inch), 4)
                    Return "9/16"
                Case Math.Round((0.625 * Inch), 4)
                    Return "5/8"
                Case Math.Round((0.6875 * Inch), 4)
                    Return "11/16"
                Case Math.Round((0.75 * Inch), 4)
                    Return "3/4"
                Case Math.Round((0.875 * Inch), 4)
                    Return "7/8"
                Case Math.Round((1.0 * Inch), 4)
                    Return "1.00"
                Case Math.Round((1.125 * Inch), 4)
                    Return "1-1/8"
                Case Math.Round((1.25 * Inch), 4)
                    Return "1-1/4"
                Case Math.Round((1.375 * Inch), 4)
                    Return "1-3/8"
                Case Math.Round((1.5 * Inch), 4)
                    Return "1-1/2"
                Case Math.Round((1.625 * Inch), 4)
                    Return "1-5/8"
                Case Math.Round((1.75 * Inch), 4)
                    Return "1-3/4"
                Case Math.Round((1.875 * Inch), 4)
                    Return "1-7/8"
                Case Math.Round((2.0 * Inch), 4)
                    Return "2.00"
                Case Math.Round((2.25 * Inch), 4)
                    Return "2-1/4"
                Case Math.Round((2.5 * Inch), 4)
                    Return "2-1/2"
                Case Math.Round((2.75 * Inch), 4)
                    Return "2-3/4"
                Case Math.Round((3.0 * Inch), 4)
                    Return "3.00"

                Case Math.Round((3.25 * Inch), 4)
                    Return "3-1/4"
                Case Math.Round((3.5 * Inch), 4)
                    Return "3-1/2"
                Case Math.Round((4.0 * Inch), 4)
                    Return "4.00"
                Case Math.Round((5.0 * Inch), 4)
                    Return "5.00"
                Case Math.Round((6.0 * Inch), 4)
                    Return "6.00"
                Case Math.Round((7.0 * Inch), 4)
                    Return "7.00"
                Case Math.Round((8.0 * Inch), 4)
                    Return "8.00"
                Case Math.Round((9.0 * Inch), 4)
                    Return "9.00"
                Case Math.Round((10.0 * Inch), 4)
                    Return "10.00"

                ' Some literals here carry fewer digits than their matches in the other tables.
                ' The four-decimal rounding makes the keys agree anyway.
                Case Math.Round((0.51181102362204725 * Inch), 4) '  13 Millimeters
                    Return "13mm"
                Case Math.Round((0.62992125984251968 * Inch), 4) '  16 Millimeters
                    Return "16mm"
                Case Math.Round((0.74803149606299213 * Inch), 4) '  19 Millimeters
                    Return "19mm"
                Case Math.Round((0.86614173228346458 * Inch), 4) '  22 Millimeters
                    Return "22mm"
                Case Math.Round((1.0236220472440944 * Inch), 4) '  26 Millimeters
                    Return "26mm"
                Case Math.Round((1.1811023622047245 * Inch), 4) '  30 Millimeters
                    Return "30mm"
                Case Math.Round((1.2598425196850394 * Inch), 4) '  32 Millimeters
                    Return "32mm"
                Case Math.Round((1.3779527559055118 * Inch), 4) '  35 Millimeters
                    Return "35mm"
                Case Math.Round((1.5748031496062993 * Inch), 4) '  40 Millimeters
                    Return "40mm"
                Case Math.Round((1.8503937007874016 * Inch), 4) '  47 Millimeters
                    Return "47mm"
                Case Math.Round((2.047244094488189 * Inch), 4) '  52 Millimeters
                    Return "52mm"
                Case Math.Round((2.440944881889764 * Inch), 4) '  62 Millimeters
                    Return "62mm"
                Case Math.Round((2.834645669291339 * Inch), 4) '  72 Millimeters
                    Return "72mm"
                Case Math.Round((3.1496062992125986 * Inch), 4) '  80 Millimeters
                    Return "80mm"
                Case Math.Round((3.346456692913386 * Inch), 4) '  85 Millimeters
                    Return "85mm"
                Case Math.Round((3.5433070866141736 * Inch), 4) '  90 Millimeters
                    Return "90mm"

                ' A length that matches no key, for example 1.3 * Inch, comes back as text
                ' formatted with strDecimals and LengthUnits. The size tables then see that text
                ' and take their Case Else fallbacks.
                Case Else

                    'Default should never be reached - If so, Edit list and FindEdit for desired size
                    Return Format(dblFollowerDiameterDimensional, strDecimals & LengthUnits)

            End Select
        End Get

        Set(ByVal Value As String)
            'TM9914, TM10044, TM10040
            Dim dblTempSize As Double = GetFractionalSize(Value)

            ' Starts False, so if ExtractLinearValue leaves it unset, the input is ignored and the
            ' stored length stays as it was.
            Dim blnIsValid As Boolean

            ' GetFractionalSize returns 0 for any text that is not a known label. A 0 here sends
            ' free text, such as a typed length, to ExtractLinearValue, while a known label skips
            ' parsing and is stored directly.
            If dblTempSize = 0 Then

                ' Called with 4 and LengthUnits. The code then reads dblTempSize and blnIsValid as
                ' the parsed length and its validity.
                ExtractLinearValue(Value, dblTempSize, 4, LengthUnits, blnIsValid)

                If blnIsValid Then
                    ' Zero is accepted and clears the stored length, after which the getters fall
                    ' back to m_strFollowerSize and its 1.25 * Inch. Negative values are dropped
                    ' without any error.
                    If dblTempSize >= 0 Then ' As a linear value, anything less than 0 is invalid. - 11/2/11 changed to >= from >
                        dblFollowerDiameterDimensional = dblTempSize
                    End If
                End If
            Else
                ' Only the length is stored, never Value, so the label read back is whatever the
                ' getter's rounding match produces.
                dblFollowerDiameterDimensional = dblTempSize
            End If
        End Set
    End Property

    'Added 4/20/11 TM#9914
    Private Function GetFractionalSize(ByVal strIN As String) As Double

        ' InStr returns a 1-based position or 0. Any text containing "mm" is searched only in the
        ' metric table, and anything else only in the imperial table, where an empty string
        ' returns 0.
        If InStr(strIN, "mm") > 0 Then
            Select Case strIN

                Case "13mm" '  13 Millimeters
                    Return 0.51181102362204725 * Inch
                Case "16mm" '  16 Millimeters
                    Return 0.62992125984251968 * Inch
                Case "19mm" '  19 Millimeters
                    Return 0.74803149606299213 * Inch
                Case "22mm" '  22 Millimeters
                    Return 0.86614173228346458 * Inch
                Case "26mm" '  26 Millimeters
                    Return 1.0236220472440944 * Inch
                Case "30mm" '  30 Millimeters
                    Return 1.1811023622047245 * Inch
                Case "32mm" '  32 Millimeters
                    Return 1.2598425196850394 * Inch
                Case "35mm" '  35 Millimeters
                    Return 1.3779527559055118 * Inch
                Case "40mm" '  40 Millimeters
                    Return 1.5748031496062993 * Inch
                Case "47mm" '  47 Millimeters
                    Return 1.8503937007874016 * Inch
                Case "52mm" '  52 Millimeters
                    Return 2.0472440944881889 * Inch
                Case "62mm" '  62 Millimeters
                    Return 2.4409448818897639 * Inch
                Case "72mm" '  72 Millimeters
                    Return 2.8346456692913389 * Inch
                Case "80mm" '  80 Millimeters
                    Return 3.1496062992125986 * Inch
                Case "85mm" '  85 Millimeters
                    Return 3.3464566929133861 * Inch
                Case "90mm" '  90 Millimeters
                    Return 3.5433070866141736 * Inch
                Case Else
                    ' The nominal setter relies on this 0 to fall back to parsing, so text such as
                    ' "25mm" that names no row is handed to ExtractLinearValue.
                    Return 0 'Must Return 0 for unknown sizes
            End Select
        Else

            ' Imperial labels must be spelled exactly as the nominal getter returns them,
            ' including "1.00" rather than "1", or they go to parsing instead.
            Select Case strIN

                Case "1/2"
                    Return 0.5 * Inch
                Case "9/16"
                    Return 0.5625 * Inch
                Case "5/8"
                    Return 0.625 * Inch
                Case "11/16"
                    Return 0.6875 * Inch
                Case "3/4"
                    Return 0.75 * Inch
                Case "7/8"
                    Return 0.875 * Inch
                Case "1.00"
                    Return 1 * Inch
                Case "1-1/8"
                    Return 1.125 * Inch
                Case "1-1/4"
                    Return 1.25 * Inch
                Case "1-3/8"
                    Return 1.375 * Inch
                Case "1-1/2"
                    Return 1.5 * Inch
                Case "1-5/8"
                    Return 1.625 * Inch
                Case "1-3/4"
                    Return 1.75 * Inch
                Case "1-7/8"
                    Return 1.875 * Inch
                Case "2.00"
                    Return 2 * Inch
                Case "2-1/4"
                    Return 2.25 * Inch
                Case "2-1/2"
                    Return 2.5 * Inch
                Case "2-3/4"
                    Return 2.75 * Inch
                Case "3.00"
                    Return 3 * Inch

                Case "3-1/4"
                    Return 3.25 * Inch
                Case "3-1/2"
                    Return 3.5 * Inch
                Case "4.00"
                    Return 4 * Inch
                Case "5.00"
                    Return 5 * Inch
                Case "6.00"
                    Return 6 * Inch
                Case "7.00"
                    Return 7 * Inch
                Case "8.00"
                    Return 8 * Inch
                Case "9.00"
                    Return 9 * Inch
                Case "10.00"
                    Return 10 * Inch

                Case Else
                    ' An unknown text such as "1" also returns 0 here and is then parsed by the
                    ' setter as a length.
                    Return 0
            End Select
        End If
    End Function

    ''' <summary>
    ''' Shows and edits the size as a formatted length rather than a label. This property and
    ''' Follower_Size_Nominal write the same stored slot, so editing one changes what the other
    ''' shows.
    ''' </summary>
    <System.ComponentModel.Category("c Follower Data")> <System.ComponentModel.Description(".")> Public Property Follower_Size_Dimensional() As String
        Get
            ' With nothing stored, it shows the diameter derived from the default label, 1.25 *
            ' Inch, instead of 0.
            If dblFollowerDiameterDimensional = 0 Then
                Return Format(dblFollowerDiameter, strDecimals & LengthUnits)
            Else
                Return Format(dblFollowerDiameterDimensional, strDecimals & LengthUnits)
            End If
        End Get

        Set(ByVal Value As String)
            Dim dblTempSize As Double
            ' Defaults to False, so input is stored only when the parser reports it as valid.
            Dim blnIsValid As Boolean
            ' Unlike the nominal setter, this does not look the text up as a label first. Every
            ' input goes straight to ExtractLinearValue.
            ExtractLinearValue(Value, dblTempSize, 4, LengthUnits, blnIsValid)

            If blnIsValid Then
                ' As in the nominal setter, 0 is stored and clears the size back to the default
                ' label, while negative values are discarded.
                If dblTempSize >= 0 Then ' Should never be less than 0 - as a linear value
                    dblFollowerDiameterDimensional = dblTempSize
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The raw stored length, slot 0 of m_dblStreamCF, where 0 means no explicit size. Both size
    ''' setters write it, and every size getter reads it directly or through Follower_Size_Nominal.
    ''' Assigning it here skips the validity and sign checks that those setters apply.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblFollowerDiameterDimensional() As Double
        Get
            dblFollowerDiameterDimensional = m_dblStreamCF(0)
        End Get
        Set(ByVal Value As Double)
            m_dblStreamCF(0) = Value
        End Set
    End Property


End Class
