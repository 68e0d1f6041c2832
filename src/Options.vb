' Holds the program's preferences and a most-recent-first list of opened files, and the whole
' object is serialized with its fields. Most properties wrap a private field whose initializer
' supplies the default. Others derive values: strDecimals turns the chosen precision and units
' into a numeric format string, and inch turns Default_Units into a unit factor. AddRecentFile
' reorders the recent-file array and then has UpdateRecentFileList copy it into ten fixed menu
' items on frmBraleNex. strDecimals and AddRecentFile reach the shared instance
' Default1.objOptions rather than Me, so they act on that instance's settings.
Imports System.Drawing.Drawing2D

''' <summary>
''' Settings object for the whole program. Category and Description attributes group and label the
''' editable properties in a PropertyGrid, and Browsable(False) keeps internal state and helpers out
''' of that grid. Several setters and getters also write straight to frmBraleNex controls, so
''' reading or assigning them changes the user interface, not just the field.
''' </summary>
<Serializable()> Public Class Options
    Inherits System.Object

#Region " Initialization "
    ''' <summary>
    ''' Field initializers give the defaults for an instance made with New; because the class is
    ''' Serializable, every field not marked NonSerialized is saved and restored as it stands.
    ''' </summary>
    Private m_enmDecimalPlaces As enmDecimalPlaces = enmDecimalPlaces.Normal
    Private m_ShadedSideNear As ShadedSide = ShadedSide.Light_Shading
    Private m_BGColor As Color = Color.White
    Private m_CFColor As Color = Color.Magenta  'cam follower
    Private m_CFIntensity As Intensity = Intensity.Medium
    Private m_MouseDragSpeed As MouseDragSpeed = MouseDragSpeed.Medium
    Private m_intSpinIncrement As Integer = 15
    Private m_SmoothingMode As Smoothing = Smoothing.HighQuality
    Private m_blnShowXYReadout As Boolean = True
    Private m_enmShowPathLines As enmPathLineIncrement = enmPathLineIncrement.Show
    Private m_blnCollapseGridonStartup As Boolean = False
    Private m_LineWeight As LineWeight = LineWeight.Normal
    ''' <summary>
    ''' Recent-file list, newest first. It stays Nothing until AddRecentFile or the strRecentFiles
    ''' setter fills it, and AddRecentFile never grows it past ten entries.
    ''' </summary>
    Private m_strRecentFiles() As String
    Private m_AnimationSpeed As AnimationSpeed = AnimationSpeed.Medium
    Private m_blnViewToolbarsView As Boolean = True
    Private m_blnViewToolbarsStandardViews As Boolean = True
    Private m_blnViewToolbarsStandard As Boolean = True
    Private m_blnViewToolbarsSimulation As Boolean = True
    Private m_blnViewToolbarsInsert As Boolean = True
    Private m_intGTQWidth As Integer = 800
    Private m_intGTQHeight As Integer = 600
    Private m_blnCheckWebSite As Boolean = False
    Private m_blnNewVersionAvailable As Boolean
    Private m_enmOscillatingCamOutput As OscillatingCamOutput = OscillatingCamOutput.Reaction_Arm
    Private m_DefaultUnits As ciUnits = ciUnits.Inches
    ''' <summary>
    ''' Starts as Nothing; the Grid_Font getter fills it from grdData's current font the first time
    ''' it is read.
    ''' </summary>
    Private m_fntGridFont As Font
    Private m_enmDefaultController As enmMachineController = enmMachineController.Generic_G_Code
    Private m_enmDefaultRotary As enmRotary = enmRotary.A
    Private m_enmDefaultXaxis As enmXYZ = enmXYZ.X
    Private m_enmDefaultYaxis As enmXYZ = enmXYZ.Y
    Private m_enmDefaultZaxis As enmXYZ = enmXYZ.Z
    Private m_enmDefaultIaxis As enmIJK = enmIJK.I
    Private m_enmDefaultJaxis As enmIJK = enmIJK.J
    Private m_enmDefaultKaxis As enmIJK = enmIJK.K
    Private m_blnDisplayAnnotationsinUpperCase As Boolean = True
    Private m_strNCEXT As String = "NC"
    Private m_enmMouseWheelDirection As MouseWheelDirection = MouseWheelDirection.Normal
    Private m_blnCreateWithArcs As Boolean = False

    ''' <summary>
    ''' Each of these arrays has ten slots, indices 0 to 9, because a VB array bound names the last
    ''' index. Slot 0 of the Boolean array backs Remove_Undercuts_in_Single_Surface_Geometry. The
    ''' string array starts as ten empty strings rather than Nothing.
    ''' </summary>
    Private m_blnStreamP(9) As Boolean
    Private m_intStreamP(9) As Integer
    Private m_dblStreamP(9) As Double
    Private m_strStreamP() As String = {"", "", "", "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Both fields start as Nothing. While they are empty, the strTemplateFilePart and
    ''' strTemplateFileAssembly getters return a default path chosen from the application's major
    ''' version.
    ''' </summary>
    Private m_strTemplateFilePart As String
    Private m_strTemplateFileAssembly As String
    ''' <summary>
    ''' Left out of serialization, so a restored object does not carry the saved value. The True
    ''' initializer applies to instances made with New.
    ''' </summary>
    <NonSerialized()>
    Private m_blnResetWhichCadVersion As Boolean = True
#End Region


#Region " Public Enumeration Types "

    Public Enum OscillatingCamOutput
        Follower
        Arm_Angle_Degrees
        Arm_Angle_Radians
        Reaction_Arm
    End Enum

    Public Enum enmPathLineIncrement
        None
        Show
    End Enum

    ''' <summary>
    ''' Each step past Normal adds one decimal place to the format strDecimals returns, for both
    ''' inches and other units; other units always get one place fewer than inches at the same step.
    ''' </summary>
    Public Enum enmDecimalPlaces
        Normal
        Plus_1 '5 decimal places in inches
        Plus_2 '6 decimal places in inches
        Plus_3
        Plus_4
    End Enum

    ''' <summary>
    ''' Values halve with each faster name, from 64 for Very_Slow down to 4 for Very_Fast, so a
    ''' larger number goes with a slower setting.
    ''' </summary>
    Public Enum AnimationSpeed
        Very_Slow = 64
        Slow = 32
        Medium = 16
        Fast = 8
        Very_Fast = 4
    End Enum

    Public Enum Intensity
        Light = 80
        Medium = 120
        Heavy = 180
        Very_heavy = 250
    End Enum

    ''' <summary>
    ''' Last_Session is first and has no explicit value, so it takes 0; every other member uses the
    ''' explicit number written beside it, not its position.
    ''' </summary>
    Public Enum SWVersion
        Last_Session
        SOLIDWORKS_2020 = 28
        SOLIDWORKS_2019 = 27
        SOLIDWORKS_2018 = 26
        SOLIDWORKS_2017 = 25
        SOLIDWORKS_2016 = 24
        SOLIDWORKS_2015 = 23
        SOLIDWORKS_2014 = 22
        SOLIDWORKS_2013 = 21
        SOLIDWORKS_2012 = 20
        SOLIDWORKS_2011 = 19
        SOLIDWORKS_2010 = 18
        SOLIDWORKS_2009 = 17
        SOLIDWORKS_2008 = 16
        SOLIDWORKS_2007 = 15
        SOLIDWORKS_2006 = 14
        CAMWorks_Solids = 101
        PowerCAM = 201
    End Enum

    Public Enum LineWeight
        Normal = 1
        Heavy = 2
        Very_Heavy = 3
    End Enum

    ''' <summary>
    ''' As with AnimationSpeed, the slowest name carries the largest value: Slow is 8 and Fast is 2.
    ''' </summary>
    Public Enum MouseDragSpeed
        Slow = 8
        Medium = 4
        Fast = 2
    End Enum

    Public Enum MouseWheelDirection
        Normal
        Reversed
    End Enum

    Public Enum ShadedSide
        No_Shading = 0
        Light_Shading = 20
        Medium_Shading = 40
        Heavy_Shading = 80
        Very_Heavy_Shading = 160
    End Enum

    ''' <summary>
    ''' These numbers match System.Drawing.Drawing2D.SmoothingMode (HighSpeed 1, HighQuality 2,
    ''' AntiAlias 4), which Image_Quality relies on when it casts with CType. Changing a value here
    ''' would map it to a different SmoothingMode.
    ''' </summary>
    Public Enum Smoothing
        HighSpeed = 1
        HighQuality = 2
        AntiAlias = 4
    End Enum

#End Region

#Region " Public Properties "

    <System.ComponentModel.Category("General Options"), _
     System.ComponentModel.Description("Determines the number of decimal places from normal.")> _
    Public Property Grid_Font() As Font
        Get
            ' On the first read the stored font is Nothing, so the grid's own font is adopted.
            ' Every read then re-applies that font to both grdData and SegmentGrid, so merely
            ' displaying this property touches both controls.
            If m_fntGridFont Is Nothing Then
                m_fntGridFont = frmBraleNex.grdData.Font
            End If
            frmBraleNex.grdData.Font = m_fntGridFont
            frmBraleNex.SegmentGrid.Font = m_fntGridFont
            Return m_fntGridFont
        End Get
        Set(value As Font)
            ' Stores the new font, assigns it to both grids and refreshes them so the change shows
            ' at once without waiting for another repaint.
            m_fntGridFont = value
            frmBraleNex.grdData.Font = m_fntGridFont
            frmBraleNex.SegmentGrid.Font = m_fntGridFont
            frmBraleNex.grdData.Refresh()
            frmBraleNex.SegmentGrid.Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("General Options"), _
     System.ComponentModel.Description("Defines the units to be used for a new cam.")> _
  Public Property Default_Units() As ciUnits
        Get
            Return m_DefaultUnits
        End Get
        Set(value As ciUnits)
            m_DefaultUnits = value
        End Set
    End Property
    ''' <summary>
    ''' Factor for the current Default_Units: 1 when units are inches, 25.4 for any other unit. For
    ''' example, one inch in millimetres comes out as 25.4.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property inch() As Double
        Get
            Try
                If Default_Units = ciUnits.Inches Then
                    inch = 1
                Else
                    inch = 25.4
                End If
            Catch ex As Exception
                inch = 1
            End Try
        End Get
    End Property


    <System.ComponentModel.Category("General Options"), _
      System.ComponentModel.Description("Defines the animation speed.")> _
    Public Property Animation_Speed() As AnimationSpeed
        Get
            If m_AnimationSpeed = Nothing Then
                MessageBox.Show("here")
            End If
            Return m_AnimationSpeed
        End Get
        Set(value As AnimationSpeed)
            m_AnimationSpeed = value
        End Set
    End Property


    <System.ComponentModel.Category("General Options"), _
     System.ComponentModel.Description("Determines the number of decimal places from normal.")> _
    Public Property Decimal_Places() As enmDecimalPlaces
        Get
            Return m_enmDecimalPlaces
        End Get
        Set(value As enmDecimalPlaces)
            m_enmDecimalPlaces = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so a caller can write objOptions(ciUnits.Inches). The unit comes from the
    ''' argument, but the precision comes from Default1.objOptions.Decimal_Places, not from this
    ''' instance. The result is a .NET custom numeric format with at least one integer digit and a
    ''' fixed number of decimals.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Default Public ReadOnly Property strDecimals(ByVal mUnits As ciUnits) As String
        Get
            ' Worked case: inches with Plus_1 gives "##0.00000", so 1.5 formats as "1.50000"; the
            ' same setting in another unit gives "##0.0000", which formats it as "1.5000".
            If mUnits = ciUnits.Inches Then
                Select Case Default1.objOptions.Decimal_Places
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
                Select Case Default1.objOptions.Decimal_Places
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
            ' Reached only when Decimal_Places holds a number outside the five named members; the
            ' method then returns the inch Normal format.
            Return "##0.0000"
        End Get
    End Property

    <System.ComponentModel.Category("General Options"), _
    System.ComponentModel.Description("Defines the mouse speed when dragging the components.")> _
    Public Property Mouse_Drag_Speed() As MouseDragSpeed
        Get
            Return m_MouseDragSpeed
        End Get
        Set(value As MouseDragSpeed)
            m_MouseDragSpeed = value
        End Set
    End Property


    <System.ComponentModel.Category("General Options"), _
    System.ComponentModel.Description("Defines the index increment when clicking on an index tool bar button.")> _
  Public Property Spin_Increment() As Integer
        Get
            If m_intSpinIncrement < 1 And m_intSpinIncrement > 30 Then
                Return 1
            End If
            Return m_intSpinIncrement
        End Get
        Set(value As Integer)
            ' Accepts 1 to 30 inclusive. A value outside that range, such as 0 or 45, is ignored
            ' and the previous increment stays.
            If value >= 1 And value <= 30 Then
                m_intSpinIncrement = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General Options"), _
    System.ComponentModel.Description("")> _
  Public Property Show_XY_Readout() As Boolean
        Get
            Return m_blnShowXYReadout
        End Get
        Set(value As Boolean)
            m_blnShowXYReadout = value
            ' Keeps the View menu check mark in step with the stored flag; the getter reads the
            ' field only and does not touch the menu.
            frmBraleNex.mnuViewShowXYReadout.Checked = value
        End Set
    End Property

    <System.ComponentModel.Category("General Options"),
    System.ComponentModel.Description("Defines if the grid should be collapsed on startup.")>
  Public Property Collapse_Grid_on_Startup() As Boolean
        Get
            Return m_blnCollapseGridonStartup
        End Get
        Set(value As Boolean)
            m_blnCollapseGridonStartup = value
        End Set
    End Property

    <System.ComponentModel.Category("General Options"), _
    System.ComponentModel.Description("Defines the file extension name for fabrication (NC) files.")> _
  Public Property Fabrication_File_Extension_Name() As String
        Get
            Return m_strNCEXT
        End Get
        Set(value As String)
            ' Accepts names of 2 to 6 characters. For example "NC" is stored, while "N" or a
            ' seven-character name leaves the old value unchanged. Assigning Nothing raises a
            ' NullReferenceException from .Length.
            If value.Length > 1 And value.Length < 7 Then
                m_strNCEXT = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the same field as Fabrication_File_Extension_Name, hidden from the grid
    ''' for use in code.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
Public ReadOnly Property NCEXT() As String
        Get
            Return m_strNCEXT
        End Get
    End Property

    <System.ComponentModel.Category("General Options"), _
    System.ComponentModel.Description("Defines the direction of the mouse wheel.")> _
    Public Property Mouse_Wheel_Direction() As MouseWheelDirection
        Get
            Return m_enmMouseWheelDirection
        End Get
        Set(value As MouseWheelDirection)
            m_enmMouseWheelDirection = value
        End Set
    End Property

    <System.ComponentModel.Category("Oscillating Cam Options"), _
        System.ComponentModel.Description("")> _
Public Property Oscillating_Cam_Output() As OscillatingCamOutput
        Get
            Return m_enmOscillatingCamOutput
        End Get
        Set(value As OscillatingCamOutput)
            m_enmOscillatingCamOutput = value
        End Set
    End Property


    <System.ComponentModel.Category("Color and Line Options"), _
    System.ComponentModel.Description("Defines the image quality for the drawing window.")> _
    Public Property Image_Quality() As Smoothing
        Get
            Return m_SmoothingMode
        End Get
        Set(value As Smoothing)
            m_SmoothingMode = value
            ' Converts the enum number straight to SmoothingMode and sets it on a Graphics object
            ' made from picScreen; the Using block disposes that object at the end.
            Using g As Graphics = frmBraleNex.picScreen.CreateGraphics
                g.SmoothingMode = CType(value, SmoothingMode)
            End Using
            ' Queues a repaint of picScreen so the drawing is redrawn after the change.
            frmBraleNex.picScreen.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"), _
    System.ComponentModel.Description("Defines the intensity of the shading used to display the near surface in the BraleNex drawing window.")> _
    Public Property Shaded_Display_Near_Side() As ShadedSide
        Get
            Return m_ShadedSideNear
        End Get
        Set(value As ShadedSide)
            m_ShadedSideNear = value
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"),
      System.ComponentModel.Description("Defines the color to be used for the background of the BraleNex drawing window.")>
    Public Property Color_Back_Ground() As Color
        Get
            Return m_BGColor
        End Get
        Set(value As Color)
            m_BGColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"),
      System.ComponentModel.Description("Defines if the grid should be collapsed on startup.")>
    Public Property Show_Path_Lines() As enmPathLineIncrement
        Get
            Return m_enmShowPathLines
        End Get
        Set(value As enmPathLineIncrement)
            m_enmShowPathLines = value
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"), _
    System.ComponentModel.Description("Specifies the line weight for the solid lines.")> _
    Public Property Line_Weight() As LineWeight
        Get
            Return m_LineWeight
        End Get
        Set(value As LineWeight)
            m_LineWeight = value
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"), _
    System.ComponentModel.Description("Defines the color to be used for the cam follower.")> _
    Public Property Color_Cam_Follower() As Color
        Get
            Return m_CFColor
        End Get
        Set(value As Color)
            m_CFColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Color and Line Options"), _
    System.ComponentModel.Description("Defines the intensity of the color to be used for the cam follower.")> _
    Public Property Color_Intensity_Cam_Follower() As Intensity
        Get
            Return m_CFIntensity
        End Get
        Set(value As Intensity)
            m_CFIntensity = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
  System.ComponentModel.Description("Defines the default machine controller.")> _
Public Property Default_MachineController() As enmMachineController
        Get
            Return m_enmDefaultController
        End Get
        Set(value As enmMachineController)
            m_enmDefaultController = value
        End Set
    End Property


    <System.ComponentModel.Category("Settings, Fabrication"), _
System.ComponentModel.Description("Defines the default Rotary Table Axis.")> _
Public Property Default_Rotary_Table_Axis() As enmRotary
        Get
            Return m_enmDefaultRotary
        End Get
        Set(value As enmRotary)
            m_enmDefaultRotary = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default X Axis.")> _
  Public Property Default_X_Axis() As enmXYZ
        Get
            Return m_enmDefaultXaxis
        End Get
        Set(value As enmXYZ)
            m_enmDefaultXaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default Y Axis.")> _
  Public Property Default_Y_Axis() As enmXYZ
        Get
            Return m_enmDefaultYaxis
        End Get
        Set(value As enmXYZ)
            m_enmDefaultYaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default Z Axis.")> _
  Public Property Default_Z_Axis() As enmXYZ
        Get
            Return m_enmDefaultZaxis
        End Get
        Set(value As enmXYZ)
            m_enmDefaultZaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default I Axis.")> _
  Public Property Default_I_Axis() As enmIJK
        Get
            Return m_enmDefaultIaxis
        End Get
        Set(value As enmIJK)
            m_enmDefaultIaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default J Axis.")> _
  Public Property Default_J_Axis() As enmIJK
        Get
            Return m_enmDefaultJaxis
        End Get
        Set(value As enmIJK)
            m_enmDefaultJaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, Fabrication"), _
    System.ComponentModel.Description("Defines the default K Axis.")> _
  Public Property Default_K_Axis() As enmIJK
        Get
            Return m_enmDefaultKaxis
        End Get
        Set(value As enmIJK)
            m_enmDefaultKaxis = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, CAD"), _
   System.ComponentModel.Description("Displays the CAD template file to be used with new CAD parts.  Set which template is to be used in the CAD menu.")> _
  Public ReadOnly Property Template_File_for_Component() As String
        Get
            ' Shown read-only in the grid; it reads through strTemplateFilePart, so while no path
            ' has been set it shows the version-based default.
            Return strTemplateFilePart
        End Get
    End Property

    <System.ComponentModel.Category("Settings, CAD"), _
   System.ComponentModel.Description("Displays the CAD template file to be used with new CAD assemblies.  Set which template is to be used in the CAD menu.")> _
  Public ReadOnly Property Template_File_for_Assembly() As String
        Get
            Return strTemplateFileAssembly
        End Get
    End Property

    <System.ComponentModel.Category("Settings, CAD"), _
   System.ComponentModel.Description("Defines if the involute spline should be constrained.")> _
 Public Property Display_Annotations_in_Upper_Case() As Boolean
        Get
            Return m_blnDisplayAnnotationsinUpperCase
        End Get
        Set(value As Boolean)
            m_blnDisplayAnnotationsinUpperCase = value
        End Set
    End Property

    <System.ComponentModel.Category("Settings, CAD"), _
   System.ComponentModel.Description("Automatically attempts to remove undercuts in single surface geometry.")>
    Public Property Remove_Undercuts_in_Single_Surface_Geometry() As Boolean
        Get
            ' Stored in slot 0 of the shared Boolean array rather than in a field of its own, so
            ' that slot must not be reused for another setting.
            Return m_blnStreamP(0)
        End Get
        Set(value As Boolean)
            m_blnStreamP(0) = value
        End Set
    End Property

    Public WriteOnly Property blnNewVersionAvailable As Boolean
        Set(value As Boolean)
            m_blnNewVersionAvailable = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
Public Property strTemplateFilePart() As String
        Get
            ' An empty string and Nothing both compare equal to "" in VB, so either one selects a
            ' default. The path is picked from the major version as text, and only "2014" to
            ' "2018" have one. The default is returned but never stored, so the field stays empty
            ' and each read repeats the lookup.
            If m_strTemplateFilePart = "" Then
                Select Case My.Application.Info.Version.Major.ToString
                    Case "2014"
                        Return _
                         "C:\Program Files\Solid Edge ST6\Template\ANSI Inch\ansi inch part.par"
                    Case "2015"
                        Return _
                             "C:\Program Files\Solid Edge ST7\Template\ANSI Inch\ansi inch part.par"
                    Case "2016"
                        Return _
                             "C:\Program Files\Solid Edge ST8\Template\ANSI Inch\ansi inch part.par"
                    Case "2017"
                        Return _
                             "C:\Program Files\Solid Edge ST9\Template\ANSI Inch\ansi inch part.par"
                    Case "2018"
                        Return _
                             "C:\Program Files\Solid Edge ST10\Template\ANSI Inch\ansi inch part.par"

                End Select
            End If
            ' Reached when a path has been set, or when the major version has no default; in that
            ' case the empty field itself is returned.
            Return m_strTemplateFilePart
        End Get
        Set(value As String)
            m_strTemplateFilePart = value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property strTemplateFileAssembly() As String
        Get
            ' Same rule as strTemplateFilePart: a default assembly template is chosen from the
            ' major version only while the field is empty, and it is not written back.
            If m_strTemplateFileAssembly = "" Then
                Select Case My.Application.Info.Version.Major.ToString
                    Case "2014"
                        Return _
                         "C:\Program Files\Solid Edge ST6\Template\ANSI Inch\ansi inch assembly.asm"
                    Case "2015"
                        Return _
                             "C:\Program Files\Solid Edge ST7\Template\ANSI Inch\ansi inch assembly.asm"
                    Case "2016"
                        Return _
                             "C:\Program Files\Solid Edge ST8\Template\ANSI Inch\ansi inch assembly.asm"
                    Case "2017"
                        Return _
                             "C:\Program Files\Solid Edge ST9\Template\ANSI Inch\ansi inch assembly.asm"
                    Case "2018"
                        Return _
                             "C:\Program Files\Solid Edge ST10\Template\ANSI Inch\ansi inch assembly.asm"

                End Select
            End If
            Return m_strTemplateFileAssembly
        End Get
        Set(value As String)
            m_strTemplateFileAssembly = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
Public Property blnResetWhichCadVersion() As Boolean
        Get
            Return m_blnResetWhichCadVersion
        End Get
        Set(value As Boolean)
            m_blnResetWhichCadVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Array while the field is String(). The setter relies on an implicit conversion,
    ''' so assigning an array of another element type fails at run time. The getter returns the
    ''' field itself, so callers share it with this object.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
Public Property strRecentFiles() As Array
        Get
            Return m_strRecentFiles
        End Get
        Set(value As Array)
            m_strRecentFiles = value
        End Set
    End Property

    ''' <summary>
    ''' Puts strNewFile at the front of the recent list, with three paths: an empty list, a file
    ''' already in the list, and a new file. Each path then refreshes the menu through
    ''' Default1.objOptions.UpdateRecentFileList. Only the new-file path also calls
    ''' frmBraleNex.SaveOptions.
    ''' </summary>
    Public Sub AddRecentFile(ByVal strNewFile As String)
        ' First entry ever: make a one-slot array holding the file, refresh the menu and stop.
        If m_strRecentFiles Is Nothing Then
            ReDim m_strRecentFiles(0)
            m_strRecentFiles(0) = strNewFile
            Default1.objOptions.UpdateRecentFileList()
            Exit Sub
        End If
        Dim i As Short
        Dim k As Short
        ' Looks for the file already in the list. When it is found at i, SwapStr runs on the
        ' adjacent pairs (i-1, i) down to (0, 1). If SwapStr exchanges its arguments, {A,B,C} with
        ' B at i=1 becomes {B,A,C}: the found file moves to slot 0 and the ones above it move down
        ' one place, with no duplicate added.
        For i = 0 To m_strRecentFiles.Length - 1
            If strNewFile = m_strRecentFiles(i) Then
                For k = i To 1 Step -1
                    SwapStr(m_strRecentFiles(k - 1), m_strRecentFiles(k))
                Next k
                Default1.objOptions.UpdateRecentFileList()
                Exit Sub
            End If
        Next i
        ' A new file grows the array by one slot until it has ten. With ten entries the array
        ' keeps its size and the last slot is overwritten.
        If m_strRecentFiles.Length < 10 Then
            ReDim Preserve m_strRecentFiles(m_strRecentFiles.Length)
        End If
        ' The outer loop body runs once and ends with Exit Sub. The inner SwapStr pass moves the
        ' last slot up to 0 step by step, and slot 0 is then overwritten. Trace with a swapping
        ' SwapStr: {A,B,C} grows to {A,B,C,Nothing}, the swaps give {Nothing,A,B,C}, and then
        ' {D,A,B,C}. With ten full slots the oldest entry is the one lost.
        For i = 0 To m_strRecentFiles.Length - 1
            For k = m_strRecentFiles.Length - 1 To 1 Step -1
                SwapStr(m_strRecentFiles(k - 1), m_strRecentFiles(k))
            Next k
            m_strRecentFiles(0) = strNewFile
            Default1.objOptions.UpdateRecentFileList()
            ' Writes the options out right after a new entry, so the updated list survives a
            ' restart.
            frmBraleNex.SaveOptions()
            Exit Sub
        Next i
    End Sub


    ''' <summary>
    ''' Copies each list entry into the matching fixed menu item, making it visible and setting its
    ''' text. Entries past index 9 have no menu item and are skipped by the Select Case. Items
    ''' beyond the list's length are left as they were, neither hidden nor cleared.
    ''' </summary>
    Public Sub UpdateRecentFileList()
        If m_strRecentFiles Is Nothing Then Exit Sub
        Dim i As Short
        For i = 0 To m_strRecentFiles.Length - 1

            Select Case i
                Case 0
                    frmBraleNex.mnuNewRecentFilesItem0.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem0.Text = m_strRecentFiles(i)
                Case 1
                    frmBraleNex.mnuNewRecentFilesItem1.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem1.Text = m_strRecentFiles(i)
                Case 2
                    frmBraleNex.mnuNewRecentFilesItem2.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem2.Text = m_strRecentFiles(i)
                Case 3
                    frmBraleNex.mnuNewRecentFilesItem3.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem3.Text = m_strRecentFiles(i)
                Case 4
                    frmBraleNex.mnuNewRecentFilesItem4.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem4.Text = m_strRecentFiles(i)
                Case 5
                    frmBraleNex.mnuNewRecentFilesItem5.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem5.Text = m_strRecentFiles(i)
                Case 6
                    frmBraleNex.mnuNewRecentFilesItem6.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem6.Text = m_strRecentFiles(i)
                Case 7
                    frmBraleNex.mnuNewRecentFilesItem7.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem7.Text = m_strRecentFiles(i)
                Case 8
                    frmBraleNex.mnuNewRecentFilesItem8.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem8.Text = m_strRecentFiles(i)
                Case 9
                    frmBraleNex.mnuNewRecentFilesItem9.Visible = True
                    frmBraleNex.mnuNewRecentFilesItem9.Text = m_strRecentFiles(i)
            End Select
        Next i
    End Sub

    <System.ComponentModel.Browsable(False)>
Public Property blnViewToolbarsView() As Boolean
        Get
            Return m_blnViewToolbarsView
        End Get
        Set(value As Boolean)
            m_blnViewToolbarsView = value
            ' Like the other toolbar flags below, the setter mirrors the value into the matching
            ' View, Toolbars menu check mark; the getter only reads the field.
            frmBraleNex.mnuViewToolbarsView.Checked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
Public Property blnViewToolbarsStandardViews() As Boolean
        Get
            Return m_blnViewToolbarsStandardViews
        End Get
        Set(value As Boolean)
            m_blnViewToolbarsStandardViews = value
            frmBraleNex.mnuViewToolbarsStandardViews.Checked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
Public Property blnViewToolbarsStandard() As Boolean
        Get
            Return m_blnViewToolbarsStandard
        End Get
        Set(value As Boolean)
            m_blnViewToolbarsStandard = value
            frmBraleNex.mnuViewToolbarsStandard.Checked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
Public Property blnViewToolbarsInsert() As Boolean
        Get
            Return m_blnViewToolbarsInsert
        End Get
        Set(value As Boolean)
            m_blnViewToolbarsInsert = value
            frmBraleNex.mnuViewToolbarsInsert.Checked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
Public Property blnViewToolbarsSimulation() As Boolean
        Get
            Return m_blnViewToolbarsSimulation
        End Get
        Set(value As Boolean)
            m_blnViewToolbarsSimulation = value
            frmBraleNex.mnuViewToolbarsSimulation.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Stored width with no range check; the field initializers give 800 for width and 600 for
    ''' height.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
Public Property intGTQWidth() As Integer
        Get
            Return m_intGTQWidth
        End Get
        Set(value As Integer)
            m_intGTQWidth = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
Public Property intGTQHeight() As Integer
        Get
            Return m_intGTQHeight
        End Get
        Set(value As Integer)
            m_intGTQHeight = value
        End Set
    End Property

    Public Function CheckWebSite() As Integer
        Dim intCount As Integer
        Dim strNewVersion As String = ""
        Dim strMessage As String = ""
        Dim strVersion(15) As String
        Dim i As Short = 0
        Dim ss As String =
            My.Application.Info.Version.Major.ToString
        If ss = "2010" Then ss = ""
        Return intCount
    End Function

#End Region

End Class
