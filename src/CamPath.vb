' Holds one cam path's settings and its ordered list of motion segments. It serves them both to a
' property grid, as unit-formatted strings, and to geometry code, as raw Double properties. Grid
' setters parse text with ExtractLinearValue or ExtractDegreeValue, ignore unparsable or
' out-of-range input, and raise IsDirty only when the stored value actually changes. Many getters
' are not plain reads: they look up the blank through Cam_Blank_Name, normalize the path type or
' surface and write it back, compute automatic values when a stored value is zero, and return zero
' or "n/a" when a setting does not apply. When Conjugate_Master_CamPath names another path,
' reading colSegments or Follower_Type copies state from that master, so a conjugate's segments
' are rebuilt on every read.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' The class is serializable, so every field below, including the segment collection and the
''' fabrication object, is part of the path's stored state.
''' </summary>
<Serializable()>
Public Class CamPath
  Inherits CamPathLoadData
  Private m_IsDirty As Boolean = True
  ''' <summary>
  ''' Path type and surface are stored as enum names in strings and compared against PathType or
  ''' PathSurface ToString values, so a name that matches no enum member falls through every branch.
  ''' </summary>
  Private m_enmPathType As String = PathType.Positive.ToString
  Private m_blnClosed As Boolean = False
  Private m_blnPathSegmentsContinuous As Boolean = True
  Private m_enmFollowerType As FollowerType = FollowerType.Translating
  ''' <summary>
  ''' Length defaults are multiples of Inch, so the stored number depends on the unit scale in
  ''' effect when the path is created.
  ''' </summary>
  Private m_dblPathClearance As Double = (1 / 200) * Inch
  Private m_dblPathDepth As Double = (7 / 8) * Inch
  Private m_blnCrownedFollower As Boolean = True
  Private m_dblPivotX As Double = 10 * Inch
  Private m_dblPivotY As Double = 3 * Inch
  Private m_dblArmLength As Double = 11 * Inch
  Private m_dblReactionArm As Double = 8 * Inch
  Private m_dblTranslatingOffset As Double = 0.0#
  Private m_sngX As Single
  Private m_sngY As Single
  Private m_sngZ As Single
  Private m_dblDualFollowerSeparation As Double = 0.0#
  Private m_blnFlipQuadrant As Boolean = False
  ''' <summary>
  ''' Starts as Nothing; the Path_Surface getter chooses and stores a surface on first read.
  ''' </summary>
  Private m_enmPathSurface As String
  ''' <summary>
  ''' A 1-based VB Collection of CamPathSegment. For a conjugate path, the colSegments getter
  ''' overwrites its contents from the master on each read.
  ''' </summary>
  Private m_colSegments As New Collection
  Private m_strCamBlankName As String = ""
  Private m_dblConjugateFollowerCenterDistance As Double = 0.0
  Private m_dblConjugateFollowerAngle As Double = 0.0
  Private m_dblConjugateArmLength As Double = 0.0
  ''' <summary>
  ''' The text "None" marks a path with no master; isConjugate and the conjugate getters test for
  ''' exactly this value.
  ''' </summary>
  Private m_strConjugateMasterCam As String = "None"
  Private m_objFabrication As New Fabrication
  Protected m_strName As String
  ''' <summary>
  ''' Each array has slots 0 to 9. Here m_intStreamP(0) holds visibility (0 means visible) and
  ''' m_intStreamP(1) holds the untie flag (nonzero means untied), so a freshly zeroed array means
  ''' visible and tied.
  ''' </summary>
  Private m_intStreamP(9) As Integer
  Private m_dblStreamP(9) As Double
  Private m_strStreamP() As String = {"", "", "", "", "", "", "", "", "", ""}

  ''' <summary>
  ''' Option defaults are applied before the file is tried, so a failed or absent load still leaves
  ''' controller and axis settings in place.
  ''' </summary>
  Sub New(myName As String)
    m_strName = myName
    With objFabrication
      .a_Machine_Controller = objOptions.Default_MachineController
      .f_Rotary_Table_Axis = objOptions.Default_Rotary_Table_Axis
      .g_X_Axis = objOptions.Default_X_Axis
      .g_Y_Axis = objOptions.Default_Y_Axis
      .g_Z_Axis = objOptions.Default_Z_Axis
      .h_I_Axis = objOptions.Default_I_Axis
      .h_J_Axis = objOptions.Default_J_Axis
      .h_K_Axis = objOptions.Default_K_Axis
    End With
    ' The fabrication defaults file lives in the per-user application data folder and is read with
    ' a SOAP formatter using a File streaming context.
    Dim myFileName As String = Application.UserAppDataPath & "\default.ctxfab"
    Dim objSerializer As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
    If DetermineIfFileExists(myFileName) Then
      Dim objStream As New FileStream(myFileName, FileMode.Open)
      Try
        ' On success the deserialized object replaces the whole Fabrication, discarding every
        ' option default set above. A corrupt file or an object of another type throws inside the
        ' Try and reaches the Catch.
        objFabrication = objSerializer.Deserialize(objStream)
        If objFabrication IsNot Nothing Then
          objFabrication = objFabrication
        End If
      Catch ex As Exception
        ' The stream is not in a Using block, so it is closed here before leaving. objFabrication
        ' keeps the option defaults because the assignment never ran.
        objStream.Close()
        Exit Sub
      End Try
      objStream.Close()
    Else
      ' Without the file, the three linear axes are forced to X, Y and Z over their option
      ' defaults, while the controller, rotary and I/J/K settings from options remain.
      objFabrication.g_X_Axis = enmXYZ.X
      objFabrication.g_Y_Axis = enmXYZ.Y
      objFabrication.g_Z_Axis = enmXYZ.Z
    End If

  End Sub

  ''' <summary>
  ''' For Cylinder, Top and Bottom surfaces, the path must end where it begins. The last end offset
  ''' must equal the first start offset, and the last end angle minus 360 must equal the first start
  ''' angle, both compared after rounding to 4 places. Example: first start 0 degrees, last end 360
  ''' degrees gives 0 = 0, and offsets 1.00004 and 1.0 both round to 1.0000, so the check passes.
  ''' Other surfaces return True without looking at segments.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property isValidForSingleSurface
    Get
      If Path_Surface = PathSurface.Cylinder.ToString _
          Or Path_Surface = PathSurface.Top.ToString _
          Or Path_Surface = PathSurface.Bottom.ToString Then
        ' Index 1 of a VB Collection throws on an empty collection, so these surfaces need at
        ' least one segment here.
        Dim objSegment0 As CamPathSegment = colSegments(1)
        Dim objSegment1 As CamPathSegment = colSegments(colSegments.Count)
        If Not Math.Round(objSegment0.dblStartOffset, 4) = Math.Round(objSegment1.dblEndOffset, 4) Then
          Return False
        End If
        If Not Math.Round(objSegment0.dblStartAngle, 4) = Math.Round(objSegment1.dblEndAngle - 360.0#, 4) Then
          Return False
        End If
      End If
      Return True
    End Get
  End Property
  <Browsable(False)>
  Public Property objFabrication As Fabrication
    Get
      Return m_objFabrication
    End Get
    Set(value As Fabrication)
      m_objFabrication = value
    End Set
  End Property

  <TypeConverter(GetType(CamBlankNameConverter)),
    Category("a Cam Blank Data"),
  Description(".")>
  Public Property Cam_Blank_Name As String
    Get
      Return m_strCamBlankName
    End Get
    Set(value As String)
      m_strCamBlankName = value
    End Set
  End Property


  <TypeConverter(GetType(PathSurfaceConverter)),
    Category("b Path Specifics"),
 Description(".")>
  Public Property Path_Surface As String
    Get
      ' VB string comparison treats Nothing as equal to "", so an unset field takes this branch. A
      ' cylinder blank yields Cylinder; any other blank, or none, yields Upper. The choice is
      ' stored and does not follow later blank changes until the property is set.
      If m_enmPathSurface = "" Then
        If TypeOf objBlank Is CamBlankCylinder Then
          m_enmPathSurface = PathSurface.Cylinder.ToString
        Else
          m_enmPathSurface = PathSurface.Upper.ToString
        End If
      End If
      Return m_enmPathSurface
    End Get
    Set(value As String)
      m_enmPathSurface = value
    End Set
  End Property


  <TypeConverter(GetType(PathTypeConverter)),
    Category("b Path Specifics"),
 Description(".")>
  Public Property Path_Type As String
    Get
      ' The getter normalizes and writes back. On Top or Bottom, only Inside, Outside,
      ' Inside_Surface_Only and Positive survive; any other stored name, for example Upper,
      ' becomes Positive.
      If Path_Surface = PathSurface.Top.ToString Or Path_Surface = PathSurface.Bottom.ToString Then
        If m_enmPathType <> PathType.Inside.ToString Then
          If m_enmPathType <> PathType.Outside.ToString Then
            If m_enmPathType <> PathType.Inside_Surface_Only.ToString Then
              If m_enmPathType <> PathType.Positive.ToString Then
                m_enmPathType = PathType.Positive.ToString
              End If
            End If
          End If
        End If

      ElseIf Path_Surface = PathSurface.Cylinder.ToString Then
        If m_enmPathType <> PathType.Lower.ToString Then
          If m_enmPathType <> PathType.Upper.ToString Then
            If m_enmPathType <> PathType.Positive.ToString Then
            End If
          End If
        End If
        ' On a cylindrical surface, the three inside path types collapse to Positive, and the
        ' change is stored.
        If m_enmPathType = PathType.Inside_Surface_Only.ToString Then
          m_enmPathType = PathType.Positive.ToString
        End If
        If m_enmPathType = PathType.Inside_Positive.ToString Then
          m_enmPathType = PathType.Positive.ToString
        End If
        If m_enmPathType = PathType.Inside_Positive_with_Arc.ToString Then
          m_enmPathType = PathType.Positive.ToString
        End If

      End If
      Return m_enmPathType
    End Get


    Set(value As String)
      m_enmPathType = value
      ' Choosing Inside_Surface_Only on a cylinder blank sets the blank height to the path depth.
      ' The depth is divided by this path's Inch and multiplied by the blank's Inch to rescale it.
      ' This setter does not check how many paths share the blank.
      If value = PathType.Inside_Surface_Only.ToString Then
        ' if this is an inside-surface only cam then set  the blank height to the pathdepth
        Dim objCylinder As CamBlankCylinder = TryCast(objBlank, CamBlankCylinder)
        If objCylinder IsNot Nothing Then
          objCylinder.dblBlankHeight = (dblPathDepth / Inch) * objCylinder.Inch
        End If
      End If
    End Set

  End Property

  <Category("b Path Specifics"),
   Description("If true, requires the path to be 360 degrees and end where it starts.")>
  Public Property Path_Closed As Boolean
    Get
      ' A cube blank always reports an open path; the stored flag is kept and applies again for
      ' other blanks.
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCube Then
        Return False
      Else
        Return m_blnClosed
      End If
    End Get
    Set(value As Boolean)
      m_blnClosed = value
    End Set
  End Property

  <Category("b Path Specifics"),
   Description("If true, the path will be displayed in the graphics window.")>
  Public Property Path_Visible As Boolean
    Get
      ' Visibility is stored inverted in slot 0, so the zero in a new array reads as visible.
      If m_intStreamP(0) = 0 Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(value As Boolean)
      If value = True Then
        m_intStreamP(0) = 0
      Else
        m_intStreamP(0) = 1
      End If
    End Set
  End Property

  <Category("b Path Specifics"),
   Description("If true, requires that each segment start where the previous segment ended.  Set to false for truncated segments.")>
  Public Property Path_Segments_Continuous As Boolean
    Get
      ' This grid property and blnPathSegmentsContinuous share one field.
      Return blnPathSegmentsContinuous
    End Get
    Set(value As Boolean)
      blnPathSegmentsContinuous = value
    End Set
  End Property

  <Browsable(False)>
  Public Property blnUntieConjugatePivotPoint As Boolean
    Get
      ' Reads and writes the same slot as Untie_Conjugate_Pivot_Point; this one is hidden from the
      ' grid for code use.
      If m_intStreamP(1) = 0 Then
        Return False
      Else
        Return True
      End If
    End Get
    Set(value As Boolean)
      If value = True Then
        m_intStreamP(1) = 1
      Else
        m_intStreamP(1) = 0
      End If
    End Set
  End Property

  <Browsable(False)>
  Public Property blnPathSegmentsContinuous As Boolean
    Get
      Return m_blnPathSegmentsContinuous
    End Get
    Set(value As Boolean)
      m_blnPathSegmentsContinuous = value
    End Set
  End Property


  <Browsable(False)>
  Public ReadOnly Property isDualFollower As Boolean
    Get
      ' Goes through the dblDualFollowerSeparation getter, so an oscillating follower on a Top,
      ' Bottom, Upper or Lower surface is never dual. Separations at or below 0.001 count as a
      ' single follower.
      If dblDualFollowerSeparation > 0.001 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property


  <Category("b Path Specifics"),
  Description(".")>
  Public ReadOnly Property Number_of_Segments As Int16
    Get
      Return m_colSegments.Count
    End Get
  End Property

  <Category("c Follower Data"),
  Description(".")>
  Public Property Translating_Offset As String
    Get
      ' Shows "n/a" for oscillating followers, matching dblTranslatingOffset, which returns 0 in
      ' that case. The setter still stores the value.
      If Follower_Type = FollowerType.Oscillating Then
        Return "n/a"
      Else
        Return Format(dblTranslatingOffset, strDecimals & LengthUnits)
      End If
    End Get

    Set(value As String)
      ' Shared setter pattern: ExtractLinearValue fills dblValue and blnGoodInput. Rejected text
      ' leaves the stored value untouched, and IsDirty is raised only when the value differs.
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        If dblTranslatingOffset <> dblValue Then
          IsDirty = True
        End If
        dblTranslatingOffset = dblValue
      End If
    End Set

  End Property

  <Category("d Oscillating Arm Data"),
 Description(".")>
  Public Property Pivot_X As String
    Get
      ' The getter shows dblPivotX, which on Upper and Lower surfaces is derived from
      ' dblLinearStart, while the setter writes the raw field. On those surfaces the shown value
      ' need not be the typed one.
      If Follower_Type = FollowerType.Oscillating Then
        Return Format(dblPivotX, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If

    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        If m_dblPivotX <> dblValue Then
          IsDirty = True
        End If
        m_dblPivotX = dblValue
        ' The segment grid is refreshed after each accepted pivot value, including when the value
        ' is unchanged.
        frmBraleNex.UpdateSegmentGrid()
      End If
    End Set
  End Property

  <Category("d Oscillating Arm Data"),
 Description(".")>
  Public Property Pivot_Y As String
    Get
      If Follower_Type = FollowerType.Oscillating Then
        Return Format(m_dblPivotY, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        If m_dblPivotY <> dblValue Then
          IsDirty = True
        End If
        m_dblPivotY = dblValue
        frmBraleNex.UpdateSegmentGrid()
      End If
    End Set
  End Property

  <Category("d Oscillating Arm Data"),
 Description(".")>
  Public Property Arm_Length As String
    Get
      If Follower_Type = FollowerType.Oscillating Then
        Return Format(m_dblArmLength, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        ' Negative lengths are ignored. Zero is accepted and makes dblArmLength compute an
        ' automatic length on its next read.
        If dblValue >= 0 Then
          If m_dblArmLength <> dblValue Then
            IsDirty = True
          End If
          m_dblArmLength = dblValue
          frmBraleNex.UpdateSegmentGrid()
        End If
      End If
    End Set
  End Property

  <Category("d Oscillating Arm Data"),
 Description(".")>
  Public Property Reaction_Arm_Length As String
    Get
      If Follower_Type = FollowerType.Oscillating Then
        Return Format(m_dblReactionArm, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If

    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        ' Negative values are ignored; unlike the other arm setters, this one does not refresh the
        ' segment grid.
        If dblValue >= 0 Then
          If m_dblReactionArm <> dblValue Then
            IsDirty = True
          End If
          m_dblReactionArm = dblValue
        End If
      End If
    End Set
  End Property

  <Category("d Oscillating Arm Data"),
  Description(".")>
  Public ReadOnly Property X_Pivot_Linear_Travel As String
    Get
      ' Only a cube blank with an oscillating follower has linear pivot travel; every other case
      ' shows "n/a".
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCube Then
        If Follower_Type = FollowerType.Oscillating Then
          Return Format(dblXPivotLinearTravel, strDecimals & LengthUnits)
        Else
          Return "n/a"
        End If
      Else
        Return "n/a"
      End If
    End Get
  End Property


  <Category("d Oscillating Arm Data"),
 Description(".")>
  Public Property Flip_Quadrant As Boolean
    Get
      Return m_blnFlipQuadrant
    End Get
    Set(value As Boolean)
      m_blnFlipQuadrant = value
    End Set

  End Property

  <Category("c Follower Data"),
  Description(".")>
  Public Property Follower_Type As FollowerType

    Get
      ' A conjugate copies the master's stored follower type into its own field on every read. A
      ' value set on a conjugate therefore lasts only until the next read that finds the master.
      If isConjugate Then
        Dim objPath As CamPath = frmBraleNex.GetPathByFullName(m_strConjugateMasterCam)
        If objPath IsNot Nothing Then
          m_enmFollowerType = objPath.m_enmFollowerType
        End If
      End If
      Return m_enmFollowerType
    End Get

    Set(value As FollowerType)
      If m_enmFollowerType <> value Then
        IsDirty = True
      End If
      m_enmFollowerType = value

      ' The grid is refreshed on every set, since the oscillating-only fields change between a
      ' value and "n/a".
      frmBraleNex.UpdateSegmentGrid()

    End Set

  End Property

  <Category("c Follower Data"),
Description("Valid for translating and oscillating cylindrical paths and translating linear and disk paths.")>
  Public Property Dual_Follower_Separation As String

    Get
      Return Format(dblDualFollowerSeparation, strDecimals & LengthUnits)
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        ' Only 0 (no dual follower) or at least 1.1 times the follower diameter is accepted.
        ' Example: with a 0.5 diameter the minimum is 0.55, so 0.52 is silently ignored and the
        ' old separation stays.
        If dblValue >= dblFollowerDiameter * 1.1 Or dblValue = 0 Then
          If dblDualFollowerSeparation <> dblValue Then
            IsDirty = True
          End If
          dblDualFollowerSeparation = dblValue
        End If


      End If
    End Set


  End Property


  <Category("c Follower Data"),
  Description(".")>
  Public Property Path_Clearance As String

    Get
      ' Shows the dblPathClearance getter, which is 0 for path types other than the positive ones,
      ' whatever was typed.
      Return Format(dblPathClearance, strDecimals & LengthUnits)
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        If dblValue >= 0 Then
          If dblPathClearance <> dblValue Then
            IsDirty = True
          End If
          dblPathClearance = dblValue
        End If
      End If
    End Set

  End Property

  <Category("c Follower Data"),
  Description(".")>
  Public Property Path_Depth As String
    Get
      Return Format(dblPathDepth, strDecimals & LengthUnits)
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        ' Depth must be positive. On the cylindrical surface of a cylinder blank, a depth of at
        ' least twice the blank diameter shows a message and leaves the old depth.
        If dblValue > 0 Then
          If dblPathDepth <> dblValue Then
            IsDirty = True
          End If

          If TypeOf objBlank Is CamBlankCylinder Then
            Dim objCylinder As CamBlankCylinder = objBlank
            If dblValue >= objCylinder.dblBlankDiameter * 2 Then
              If Path_Surface = PathSurface.Cylinder.ToString Then
                MessageBox.Show("Path depth is to large", "EvroRixSE", MessageBoxButtons.OK)
                Exit Property
              End If
            End If
          End If

          ' Assigned through the dblPathDepth property so its blank-height update for
          ' Inside_Surface_Only runs.
          dblPathDepth = dblValue
        End If
      End If
    End Set

  End Property


  <Category("c Follower Data"),
  Description(".")>
  Public Property Crowned_Follower As Boolean

    Get
      Return m_blnCrownedFollower
    End Get

    Set(value As Boolean)
      If m_blnCrownedFollower <> value Then
        IsDirty = True
      End If
      m_blnCrownedFollower = value
    End Set

  End Property

  <Browsable(False)>
  Public ReadOnly Property dblCrownFactor As Double
    Get
      ' A crowned follower gives a factor of 2.5 / 2 = 1.25; otherwise 1.0.
      Select Case Crowned_Follower
        Case True
          Return 2.5 / 2
      End Select
      Return 1.0#
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblPSI As Double
    Get
      ' Inches use 1.0; any other unit uses 6894.757, the pascals in one pound per square inch.
      If Units = ciUnits.Inches Then
        Return 1.0#
      Else
        Return 6894.757
      End If
    End Get
  End Property


  <Category("e Conjugate Data"),
Description("Set to 0.0 to have BraleNex to automatically calculate.")>
  Public Property Conjugate_Follower_Center_Distance As String

    Get
      ' Shown only for a conjugate with a translating follower, and the value goes through the
      ' dblConjugateFollowerCenterDistance getter, so a stored zero appears as the computed
      ' distance.
      If m_strConjugateMasterCam = "None" Then
        Return "N/A"
      Else
        If Follower_Type = FollowerType.Translating Then
          Return Format(dblConjugateFollowerCenterDistance, strDecimals & LengthUnits)
        End If
        Return "N/A"
      End If
    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ExtractLinearValue(value, dblValue, 4, LengthUnits, blnGoodInput)
      If blnGoodInput Then
        ' Zero and positive values are stored. Zero requests automatic calculation.
        If dblValue >= 0 Then
          If dblConjugateFollowerCenterDistance <> dblValue Then
            IsDirty = True
          End If
          dblConjugateFollowerCenterDistance = dblValue
        End If
      End If
    End Set

  End Property

  <Category("d Oscillating Arm Data"),
Description("If false, then the pivot point for the conjugate is the same as the master.")>
  Public Property Untie_Conjugate_Pivot_Point As Boolean

    Get
      ' Same storage slot as blnUntieConjugatePivotPoint; when false, the colSegments getter
      ' copies the master's pivot into this path.
      If m_intStreamP(1) <> 0 Then
        Return True
      Else
        Return False
      End If
    End Get

    Set(value As Boolean)
      If value = True Then
        m_intStreamP(1) = 1
      Else
        m_intStreamP(1) = 0
      End If

    End Set

  End Property


  <Category("e Conjugate Data"),
Description("Set to 0.0 to have BraleNex to automatically calculate.")>
  Public Property Conjugate_Follower_Angle As String

    Get
      If m_strConjugateMasterCam = "None" Then
        Return "N/A"
      Else
        If Follower_Type = FollowerType.Oscillating Then
          ' Reading this value refreshes the segment grid each time, for an oscillating conjugate
          ' only.
          frmBraleNex.UpdateSegmentGrid()
          Return Format(dblConjugateFollowerAngle, strDecimals & AngleUnits)
        Else
          Return "N/A"
        End If

      End If

    End Get

    Set(value As String)
      Dim dblValue As Double
      Dim blnGoodInput As Boolean
      ' Any angle that ExtractDegreeValue accepts is stored; there is no range check.
      ExtractDegreeValue(value, dblValue, 4, blnGoodInput)
      If blnGoodInput Then
        If dblConjugateFollowerAngle <> dblValue Then
          IsDirty = True
        End If
        dblConjugateFollowerAngle = dblValue
      End If
    End Set

  End Property


  <TypeConverter(GetType(Conjugate_Master_CamPath)),
 Category("e Conjugate Data"),
 Description(".")>
  Public Property Conjugate_Master_CamPath As String

    Get

      Return m_strConjugateMasterCam
    End Get

    Set(value As String)
      Dim myName As String
      ' A path whose blank is not found keeps its master unchanged. A value equal to this path's
      ' own full name, blank name followed by the path name in angle brackets, is refused, so a
      ' path cannot be its own master.
      Dim objCam = objBlank
      If Not objCam Is Nothing Then
        myName = objCam.strName + " <" + strName + ">"
        If myName <> value Then
          If m_strConjugateMasterCam <> value Then
            IsDirty = True
          End If
          m_strConjugateMasterCam = value
        End If
      End If
    End Set

  End Property

  <Category("b Path Specifics"),
 Description(".")>
  Public Property Name_Path As String
    Get
      Return strName
    End Get
    Set(value As String)
      If strName <> value Then
        IsDirty = True
      End If
      ' Before the rename, every path's master reference containing the active path's bracketed
      ' name gets the new name, so conjugates keep pointing at it. Example: "Blank1 <P1>" becomes
      ' "Blank1 <P2>" when renaming P1 to P2.
      For Each objComponent In colComponents
        For Each objPath As CamPath In objComponent.colPaths
          If InStr(objPath.Conjugate_Master_CamPath, "<" + objActivePath.strName + ">") Then
            Dim myString As String = objPath.Conjugate_Master_CamPath
            myString = Replace(myString, "<" + objActivePath.strName + ">", "<" + value + ">")
            objPath.Conjugate_Master_CamPath = myString
          End If
        Next
      Next
      ' Assigned after the loop because the loop searches for the old name.
      strName = value
    End Set
  End Property


  <Browsable(False)>
  Public Property strName As String
    Get
      Return m_strName
    End Get
    Set(value As String)
      m_strName = value
      ' A path's name is no blank name, so renaming a path leaves every path's Cam_Blank_Name as
      ' it is. CamName.strName points the paths to a renamed blank.
      frmBraleNex.UpdateActivePartLists(False)
    End Set
  End Property


  <Browsable(False)>
  Public Property colSegments As Collection
    Get
      ' For a conjugate, every read rebuilds the segments from the master found by full name. It
      ' resizes, copies pivot and units, sets Flip_Quadrant, and rewrites each segment's angles,
      ' offsets, motion type, precision and symmetry factor. A non-conjugate, or a missing master,
      ' returns the stored collection unchanged.
      If isConjugate Then
        Dim objCurrentSegment As New CamPathSegment
        Dim objMasterSegment As New CamPathSegment
        Dim objMasterPath As CamPath
        Dim intCounter As Int16
        objMasterPath = frmBraleNex.GetPathByFullName(Conjugate_Master_CamPath)
        If objMasterPath IsNot Nothing Then
          ' find needed additional segments
          Dim intCurrent As Int16 = m_colSegments.Count
          ' Adds segments until the local count reaches the master's. Example: 2 local and 5
          ' master gives a loop from 2 to 4 that adds 3. Extra local segments beyond the master's
          ' count are kept, not removed.
          Dim intCount As Int16 = objMasterPath.colSegments.Count - 1
          For intCounter = intCurrent To intCount
            Dim objSegment As New CamPathSegment
            m_colSegments.Add(objSegment)
          Next
        End If
        intCounter = 1
        If objMasterPath IsNot Nothing Then
          ' With the pivot tied, the conjugate takes the master's pivot before any offsets are
          ' computed from it. Units always follow the master.
          If blnUntieConjugatePivotPoint = False Then
            dblPivotX = objMasterPath.dblPivotX
            dblPivotY = objMasterPath.dblPivotY
          End If
          Units = objMasterPath.Units
        End If

        If objMasterPath IsNot Nothing Then
          If Follower_Type = FollowerType.Translating Then
            Flip_Quadrant = objMasterPath.Flip_Quadrant
            For Each objMasterSegment In objMasterPath.colSegments
              objCurrentSegment = m_colSegments(intCounter)
              If Path_Surface = PathSurface.Cylinder.ToString Then
                objCurrentSegment.dblStartAngle = objMasterSegment.dblStartAngle
                objCurrentSegment.dblEndAngle = objMasterSegment.dblEndAngle
                ' Translating conjugates shift each offset by the center distance. Example: a
                ' master offset of 2.5 with a center distance of 2.5 gives 0.
                objCurrentSegment.dblStartOffset = objMasterSegment.dblStartOffset - dblConjugateFollowerCenterDistance
                objCurrentSegment.dblEndOffset = objMasterSegment.dblEndOffset - dblConjugateFollowerCenterDistance
                objCurrentSegment.enmMotionType = objMasterSegment.enmMotionType
                objCurrentSegment.enmPrecision = objMasterSegment.enmPrecision
                objCurrentSegment.dblN = objMasterSegment.dblN
              Else

                ' Off the cylinder, a translating conjugate runs half a turn away, so each angle
                ' is the master's plus 180.
                objCurrentSegment.dblStartAngle = objMasterSegment.dblStartAngle + 180.0#
                objCurrentSegment.dblEndAngle = objMasterSegment.dblEndAngle + 180.0#
                objCurrentSegment.dblStartOffset = objMasterSegment.dblStartOffset - dblConjugateFollowerCenterDistance
                objCurrentSegment.dblEndOffset = objMasterSegment.dblEndOffset - dblConjugateFollowerCenterDistance

                objCurrentSegment.enmMotionType = objMasterSegment.enmMotionType
                objCurrentSegment.enmPrecision = objMasterSegment.enmPrecision
                objCurrentSegment.dblN = objMasterSegment.dblN
              End If
              intCounter += 1
            Next

          ElseIf Follower_Type = FollowerType.Oscillating Then

            ' The distance from the origin to this path's pivot, used as one side in every offset
            ' solve below. Example: pivot (3, 4) gives 5.
            Dim dblLength As Double = Math.Sqrt(dblPivotX ^ 2 + dblPivotY ^ 2)
            For Each objMasterSegment In objMasterPath.colSegments
              objCurrentSegment = m_colSegments(intCounter)
              If Path_Surface = PathSurface.Cylinder.ToString Then
                ' On a cylinder, an oscillating conjugate always uses the master's opposite
                ' quadrant.
                Flip_Quadrant = Not objMasterPath.Flip_Quadrant
                objCurrentSegment.dblStartAngle = objMasterSegment.dblStartAngle
                objCurrentSegment.dblEndAngle = objMasterSegment.dblEndAngle
                ' Arm angles are in degrees and are converted to radians before being passed, with
                ' the pivot distance and arm length, to ObliqueTriangleSolvecGivenCab, whose
                ' result becomes the offset.
                Dim dblAngle = (dblConjugateFollowerAngle + objMasterSegment.dblStartArmAngle(objMasterPath)) * (Math.PI / 180.0#)
                Dim dblOffset As Double = ObliqueTriangleSolvecGivenCab(dblAngle, dblLength, dblArmLength)
                objCurrentSegment.dblStartOffset = dblOffset
                dblAngle = (dblConjugateFollowerAngle + objMasterSegment.dblEndArmAngle(objMasterPath)) * (Math.PI / 180.0#)
                dblOffset = ObliqueTriangleSolvecGivenCab(dblAngle, dblLength, dblArmLength)
                objCurrentSegment.dblEndOffset = dblOffset
                objCurrentSegment.enmMotionType = objMasterSegment.enmMotionType
                objCurrentSegment.enmPrecision = objMasterSegment.enmPrecision
                objCurrentSegment.dblN = objMasterSegment.dblN
              Else
                ' With the pivot tied, the quadrant follows the master when the master's start arm
                ' angle exceeds the conjugate angle and flips otherwise. With it untied,
                ' Flip_Quadrant is left as it is.
                If objMasterSegment.dblStartArmAngle(objMasterPath) > dblConjugateFollowerAngle Then
                  If blnUntieConjugatePivotPoint Then
                  Else
                    Flip_Quadrant = objMasterPath.Flip_Quadrant
                  End If

                Else
                  If blnUntieConjugatePivotPoint Then
                  Else
                    Flip_Quadrant = Not objMasterPath.Flip_Quadrant
                  End If

                End If
                objCurrentSegment.dblStartAngle = objMasterSegment.dblStartAngle
                objCurrentSegment.dblEndAngle = objMasterSegment.dblEndAngle
                ' Absolute pivot angles of the master and of this path. They are added to the
                ' solve angle only when the pivot is untied, to account for the two different
                ' pivot positions.
                Dim dblTheta1 = Math.Abs(Math.Atan(objMasterPath.dblPivotY / objMasterPath.dblPivotX))
                Dim dblTheta2 = Math.Abs(Math.Atan(dblPivotY / dblPivotX))
                Dim dblAngle As Double
                If blnUntieConjugatePivotPoint = False Then
                  dblAngle = (dblConjugateFollowerAngle - objMasterSegment.dblStartArmAngle(objMasterPath)) * (Math.PI / 180.0#)
                Else
                  dblAngle = (-objMasterSegment.dblStartArmAngle(objMasterPath) + dblConjugateFollowerAngle) * (Math.PI / 180.0#) + dblTheta1 + dblTheta2
                End If

                Dim dblOffset As Double = ObliqueTriangleSolvecGivenCab(dblAngle, dblLength, dblArmLength)
                objCurrentSegment.dblStartOffset = dblOffset
                If blnUntieConjugatePivotPoint = False Then
                  dblAngle = (dblConjugateFollowerAngle - objMasterSegment.dblEndArmAngle(objMasterPath)) * (Math.PI / 180.0#)
                Else
                  dblAngle = (-objMasterSegment.dblEndArmAngle(objMasterPath) + dblConjugateFollowerAngle) * (Math.PI / 180.0#) + dblTheta1 + dblTheta2
                End If
                dblOffset = ObliqueTriangleSolvecGivenCab(dblAngle, dblLength, dblArmLength)
                objCurrentSegment.dblEndOffset = dblOffset
                objCurrentSegment.enmMotionType = objMasterSegment.enmMotionType
                objCurrentSegment.enmPrecision = objMasterSegment.enmPrecision
                objCurrentSegment.dblN = objMasterSegment.dblN

                ' Only this non-cylindrical oscillating branch copies the CV and TV settings; the
                ' other branches copy just the basic segment fields.
                objCurrentSegment.CV.Motion_Type = objMasterSegment.CV.Motion_Type
                objCurrentSegment.CV.dblAccelerationAngle = objMasterSegment.CV.dblAccelerationAngle
                objCurrentSegment.CV.dblDecelerationAngle = objMasterSegment.CV.dblDecelerationAngle
                objCurrentSegment.CV.dblTimeAtCV = objMasterSegment.CV.dblTimeAtCV
                objCurrentSegment.CV.dblVelocityCV = objMasterSegment.CV.dblVelocityCV
                objCurrentSegment.CV.a_Symmetry = objMasterSegment.CV.a_Symmetry


                ' Displacements keep the master's sign when its start arm angle is above the
                ' conjugate angle; otherwise they are negated, so the conjugate moves the opposite
                ' way.
                If objMasterSegment.dblStartArmAngle(objMasterPath) > dblConjugateFollowerAngle Then
                  objCurrentSegment.CV.dblAccelerationDisplacement = objMasterSegment.CV.dblAccelerationDisplacement
                  objCurrentSegment.CV.dblDecelerationDisplacement = objMasterSegment.CV.dblDecelerationDisplacement
                  objCurrentSegment.CV.dblDisplacementAtCV = objMasterSegment.CV.dblDisplacementAtCV
                Else
                  objCurrentSegment.CV.dblAccelerationDisplacement = -objMasterSegment.CV.dblAccelerationDisplacement
                  objCurrentSegment.CV.dblDecelerationDisplacement = -objMasterSegment.CV.dblDecelerationDisplacement
                  objCurrentSegment.CV.dblDisplacementAtCV = -objMasterSegment.CV.dblDisplacementAtCV
                  objCurrentSegment.CV.dblTimeAtCV = objMasterSegment.CV.dblTimeAtCV
                End If


                objCurrentSegment.TV.Motion_Type = objMasterSegment.TV.Motion_Type
                objCurrentSegment.TV.dblSegmentTime = objMasterSegment.TV.dblSegmentTime
                objCurrentSegment.TV.dblTV_AngleCoef = objMasterSegment.TV.dblTV_AngleCoef
                objCurrentSegment.TV.dblTV_DisplacementCoef = objMasterSegment.TV.dblTV_DisplacementCoef
                objCurrentSegment.TV.dblTVEndAngle = objMasterSegment.TV.dblTVEndAngle
                objCurrentSegment.TV.dblTVStartAngle = objMasterSegment.TV.dblTVStartAngle
                objCurrentSegment.TV.dblSegmentAngle = objMasterSegment.TV.dblSegmentAngle

                ' The same sign rule as the CV displacements, applied to the TV displacement and
                ' its start and end offsets.
                If objMasterSegment.dblStartArmAngle(objMasterPath) > dblConjugateFollowerAngle Then
                  objCurrentSegment.TV.dblSegmentDisplacement = objMasterSegment.TV.dblSegmentDisplacement
                  objCurrentSegment.TV.dblTVStartOffset = objMasterSegment.TV.dblTVStartOffset
                  objCurrentSegment.TV.dblTVEndOffset = objMasterSegment.TV.dblTVEndOffset
                Else
                  objCurrentSegment.TV.dblSegmentDisplacement = -objMasterSegment.TV.dblSegmentDisplacement
                  objCurrentSegment.TV.dblTVStartOffset = -objMasterSegment.TV.dblTVStartOffset
                  objCurrentSegment.TV.dblTVEndOffset = -objMasterSegment.TV.dblTVEndOffset
                End If

              End If
              intCounter += 1
            Next

          End If

        End If

      End If
      Return m_colSegments
    End Get

    Set(value As Collection)
      m_colSegments = value
    End Set

  End Property

  <Browsable(False)>
  Public ReadOnly Property GetPathStartAngle As Double
    Get
      ' An empty path reports a full 0 to 360 degree span through these two defaults.
      If colSegments.Count > 0 Then
        Dim objSegment As CamPathSegment = colSegments(1)
        Return objSegment.dblStartAngle
      Else
        Return 0.0#
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property GetPathEndAngle As Double
    Get
      If colSegments.Count > 0 Then
        Dim objSegment As CamPathSegment = colSegments(colSegments.Count)
        Return objSegment.dblEndAngle
      Else
        Return 360.0#
      End If
    End Get
  End Property


  <Browsable(False)>
  Public Property dblConjugateFollowerCenterDistance As Double
    Get
      ' Zero means automatic: for a translating follower, the first master segment's start offset
      ' plus its end offset is stored. Example: 1.0 + 1.5 gives 2.5, which is kept, so later reads
      ' do not recompute. Setting 0 again restarts this.
      If m_dblConjugateFollowerCenterDistance = 0.0# Then
        If Follower_Type = FollowerType.Translating Then
          Dim objMasterPath As CamPath = frmBraleNex.GetPathByFullName(m_strConjugateMasterCam)
          If objMasterPath IsNot Nothing Then
            Dim objSegment As CamPathSegment = objMasterPath.colSegments(1)
            m_dblConjugateFollowerCenterDistance = objSegment.dblStartOffset + objSegment.dblEndOffset
          End If
        End If
      End If
      Return m_dblConjugateFollowerCenterDistance
    End Get

    Set(value As Double)
      m_dblConjugateFollowerCenterDistance = value
    End Set

  End Property

  <Browsable(False)>
  Public Property dblConjugateFollowerAngle As Double
    Get
      Return m_dblConjugateFollowerAngle
    End Get

    Set(value As Double)
      m_dblConjugateFollowerAngle = value
    End Set
  End Property

  <Browsable(False)>
  Public ReadOnly Property isConjugate As Boolean
    Get
      If Conjugate_Master_CamPath = "None" Then
        Return False
      End If
      Return True
    End Get
  End Property

  <Browsable(False)>
  Public Property dblDualFollowerSeparation As Double
    Get
      ' Oscillating followers on Top, Bottom, Upper and Lower surfaces report zero separation. The
      ' stored value is kept and returns if the follower becomes translating.
      If Path_Surface = PathSurface.Top.ToString Or Path_Surface = PathSurface.Bottom.ToString _
Or Path_Surface = PathSurface.Lower.ToString Or Path_Surface = PathSurface.Upper.ToString Then
        If Follower_Type = FollowerType.Oscillating Then
          Return 0.0
        Else
          Return m_dblDualFollowerSeparation
        End If
      Else
        Return m_dblDualFollowerSeparation
      End If



    End Get

    Set(value As Double)
      m_dblDualFollowerSeparation = value
    End Set
  End Property

  <Browsable(False)>
  Public Property dblPivotX As Double
    Get
      ' On linear Upper and Lower surfaces, the pivot X comes from dblLinearStart, negated when
      ' Flip_Quadrant is set; the stored m_dblPivotX applies only on other surfaces.
      If Path_Surface = PathSurface.Lower.ToString Or _
          Path_Surface = PathSurface.Upper.ToString Then
        If Not Flip_Quadrant Then
          Return dblLinearStart
        Else
          Return -dblLinearStart
        End If

      Else
        Return m_dblPivotX
      End If
    End Get

    Set(value As Double)
      m_dblPivotX = value
    End Set

  End Property

  <Browsable(False)>
  Public Property dblPivotY As Double
    Get
      Return m_dblPivotY
    End Get

    Set(value As Double)
      m_dblPivotY = value
    End Set
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblCommonAngle As Double
    Get
      ' Uses the raw fields and returns degrees. Example: pivot (10, 10) gives 45.
      Return Math.Atan(m_dblPivotX / m_dblPivotY) / (Math.PI / 180.0)
    End Get

  End Property


  <Browsable(False)>
  Public Property dblArmLength As Double
    Get
      ' A zero arm length is replaced and stored on read: the pivot distance on Top or Bottom
      ' surfaces, or the pivot X on a cylinder. Example: pivot (3, 4) on Top gives 5. Other
      ' surfaces keep zero.
      If m_dblArmLength = 0.0 Then
        If Path_Surface = PathSurface.Top.ToString Or Path_Surface = PathSurface.Bottom.ToString Then
          m_dblArmLength = Math.Sqrt(dblPivotX ^ 2 + dblPivotY ^ 2)
        ElseIf Path_Surface = PathSurface.Cylinder.ToString Then
          m_dblArmLength = dblPivotX
        End If
      End If
      Return m_dblArmLength
    End Get
    Set(value As Double)
      m_dblArmLength = value
    End Set
  End Property

  <Browsable(False)>
  Public Property dblReactionArm As Double
    Get
      Return m_dblReactionArm
    End Get
    Set(value As Double)
      m_dblReactionArm = value
    End Set
  End Property


  <Browsable(False)>
  Public Property dblPathClearance As Double
    Get
      ' Only the positive path types carry clearance; other types report 0, which also narrows
      ' dblPathWidth and dblOffset.
      If Path_Type = PathType.Positive.ToString Or
      Path_Type = PathType.Inside_Positive.ToString Or
     Path_Type = PathType.Inside_Positive_with_Arc.ToString Then
        If dblDualFollowerSeparation > 0.0 Then
          Return m_dblPathClearance
        Else
          Return m_dblPathClearance
        End If
      Else
        Return 0.0
      End If
    End Get
    Set(value As Double)
      m_dblPathClearance = value
    End Set
  End Property

  <Browsable(False)>
  Public Property dblPathDepth As Double
    Get
      Return m_dblPathDepth
    End Get
    Set(value As Double)
      m_dblPathDepth = value
      ' The blank height follows the depth only for an Inside_Surface_Only path whose cylinder
      ' blank has exactly one path, so one path cannot resize a blank shared by others.
      If Path_Type = PathType.Inside_Surface_Only.ToString Then
        Dim objCylinder As CamBlankCylinder = TryCast(objBlank, CamBlankCylinder)
        If objCylinder IsNot Nothing AndAlso objCylinder.colPaths.Count = 1 Then
          objCylinder.dblBlankHeight = (value / Inch) * objCylinder.Inch
        End If
      End If
    End Set
  End Property

  <Browsable(False)>
  Public Property sngX As Single
    Get
      Return m_sngX
    End Get
    Set(value As Single)
      m_sngX = value
    End Set
  End Property

  <Browsable(False)>
  Public Property sngY As Single
    Get
      Return m_sngY
    End Get
    Set(value As Single)
      m_sngY = value
    End Set
  End Property

  <Browsable(False)>
  Public Property sngZ As Single
    Get
      Return m_sngZ
    End Get
    Set(value As Single)
      m_sngZ = value
    End Set
  End Property

  <Browsable(False)>
  Public Property dblTranslatingOffset As Double
    Get
      ' Oscillating followers report zero offset while keeping the stored value for a later switch
      ' back to translating.
      If Follower_Type = FollowerType.Oscillating Then
        Return 0.0
      Else
        Return m_dblTranslatingOffset
      End If

    End Get

    Set(value As Double)
      m_dblTranslatingOffset = value
    End Set

  End Property


  <Browsable(False)>
  Public ReadOnly Property dblBlankDiameterUpper(blnCreatingModel As Boolean) As Double

    Get
      ' Non-cylinder blanks give 0. In model mode, a dual follower keeps the full diameter, and
      ' only the Upper type reduces it by twice the depth. Example: diameter 4 and depth 0.875
      ' give 2.25. In environment mode, a dual follower uses the diameter rescaled from the
      ' blank's Inch to this path's Inch minus twice the depth, and the Lower type takes the
      ' reduced value.
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCylinder Then
        If blnCreatingModel Then
          Dim objCam As CamBlankCylinder
          objCam = objBlank
          If dblDualFollowerSeparation > 0.01 Then
            Return objCam.dblBlankDiameter
          ElseIf Path_Type = PathType.Upper.ToString Then
            Return objCam.dblBlankDiameter - (dblPathDepth * 2.0#)
          Else
            Return objCam.dblBlankDiameter
          End If
        Else

          '*** Cam_In_Environment *********
          Dim objCam As CamBlankCylinder = objBlank
          If dblDualFollowerSeparation > 0.01 Then
            Return ((objCam.dblBlankDiameter * Inch) / objCam.Inch) - dblPathDepth * 2.0
          ElseIf Path_Type = PathType.Lower.ToString Then
            Return objCam.dblBlankDiameter - (dblPathDepth * 2.0#)

          ElseIf Path_Type = PathType.Upper.ToString Then
            Return objCam.dblBlankDiameter

          Else
            Return objCam.dblBlankDiameter
          End If

        End If
      End If

      Return 0.0
    End Get
  End Property


  ''' <summary>
  ''' Mirrors dblBlankDiameterUpper with Upper and Lower swapped. The reduced diameter goes to the
  ''' Lower type in model mode and to the Upper type in environment mode.
  ''' </summary>
  Public ReadOnly Property dblBlankDiameterLower(blnCreatingModel As Boolean) As Double
    Get
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCylinder Then
        If blnCreatingModel Then
          Dim objCam As CamBlankCylinder
          objCam = objBlank
          If dblDualFollowerSeparation > 0.01 Then
            Return objCam.dblBlankDiameter
          ElseIf Path_Type = PathType.Lower.ToString Then
            Return objCam.dblBlankDiameter - (dblPathDepth * 2.0#)
          Else
            Return objCam.dblBlankDiameter
          End If
        Else
          '*** Cam_In_Environment *********
          Dim objCam As CamBlankCylinder = objBlank
          If dblDualFollowerSeparation > 0.01 Then
            Return objCam.dblBlankDiameter * Inch / objCam.Inch - dblPathDepth * 2.0
          ElseIf Path_Type = PathType.Lower.ToString Then
            Return objCam.dblBlankDiameter
          ElseIf Path_Type = PathType.Upper.ToString Then
            Return objCam.dblBlankDiameter - dblPathDepth * 2.0
          Else
            Return objCam.dblBlankDiameter
          End If

        End If
      End If

      Return 0.0
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblLinearStart As Double
    Get
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCube Then
        Dim objCam As CamBlankCube = objBlank

        ' Only cube blanks with oscillating followers have a nonzero start. It is the cosine of
        ' the first segment's start arm angle times the arm length, negated unless the follower
        ' runs left to right. Example: arm 11 at 60 degrees gives 5.5.
        If Follower_Type = FollowerType.Oscillating Then
          Dim objSegment As CamPathSegment = colSegments(1)
          If Not objSegment Is Nothing Then
            Dim dblFollower_X_Offset As Double = (Math.Cos(objSegment.dblStartArmAngle(Me) * (Math.PI / 180.0#)) * dblArmLength)
            If objCam.Direction_Follower = DirectionLinear.Left_to_Right Then
              Return dblFollower_X_Offset
            Else
              Return -dblFollower_X_Offset
            End If
          Else
            Return 0.0
          End If
        Else
          Return 0.0
        End If
      Else
        Return 0.0
      End If
    End Get
  End Property
  <Browsable(False)>
  Public ReadOnly Property dblLinearEnd As Double
    Get
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCube Then
        Dim objCam As CamBlankCube = objBlank

        If Follower_Type = FollowerType.Oscillating Then
          Dim objSegment As CamPathSegment = colSegments(colSegments.Count)
          If Not objSegment Is Nothing Then
            ' The last segment's end arm angle gives the follower's X offset, added to the blank
            ' length, and the whole sum is negated for a right-to-left follower.
            Dim dblFollower_X_Offset As Double = (Math.Cos(objSegment.dblEndArmAngle(Me) * (Math.PI / 180.0#)) * dblArmLength)
            If objCam.Direction_Follower = DirectionLinear.Left_to_Right Then
              Return objCam.dblBlankLength + dblFollower_X_Offset
            Else
              Return -(objCam.dblBlankLength + dblFollower_X_Offset)
            End If
          Else
            Return 0.0
          End If
        Else
          Return 0.0
        End If
      Else
        Return 0.0
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblXPivotLinearTravel As Double
    Get
      ' Example: left to right, blank length 20, arm 11, start and end arm angles both 60 degrees
      ' give 25.5 - 5.5 = 20.
      Return dblLinearEnd - dblLinearStart
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblDiskCamSurfaceZ As Double
    Get
      ' The Z height of the path's own face. Top and Upper return the blank height or thickness,
      ' rescaled from the blank's Inch to this path's Inch, and Bottom and Lower return 0. Other
      ' combinations reach End Get without a Return, which VB treats as 0.0.
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCylinder Then
        If Path_Surface = PathSurface.Top.ToString Then
          Dim objCylinder As CamBlankCylinder = objBlank
          Return (objCylinder.dblBlankHeight / (objCylinder.Inch)) * Inch
        ElseIf Path_Surface = PathSurface.Bottom.ToString Then
          Return 0.0
        Else

        End If
      ElseIf TypeOf objBlank Is CamBlankCube Then
        If Path_Surface = PathSurface.Upper.ToString Then
          Dim objCube As CamBlankCube = objBlank
          Return (objCube.dblBlankThickness / (objCube.Inch)) * Inch
        ElseIf Path_Surface = PathSurface.Lower.ToString Then
          Return 0.0
        Else

        End If

      End If
    End Get

  End Property

  <Browsable(False)>
  Public ReadOnly Property dblDiskPathBottomSurfaceZ As Double
    Get
      ' The Z of the path floor, one depth in from its face. Example: a cylinder of height 2 with
      ' depth 0.875 on Top gives 1.125; on Bottom it gives 0.875.
      If TypeOf objBlank Is CamBlankCylinder Then
        Dim objCylinder As CamBlankCylinder = objBlank
        If Path_Surface = PathSurface.Top.ToString Then
          Return (objCylinder.dblBlankHeight / objCylinder.Inch) * Inch - dblPathDepth
        ElseIf Path_Surface = PathSurface.Bottom.ToString Then
          Return dblPathDepth
        Else
          Return 0.0
        End If
      ElseIf TypeOf objBlank Is CamBlankCube Then
        Dim objCube As CamBlankCube = objBlank
        If Path_Surface = PathSurface.Upper.ToString Then
          Return (objCube.dblBlankThickness * Inch) / objCube.Inch - dblPathDepth
        ElseIf Path_Surface = PathSurface.Lower.ToString Then
          Return dblPathDepth
        Else
          Return 0.0
        End If
      End If
    End Get
  End Property
  <Browsable(False)>
  Public ReadOnly Property dblDiskCamOppositePathSurfaceZ As Double
    Get
      ' Only a Bottom path on a cylinder returns the rescaled blank height as the opposite face;
      ' every other case returns 0.
      Dim objBlank = GetComponentByName(Cam_Blank_Name)
      If TypeOf objBlank Is CamBlankCylinder Then
        Dim objCam As CamBlankCylinder = objBlank
        If Path_Surface = PathSurface.Top.ToString Then
          Return 0.0
        ElseIf Path_Surface = PathSurface.Bottom.ToString Then
          Return (objCam.dblBlankHeight / objCam.Inch) * Inch
        Else
          Return 0.0
        End If
      Else
        Return 0.0
      End If

    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblPathWidth As Double
    Get
      ' Example: follower diameter 1.0 and clearance 0.005 give 1.005; an Outside path has no
      ' clearance, so it gives 1.0.
      Return dblFollowerDiameter + dblPathClearance
    End Get

  End Property
  <Browsable(False)>
  Public ReadOnly Property dblOffset As Double
    Get
      ' Half the path width, from the path centre to its wall; the same example gives 0.5025.
      Return (dblFollowerDiameter + dblPathClearance) / 2.0
    End Get
  End Property
  <Browsable(False)>
  Public ReadOnly Property objBlank
    Get
      ' An empty blank name returns Nothing without a lookup. The property is untyped, so callers
      ' reach blank members by late binding at run time.
      If Cam_Blank_Name = "" Then
        Return Nothing
      Else
        Dim objComponent = GetComponentByName(Cam_Blank_Name)
        Return objComponent
      End If
    End Get
  End Property
  <Browsable(False)>
  Public ReadOnly Property strExcelFileName As String
    Get
      ' Chooses one of four relative document paths by unit system and follower type.
      If Units = ciUnits.Inches Then
        If Follower_Type = FollowerType.Oscillating Then
          Return "\Documents\BraleNex Oscillating.xls"
        Else
          Return "\Documents\BraleNex.xls"
        End If
      Else
        If Follower_Type = FollowerType.Oscillating Then
          Return "\Documents\BraleNex SI Units Oscillating.xls"
        Else
          Return "\Documents\BraleNex SI Units.xls"
        End If
      End If
    End Get
  End Property


#Region "********** Path Segment Functions ***********"
  Public Function SegmentTableList() As String(,)
    Dim objBlank = GetComponentByName(Cam_Blank_Name)
    Dim objSegment As CamPathSegment
    ' VB array bounds are upper limits, so this is (count + 1) rows by 6 columns: row 0 holds
    ' headers and rows 1 to count hold segments. Example: 2 segments give a 3 by 6 array.
    Dim strTable As String(,) = New String(colSegments.Count, 5) {}
    Dim strString As String = ""
    strTable(0, 0) = "START ANGLE"
    strTable(0, 1) = "END ANGLE"
    strTable(0, 2) = "START OFFSET"
    strTable(0, 3) = "END OFFSET"
    strTable(0, 4) = "SYMMETRY FACTOR"
    strTable(0, 5) = "MOTION TYPE"
    Dim intCount As Int16 = 1

    For Each objSegment In colSegments
      ' Angles use one decimal place. Offsets use the blank's decimal format and length units, and
      ' all units come from the blank rather than this path.
      strTable(intCount, 0) = Format(objSegment.dblStartAngle, "###0.0") & objBlank.AngleUnits
      strTable(intCount, 1) = Format(objSegment.dblEndAngle, "###0.0") & objBlank.AngleUnits
      strTable(intCount, 2) = Format(objSegment.dblStartOffset, objBlank.strDecimals) & objBlank.LengthUnits
      strTable(intCount, 3) = Format(objSegment.dblEndOffset, objBlank.strDecimals) & objBlank.LengthUnits
      strTable(intCount, 4) = Format(objSegment.dblN, "0.000")
      strTable(intCount, 5) = objSegment.enmMotionType.ToString
      intCount += 1
    Next

    Return strTable
  End Function

  ''' <summary>
  ''' Builds a fixed-width text table framed with "|" and border lines made with Fill. Five columns
  ''' are intSpaces wide and the motion column is 30 wide, with labels right-aligned by padding with
  ''' Space. intSpaces must exceed every cell's text length, or Space receives a negative count and
  ''' fails.
  ''' </summary>
  Public Function SegmentList(ByVal intSpaces As Int16) As String

    Dim objSegment As CamPathSegment
    Dim objBlank = GetComponentByName(Cam_Blank_Name)
    Dim strValue As String
    Dim strOutput As String = Nothing
    Dim strSeparator As String = ""
    strSeparator = "|"
    strOutput = strOutput & "-" & Fill(intSpaces - 1, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(30, "=") & "-" & vbCrLf
    strValue = "START"
    ' The first column is padded one less because its leading "|" takes the place of a padding
    ' character. Example: intSpaces 10 gives "|" plus 4 spaces, "START" and "|", 11 characters,
    ' the same as every other cell.
    strOutput = strOutput & "|" & Space(intSpaces - 1 - Len(strValue)) & strValue & strSeparator

    strValue = "END"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator

    strValue = "START"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator

    strValue = "END"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator

    strValue = "SYMMETRY"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator

    strValue = "MOTION TYPE"
    strOutput = strOutput & Space(30 - Len(strValue)) & strValue & strSeparator & vbCrLf

    strValue = "ANGLE"
    strOutput = strOutput & "|" & Space(intSpaces - 1 - Len(strValue)) & strValue & strSeparator
    strValue = "ANGLE"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator
    strValue = "OFFSET"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator
    strValue = "OFFSET"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator
    strValue = "FACTOR"
    strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue & strSeparator

    strValue = ""
    strOutput = strOutput & Space(30 - Len(strValue)) & strValue & strSeparator & vbCrLf

    strOutput = strOutput & "|" & Fill(intSpaces - 1, "-")
    strOutput = strOutput & "-" & Fill(intSpaces, "-")
    strOutput = strOutput & "-" & Fill(intSpaces, "-")
    strOutput = strOutput & "-" & Fill(intSpaces, "-")
    strOutput = strOutput & "-" & Fill(intSpaces, "-")
    strOutput = strOutput & "-" & Fill(30, "-") & strSeparator & vbCrLf
    ' Each row value already ends with its separator, so the width grows by one to keep cells the
    ' same width as the header cells; the motion column uses 31 for the same reason.
    intSpaces += 1
    For Each objSegment In colSegments

      strValue = Format(objSegment.dblStartAngle, "###0.0") & AngleUnits & strSeparator
      strOutput = strOutput & "|" & Space(intSpaces - 1 - Len(strValue)) & strValue

      strValue = Format(objSegment.dblEndAngle, "###0.0") & AngleUnits & strSeparator
      strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue

      strValue = Format(objSegment.dblStartOffset, objBlank.strDecimals) + LengthUnits & strSeparator
      strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue

      strValue = Format(objSegment.dblEndOffset, objBlank.strDecimals) + LengthUnits & strSeparator
      strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue

      strValue = Format(objSegment.dblN, "0.000") & strSeparator
      strOutput = strOutput & Space(intSpaces - Len(strValue)) & strValue
      strValue = objSegment.enmMotionType.ToString & strSeparator
      strOutput = strOutput & Space(31 - Len(strValue)) & strValue & vbCrLf

    Next
    ' Restores the width so the closing border matches the top border.
    intSpaces -= 1

    strOutput = strOutput & "-" & Fill(intSpaces - 1, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(intSpaces, "=")
    strOutput = strOutput & "-" & Fill(30, "=") & "-" & vbCrLf
    Return strOutput
  End Function

#End Region

End Class
