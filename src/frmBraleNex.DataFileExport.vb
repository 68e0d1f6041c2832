' Exports the active cam path's settings and sampled motion data, either into an Excel workbook
' opened from the application folder or into a fixed-width text report that is then opened in
' Notepad. CreateDataFile takes the active component and active path from Default1, and for each
' segment refills the sample matrix Coordinates through CamFormulas.GetSegmentData before writing
' rows from it. The Excel branch writes a sampled table, a per-segment motion table and a
' label/value summary into named worksheets. The text branch writes a header block, the segment
' list, a unit-dependent column header and padded data rows. Option Strict Off lets the late-bound
' calls on the cam and Excel objects compile, and lets Single and Double indexes convert
' implicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32.Registry
Imports System.Security
Imports System.Runtime.Serialization.Formatters.Binary
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport


Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

#Region "Create Data File"
    ''' <summary>
    ''' Create Data File
    ''' </summary>
    Private Sub CreateDataFile(UseExcel As Boolean)

        ' Item and cam are typed Object, so members such as Direction_Rotation, RPM, dblCycleTime
        ' and strName resolve at run time for either blank type.
        Dim Item As Object
        Dim cam As Object


        ' Only cube and cylinder blanks are exported. Any other component, or no component, shows
        ' the message and returns before anything is opened or written.
        If Not TypeOf Default1.objActiveComponent Is CamBlankCube And Not TypeOf Default1.objActiveComponent Is CamBlankCylinder Then
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If
        Item = Default1.objActiveComponent
        If Item Is Nothing Then
            Exit Sub
        End If
        cam = Item

        Dim segment As CamPathSegment
        ' GetSegmentData fills this matrix with one row per quantity and one column per sample.
        ' Row 1 is read as the cam angle, row 0 as the follower position, and rows 4 to 11 in the
        ' order of the report's table columns.
        Dim Coordinates(,) As Double = Nothing
        Dim path As CamPath = Default1.objActivePath
        Dim strLine As String
        Dim strFormat As String
        ' This is a format string looked up by the path's units. The text report uses it for the
        ' follower position and arm angle columns.
        Dim strValueFormat As String = Default1.objOptions(path.Units)
        Dim Ii As Integer
        Dim ExcelApp As Object
        If UseExcel = True Then
            ' Excel is driven by late-bound COM automation, so every call below on ExcelApp is
            ' resolved at run time.
            ExcelApp = CreateObject("Excel.Application")
            ' x_array holds 361 rows by 10 columns. Ix is not reset between segments, so all
            ' segments together may span at most 361 whole degrees.
            Dim x_array(360, 9) As Double
            Dim Ix As Short = 0
            If ExcelApp Is Nothing Then
            Else
                ' The workbook path is a plain concatenation, so strExcelFileName must begin with
                ' a path separator to land inside the startup folder.
                ExcelApp.Workbooks.Open(System.Windows.Forms.Application.StartupPath & path.strExcelFileName)
                ExcelApp.Visible = True
                For Each segment In path.colSegments

                    ' Each call overwrites Coordinates with this segment's samples, so the matrix
                    ' is only valid for the current loop pass.
                    CamFormulas.GetSegmentData(path, segment, Coordinates, segment.enmPrecision, 0, True, False)
                    Dim y As Single = segment.sngPrecisionFactor
                    Dim Conversion As Double
                    ' Metric translating paths scale the velocity, acceleration and pulse columns by
                    ' 0.001, so 2500 is written as 2.5. Oscillating (rad) and other columns are unscaled.
                    If path.Units = ciUnits.Inches Or path.Follower_Type = FollowerType.Oscillating Then
                        Conversion = 1
                    Else
                        Conversion = 0.001
                    End If
                    ' Writes one row per whole degree. A segment from 0 to 90 gives Ii from 0 to
                    ' 89, which is 90 rows, and its end degree is not written by this segment.
                    For Ii = 0 To (segment.dblEndAngle - segment.dblStartAngle - 1)
                        ' Ii * y selects the sample column for the degree; with a factor of 2,
                        ' degree 10 reads column 20. A fractional product is converted to Integer
                        ' implicitly.
                        x_array(Ix, 0) = Coordinates(0, Ii * y)
                        x_array(Ix, 1) = Coordinates(4, Ii * y) * Conversion
                        x_array(Ix, 2) = Coordinates(5, Ii * y) * Conversion
                        x_array(Ix, 3) = Coordinates(6, Ii * y)
                        x_array(Ix, 4) = Coordinates(7, Ii * y)
                        x_array(Ix, 5) = Coordinates(8, Ii * y)
                        x_array(Ix, 6) = Coordinates(9, Ii * y)
                        x_array(Ix, 7) = Coordinates(10, Ii * y)
                        x_array(Ix, 8) = Coordinates(11, Ii * y) * Conversion
                        Ix = Ix + 1
                    Next
                Next


                ' c30:k390 is 361 rows by 9 columns, matching x_array's rows and its columns 0 to
                ' 8. One Value assignment transfers the whole block in a single automation call.
                ExcelApp.Worksheets("Summary Sheet").Range("c30:k390").Value = x_array

                Ix = 0
                For Each segment In path.colSegments
                    ' Motion Sheet rows start at row 4, and column b gets the 1-based segment
                    ' number, so the third segment fills row 6 with 3. Each "b6:b6"-style range
                    ' names a single cell.
                    ExcelApp.Worksheets("Motion Sheet").Range("b" & (Ix + 4).ToString & ":b" & (Ix + 4).ToString).Value = Ix + 1
                    ExcelApp.Worksheets("Motion Sheet").Range("c" & (Ix + 4).ToString & ":c" & (Ix + 4).ToString).Value = segment.enmMotionType.ToString
                    ExcelApp.Worksheets("Motion Sheet").Range("d" & (Ix + 4).ToString & ":d" & (Ix + 4).ToString).Value = segment.dblStartOffset
                    ExcelApp.Worksheets("Motion Sheet").Range("e" & (Ix + 4).ToString & ":e" & (Ix + 4).ToString).Value = segment.dblEndOffset
                    ExcelApp.Worksheets("Motion Sheet").Range("f" & (Ix + 4).ToString & ":f" & (Ix + 4).ToString).Value = segment.dblStartAngle
                    ExcelApp.Worksheets("Motion Sheet").Range("g" & (Ix + 4).ToString & ":g" & (Ix + 4).ToString).Value = segment.dblEndAngle
                    ' Columns h to k depend on the motion type. Segments of any other type leave
                    ' those cells as the workbook already has them.
                    If segment.enmMotionType = SegmentType.Constant_Velocity Then
                        ExcelApp.Worksheets("Motion Sheet").Range("h" & (Ix + 4).ToString & ":h" & (Ix + 4).ToString).Value = segment.CV.dblAccelerationDisplacement
                        ExcelApp.Worksheets("Motion Sheet").Range("i" & (Ix + 4).ToString & ":i" & (Ix + 4).ToString).Value = segment.CV.dblAccelerationAngle
                        ExcelApp.Worksheets("Motion Sheet").Range("j" & (Ix + 4).ToString & ":j" & (Ix + 4).ToString).Value = segment.CV.dblDecelerationDisplacement
                        ExcelApp.Worksheets("Motion Sheet").Range("k" & (Ix + 4).ToString & ":k" & (Ix + 4).ToString).Value = segment.CV.dblDecelerationAngle
                    ElseIf segment.enmMotionType = SegmentType.Terminal_Velocity Then
                        ExcelApp.Worksheets("Motion Sheet").Range("h" & (Ix + 4).ToString & ":h" & (Ix + 4).ToString).Value = segment.TV.dblTVStartOffset
                        ExcelApp.Worksheets("Motion Sheet").Range("i" & (Ix + 4).ToString & ":i" & (Ix + 4).ToString).Value = segment.TV.dblTVStartAngle
                        ExcelApp.Worksheets("Motion Sheet").Range("j" & (Ix + 4).ToString & ":j" & (Ix + 4).ToString).Value = segment.TV.dblTVEndOffset
                        ExcelApp.Worksheets("Motion Sheet").Range("k" & (Ix + 4).ToString & ":k" & (Ix + 4).ToString).Value = segment.TV.dblTVEndAngle

                    End If
                    Ix = Ix + 1
                Next

                ' Summary labels go in column m and values in column n, starting at row 3. Every
                ' entry increments Ix before writing, so optional rows push later rows down
                ' without gaps. For example, a translating path with zero offset puts PATH
                ' CLEARANCE in row 9, and an oscillating path without dual separation puts it in
                ' row 13.
                Ix = 3
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "Date:"
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = Date.Now.ToLongDateString()
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "Time:"
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = Date.Now.ToLongTimeString()
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "CAM DIRECTION:"
                ' A cylinder reports its rotation direction and a cube its follower direction,
                ' both upper-cased.
                If TypeOf cam Is CamBlankCylinder Then
                    ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = cam.Direction_Rotation.ToString.ToUpper
                Else
                    ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = cam.Direction_Follower.ToString.ToUpper
                End If
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "PATH TYPE:"
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Path_Type.ToString.ToUpper
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "FOLLOWER DIAMETER:"
                ' The workbook gets the dimensional follower size, while the text report below
                ' prints the nominal size.
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Follower_Size_Dimensional.ToString
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "FOLLOWER SPECIFICATION:"
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Follower_Type.ToString
                Select Case path.Follower_Type
                    Case FollowerType.Translating
                        ' The offset row appears only when dblTranslatingOffset is non-zero,
                        ' although the value shown comes from Translating_Offset.
                        If path.dblTranslatingOffset <> 0 Then
                            Ix = Ix + 1
                            ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "FOLLOWER OFFSET:"
                            ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Translating_Offset.ToString
                        End If
                    Case FollowerType.Oscillating
                        Ix = Ix + 1
                        ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "PIVOT X DIMENSION:"
                        ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Pivot_X.ToString
                        Ix = Ix + 1
                        ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "PIVOT Y DIMENSION:"
                        ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Pivot_Y.ToString
                        Ix = Ix + 1
                        ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "ARM LENGTH: "
                        ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Arm_Length.ToString
                        Ix = Ix + 1
                        ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "REACTON ARM LENGTH:"
                        ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Reaction_Arm_Length.ToString

                        ' The center-distance row appears only when dblDualFollowerSeparation is
                        ' non-zero. Otherwise the oscillating block ends with the reaction arm
                        ' row.
                        If path.dblDualFollowerSeparation <> 0 Then
                            Ix = Ix + 1
                            ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "FOLLOWER CENTER DISTANCE: "
                            ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Dual_Follower_Separation.ToString
                        End If
                End Select
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "PATH CLEARANCE:"
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Path_Clearance.ToString
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "PATH DEPTH: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Path_Depth.ToString

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "CYCLE TIME (sec): "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = cam.dblCycleTime.ToString


                ' Only cylinders get an RPM row. For cubes, every following summary row sits one
                ' row higher.
                If TypeOf cam Is CamBlankCylinder Then
                    Ix = Ix + 1
                    ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "RPM: "
                    ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = cam.RPM.ToString
                Else
                End If

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "FOLLOWER CONTACT WIDTH: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Contact_Width.ToString
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "MODULUS OF ELASTICITY: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Modulus_of_Elasticity_Path.ToString
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "WEIGHT OF ACCELERATED ELEMENTS: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Weight_of_Accelerated_Elements.ToString
                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "EXTERNAL FORCES: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.External_Forces.ToString

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "SPRING RATING: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Spring_Rating.ToString

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "SPRING COMPRESSION START AT: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Spring_Compression_At_Cam_Zero.ToString

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "SPRING COMPRESSES "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Spring_Compresses.ToString()

                Ix = Ix + 1
                ExcelApp.Worksheets("Summary Sheet").Range("m" & Ix.ToString).Value = "COEFFICIENT OF FRICTION: "
                ExcelApp.Worksheets("Summary Sheet").Range("n" & Ix.ToString).Value = path.Friction_Coefficient.ToString

            End If
        Else

            ' The suggested file name is the cam's name with a .txt extension, and the user may
            ' change it in the dialog.
            Dim sValue As String = cam.strName & ".txt"
            SaveFileDialog1.FileName = sValue
            ' Turning off CheckFileExists lets the user name a file that does not exist yet.
            SaveFileDialog1.CheckFileExists = False

            SaveFileDialog1.Filter = "EvroRixSE Text Data Files *.txt|*.txt"
            SaveFileDialog1.FilterIndex = 2


            ' If the dialog is cancelled, no file is created and nothing is launched.
            If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then

                ' File number 1 is used by every Print and PrintLine below until FileClose(1), so
                ' it must not already be open elsewhere. Output mode creates the file or truncates
                ' an existing one.
                FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)
                PrintLine(1, "File Location: " & SaveFileDialog1.FileName)
                PrintLine(1, "Date: " & Date.Now.ToLongDateString())
                PrintLine(1, "Time: " & Date.Now.ToLongTimeString())
                PrintLine(1)

                PrintLine(1, "-=========-=========-=========- BraleNex -=========-=========-=========-")


                ' Same direction choice as the workbook summary: rotation for cylinders, follower
                ' direction for cubes.
                If TypeOf cam Is CamBlankCylinder Then
                    PrintLine(1, "CAM DIRECTION: " & cam.Direction_Rotation.ToString.ToUpper)
                Else
                    PrintLine(1, "CAM DIRECTION: " & cam.Direction_Follower.ToString.ToUpper)
                End If

                PrintLine(1, "PATH TYPE: " & path.Path_Type.ToString.ToUpper())
                PrintLine(1, "FOLLOWER DIAMETER: " & path.Follower_Size_Nominal.ToString)
                PrintLine(1, "FOLLOWER SPECIFICATION: " & path.Follower_Type.ToString.ToUpper)
                ' Optional lines follow the same rules as the workbook summary: the offset only
                ' when non-zero, and pivot and arm data only for oscillating followers.
                Select Case path.Follower_Type
                    Case FollowerType.Translating
                        If path.dblTranslatingOffset <> 0 Then
                            PrintLine(1, "FOLLOWER OFFSET: " & path.Translating_Offset.ToString)
                        End If
                    Case FollowerType.Oscillating
                        PrintLine(1, "PIVOT X DIMENSION: " & path.Pivot_X.ToString)
                        PrintLine(1, "PIVOT Y DIMENSION: " & path.Pivot_Y.ToString)
                        PrintLine(1, "ARM LENGTH: " & path.Arm_Length.ToString)
                        PrintLine(1, "REACTON ARM LENGTH: " & path.Reaction_Arm_Length.ToString)


                        If path.dblDualFollowerSeparation <> 0 Then
                            PrintLine(1, "FOLLOWER CENTER DISTANCE: " & path.Dual_Follower_Separation.ToString)
                        End If
                End Select
                PrintLine(1, "PATH CLEARANCE: " & path.Path_Clearance.ToString)
                PrintLine(1, "PATH DEPTH: " & path.Path_Depth.ToString)
                PrintLine(1, "CYCLE TIME (sec): " & cam.dblCycleTime.ToString)
                If TypeOf cam Is CamBlankCylinder Then
                    PrintLine(1, "RPM: " & cam.RPM.ToString)
                Else
                End If
                PrintLine(1, "FOLLOWER CONTACT WIDTH: " & path.Contact_Width.ToString)
                PrintLine(1, "MODULUS OF ELASTICITY: " & path.Modulus_of_Elasticity_Path.ToString)
                PrintLine(1, "WEIGHT OF ACCELERATED ELEMENTS: " & path.Weight_of_Accelerated_Elements.ToString)
                PrintLine(1, "EXTERNAL FORCES: " & path.External_Forces.ToString)
                PrintLine(1, "SPRING RATING: " & path.Spring_Rating.ToString)
                PrintLine(1, "SPRING COMPRESSION START AT: " & path.Spring_Compression_At_Cam_Zero.ToString)
                ' The spring setting is upper-cased with underscores turned into spaces, so a
                ' value named Ab_Cd prints as AB CD.
                PrintLine(1, "SPRING COMPRESSES " & Replace(path.Spring_Compresses.ToString().ToUpper(), "_", " "))
                PrintLine(1, "COEFFICIENT OF FRICTION: " & path.Friction_Coefficient.ToString)

                PrintLine(1, "")
                ' The text returned by SegmentList is printed unchanged between the parameters and
                ' the data table.
                strLine = path.SegmentList(14)
                PrintLine(1, strLine)
                For Ii = 0 To strLine.Length - 1
                Next Ii


                ' AngleOffset is added to every printed cam rotation value. It is 0 for
                ' translating followers and -270 otherwise, so a stored angle of 300 prints as
                ' 30.000.
                Dim AngleOffset As Double

                If (path.Follower_Type = FollowerType.Translating) Then
                    AngleOffset = 0
                    PrintLine(1, "")
                    ' Each header cell is a pipe plus 11 characters, which is 12 wide and matches
                    ' tabvalue. The position cell is 14 wide, so padded data lines up under the
                    ' headers.
                    PrintLine(1, "-===========-=============-===========-===========-===========-===========-===========-===========-===========-===========-")
                    PrintLine(1, "|        CAM|     FOLLOWER|   VELOCITY|   ACCELER-|   PRESSURE|     TORQUE|     NORMAL|  RADIUS OF|    CONTACT|      PULSE|")
                    PrintLine(1, "|   ROTATION|     POSITION|           |      ATION|      ANGLE|           |      FORCE|  CURVATURE|     STRESS|           |")
                    PrintLine(1, "|      APLHA|         BETA|         Wf|        Wf2|        PHI|          T|         Pn|         Rc|         Sc|          p|")
                    If path.Units = ciUnits.Inches Then
                        PrintLine(1, "|    Degrees|       Inches|    in./sec|  in./sec^2|    Degrees|Inch-pounds|     Pounds|     Inches|        PSI|   in/sec^3|")
                    Else
                        ' Metric reports label the same columns in mm, Nm, Kg and N/m^2. The
                        ' values are printed as computed, apart from the Conversion scaling.
                        PrintLine(1, "|    Degrees|           mm|     mm/sec|   mm/sec^2|    Degrees|         Nm|         Kg|         mm|      N/m^2|   mm/sec^3|")
                    End If
                    PrintLine(1, "---------------------------------------------------------------------------------------------------------------------------")
                Else
                    ' Non-translating followers get an extra FOLLOWER ARM ANGLE column, and their
                    ' velocity, acceleration and pulse are labelled in radians.
                    AngleOffset = -270
                    PrintLine(1, "")
                    PrintLine(1, "-===========-=============-===========-===========-===========-===========-===========-===========-===========-===========-===========-")
                    PrintLine(1, "|        CAM|     FOLLOWER|   FOLLOWER|   VELOCITY|   ACCELER-|   PRESSURE|     TORQUE|     NORMAL|  RADIUS OF|    CONTACT|      PULSE|")
                    PrintLine(1, "|   ROTATION|     POSITION|        ARM|           |      ATION|      ANGLE|           |      FORCE|  CURVATURE|     STRESS|           |")
                    PrintLine(1, "|      APLHA|         BETA|      ANGLE|         Wf|        Wf2|        PHI|          T|         Pn|         Rc|         Sc|          p|")

                    If path.Units = ciUnits.Inches Then
                        PrintLine(1, "|    Degrees|       Inches|    Degrees|    rad/sec|  rad/sec^2|    Degrees|Inch-pounds|     Pounds|     Inches|        PSI|  rad/sec^3|")
                    Else
                        PrintLine(1, "|    Degrees|           mm|    Degrees|    rad/sec|  rad/sec^2|    Degrees|         Nm|         Kg|         mm|      N/m^2|  rad/sec^3|")
                    End If
                    PrintLine(1, "---------------------------------------------------------------------------------------------------------------------------------------")

                End If
                ' FirstLine marks the first segment, the only one whose starting sample is
                ' printed.
                Dim FirstLine As Boolean = True
                For Each segment In path.colSegments

                    CamFormulas.GetSegmentData(path, segment, Coordinates, segment.enmPrecision, 0, True, False)
                    Dim segmentLen As Double = segment.dblEndAngle - segment.dblStartAngle
                    ' strideInc is the angular step between printed rows, taken from the segment.
                    Dim strideInc As Double = segment.GetStepInc
                    ' Ix is the Coordinates column read for each row. It restarts for every
                    ' segment because Coordinates is refilled.
                    Dim Ix As Short = 0

                    Dim stop3 As Double
                    Dim StueckInc As Double
                    ' Later segments start one step in, at column 1, because the previous
                    ' segment's loop already printed its own end at segmentLen. For example,
                    ' segments 0 to 90 and 90 to 180 with a step of 0.5 print 181 rows and then
                    ' 180 rows.
                    If FirstLine Then
                        stop3 = 0.0
                        FirstLine = False
                    Else
                        stop3 = strideInc
                        Ix = 1
                    End If
                    Dim Conversion As Double
                    ' Uses the same scaling rule as the workbook branch, written as nested tests:
                    ' only metric, non-oscillating paths scale by 0.001.
                    If path.Follower_Type = FollowerType.Oscillating Then
                        Conversion = 1
                    Else
                        If path.Units = ciUnits.Inches Then
                            Conversion = 1
                        Else
                            Conversion = 0.001
                        End If
                    End If
                    ' tabvalue is the width of most fields. Each value is right-aligned by
                    ' prefixing spaces to fill it.
                    Dim tabvalue As Short = 12

                    ' The 0.0001 margin keeps the final step at segmentLen when repeatedly adding
                    ' strideInc drifts slightly past it. For example, 900 steps of 0.1 may sum to
                    ' just above 90.
                    For StueckInc = stop3 To segmentLen + 0.0001 Step strideInc
                        Try

                            ' Print writes without a line break, so each field of the row is
                            ' appended to the same line. A value of "12.500" gets 6 leading spaces
                            ' to fill 12 characters.
                            strFormat = Format(Coordinates(1, Ix) + AngleOffset, "##0.000")

                            Print(1, Space(tabvalue - Len(strFormat)) & strFormat)
                            ' The follower position uses the unit-dependent format in a
                            ' 14-character field, matching its header cell.
                            strFormat = Format(Coordinates(0, Ix), strValueFormat)
                            Print(1, Space(14 - Len(strFormat)) & strFormat)

                            ' The arm angle column is written only for oscillating followers. It
                            ' is computed from this row's follower position and padded to 10
                            ' characters.
                            If path.Follower_Type = FollowerType.Oscillating Then
                                Dim dblArmAngleByOffset As Double = segment.dblArmAngleByOffset(path, Coordinates(0, Ix))
                                strFormat = Format(dblArmAngleByOffset, strValueFormat)
                                Print(1, Space(10 - Len(strFormat)) & strFormat)

                            End If

                            ' Velocity and acceleration are scaled by Conversion and printed with
                            ' two and one decimals.
                            strFormat = Format(Coordinates(4, Ix) * Conversion, "0.00")
                            Print(1, Space(tabvalue - Len(strFormat)) & strFormat)
                            strFormat = Format(Coordinates(5, Ix) * Conversion, "0.0")
                            Print(1, Space(tabvalue - Len(strFormat)) & strFormat)

                            strFormat = Format(Coordinates(6, Ix), "0.0")
                            Print(1, Space(tabvalue - Len(strFormat)) & strFormat)

                            ' Torque and normal force are left out of the row entirely when their
                            ' text exceeds 12 characters, which shifts the rest of that row left.
                            strFormat = Format(Coordinates(7, Ix), "0.0")
                            If Len(strFormat) <= tabvalue Then
                                Print(1, Space(tabvalue - Len(strFormat)) & strFormat)
                            End If

                            strFormat = Format(Coordinates(8, Ix), "0.0")
                            If (Len(strFormat) <= tabvalue) Then
                                Print(1, Space(tabvalue - Len(strFormat)) & strFormat)

                            End If
                            ' Radius of curvature has no width check. Text longer than 12
                            ' characters gives Space a negative count, which throws, and the rest
                            ' of the row is then abandoned.
                            strFormat = Format(Coordinates(9, Ix), "0.000")
                            Print(1, Space(tabvalue - Len(strFormat)) & strFormat)

                            ' Contact stress and pulse are written without padding when wider than
                            ' 12 characters, so that row runs past the header edge.
                            strFormat = Format(Coordinates(10, Ix), "0.0")
                            If Len(strFormat) <= tabvalue Then
                                Print(1, Space(tabvalue - Len(strFormat)) & strFormat)
                            Else
                                Print(1, strFormat)

                            End If

                            strFormat = Format(Coordinates(11, Ix) * Conversion, "0.0")
                            If Len(strFormat) <= tabvalue Then
                                Print(1, Space(tabvalue - Len(strFormat)) & strFormat)
                            Else
                                Print(1, strFormat)


                            End If

                            ' The empty PrintLine ends the row. Ix moves to the next sample column
                            ' only after a row completes.
                            PrintLine(1, "")
                            Ix = Ix + 1
                        Catch ex As Exception
                            ' An error anywhere in a row is swallowed so the remaining steps are
                            ' still exported. The rest of that row, including its line break, is
                            ' not written, and Ix is not advanced.
                            Ii = Ii + strideInc
                        End Try
                    Next StueckInc
                Next

                ' This closing rule is narrower than both table widths.
                PrintLine(1, "---------------------------------------------------------------------------------------------------------")
                ' The file is closed before Notepad starts, so the content is flushed and the file
                ' is no longer held by this process.
                FileClose(1)
                ' The quotes keep a path containing spaces as a single Notepad argument.
                Dim strAppPath As String = "notepad.exe """ & SaveFileDialog1.FileName & """"
                Try
                    ' A failure to launch Notepad is ignored, because the report has already been
                    ' saved.
                    Dim pid As Double = Shell(strAppPath, vbNormalFocus)
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub
#End Region

End Class
