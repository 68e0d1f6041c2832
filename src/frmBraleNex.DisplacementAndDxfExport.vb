' Handles menu and toolbar actions on the main form: showing the machine layout window, closing
' the form, spinning the view about Z, and exporting the active cam's data. CreateDisplacementFile
' walks each segment of a translating cam path, fills a coordinate array through
' CamFormulas.GetSegmentData and writes two formatted columns per step to a text file, which it
' then opens in Notepad. CreateDXF checks that the active component is a cube or cylinder blank
' and hands off to CreateDXFFile. CreateDXFFile writes a minimal DXF file with HEADER, BLOCKS and
' ENTITIES sections, or passes cylinder-surface paths to CreateXYZFile. blnDoNotRecalculate is
' cleared while an export runs and CreateDXFFile sets it True again at the end.
Option Strict Off
Option Explicit On

Imports SolidEdgeFramework
Imports SolidEdgePart
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.IO.Ports
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form
    '*********************************************************************
    'frmBraleNex.frm - main window for EvroRixSE
    '
    '*********************************************************************




    Private Sub mnuViewOpenMachineLayoutWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewOpenMachineLayoutWindow.Click
        'open layout window; a closed one is opened again and an open one raised, as the toolbar button does
        tlsStandardOpenMachineLayoutWindow_Click(sender, e)

    End Sub

    ''' <summary>
    ''' A disposed form cannot be shown again, so objMachineLayout is first replaced by the
    ''' frmMachineLayout reference; a form that is already visible is raised, and Show is called in
    ''' either case.
    ''' </summary>
    Private Sub tlsStandardOpenMachineLayoutWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsStandardOpenMachineLayoutWindow.Click

        If objMachineLayout.IsDisposed Then
            objMachineLayout = frmMachineLayout
        End If

        If objMachineLayout.Visible Then
            'bring to top
            objMachineLayout.BringToFront()
        End If

        objMachineLayout.Show()
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the current zero point, NS/EW rotation and cI as the "last" values, then adds
    ''' Spin_Increment to rotZ and repaints picScreen so the view turns by one step.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI
        rotZ += objOptions.Spin_Increment
        If picScreen IsNot Nothing Then picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Same as ToolStripButton1 except that rotZ is decreased, so the two buttons spin the view in
    ''' opposite directions by the same increment.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI
        rotZ -= objOptions.Spin_Increment
        If picScreen IsNot Nothing Then picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Both XY-file menu items call CreateXYFile with the active path and differ only in the
    ''' FileType passed.
    ''' </summary>
    Private Sub mnuToolsCreateExcelXYFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsCreateExcelXYFile.Click
        CreateXYFile(FileType.Excel, objActivePath)
    End Sub

    Private Sub mnuToolsCreateTextXYFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsCreateTextXYFile.Click
        CreateXYFile(FileType.Text, objActivePath)
    End Sub

    ''' <summary>
    ''' Preconditions, checked in order: a path is given, the active component is a cube or cylinder
    ''' blank, and the follower is translating; any failure shows a message or just returns without
    ''' creating a file.
    ''' </summary>
    Private Sub CreateDisplacementFile(ByVal myFT As FileType, ByVal myPath As CamPath)

        If myPath Is Nothing Then Exit Sub

        'if an active cam, create a displacement profile and put it in a new text file

        If TypeOf (objActiveComponent) Is CamBlankCube Or TypeOf (objActiveComponent) Is CamBlankCylinder Then
            'ok
        Else
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim dblDisplacement As Double

        'create a displacement profile for the cam and send to a text file

        'check to see if it is a translating cam or a swinging cam
        'if follower_type oscillating, give a message and exit sub

        If myPath.Follower_Type = FollowerType.Translating Then
            dblDisplacement = 0
            'ok, continue
        Else
            MessageBox.Show("A displacement file can only be created for translating cams.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If

        'begin create the displacement profile

        blnDoNotRecalculate = False

        Dim intXPos As Integer 'position along cam

        Dim dblXCoord(,) As Double
        Dim CSeg As CamPathSegment

        Dim blnFirst As Boolean

        Dim objComponent As Object


        'determine file name
        Dim strFileName As String
        Dim strShell As String
        Dim intShell As Double

        ' blnFirst marks the first segment, which is the only one whose row at step 0 is written;
        ' dblXCoord starts empty and GetSegmentData fills it for each segment.
        blnFirst = True
        dblXCoord = Nothing

        objComponent = objActiveComponent
        If objComponent Is Nothing Then Exit Sub

        ' The suggested file name is the component's strName plus ".txt"; nothing is written
        ' unless the dialog returns OK.
        strFileName = objComponent.strName & ".txt"
        SaveFileDialog1.FileName = strFileName
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE Text Data Files *.txt|*.txt"
        SaveFileDialog1.FilterIndex = 2
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then

            ' Legacy VB file number 1 stays open for all Print/PrintLine calls until FileClose(1),
            ' so no other code may hold channel 1 while this runs.
            FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)

            PrintLine(1, "File Location: " & SaveFileDialog1.FileName)
            PrintLine(1, "Date: " & DateTime.Now.ToLongDateString)
            PrintLine(1, "Time: " & DateTime.Now.ToLongTimeString)
            PrintLine(1)

            Dim strDecPlaces As String
            'determine # of decimals
            If myPath.Units = ciUnits.Inches Then
                strDecPlaces = "0.0000"
            Else
                strDecPlaces = "0.000"
            End If

            If objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal Then
                'ok - nothing
            ElseIf objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_1 Then
                strDecPlaces &= "0"
            ElseIf objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_2 Then
                strDecPlaces &= "00"
            ElseIf objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_3 Then
                strDecPlaces &= "000"
            ElseIf objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_4 Then
                strDecPlaces &= "0000"
            End If

            intXPos = 0 'start at 0

            'write cam profile to output file
            For Each CSeg In myPath.colSegments
                'get cam profile data for current component & path
                CamFormulas.GetSegmentData(myPath, CSeg, dblXCoord, CSeg.enmPrecision, intXPos, True, False)

                Dim dblTotalCamAngle As Double

                ' The loop below steps through this span, which is taken relative to the segment
                ' start, so y runs from 0 (or one step) up to the span and never from
                ' dblStartAngle.
                dblTotalCamAngle = CSeg.dblEndAngle - CSeg.dblStartAngle

                Dim dblWidthInc As Double
                dblWidthInc = CSeg.GetStepInc

                Dim intStart As Short = 0
                Dim y As Double

                Dim fStart As Double
                ' Later segments start one step in, at array column 1, so the point they share
                ' with the previous segment's end is written once. For example, two 90-unit
                ' segments with step 1 write 91 rows and then 90 rows.
                If blnFirst Then
                    fStart = 0
                    blnFirst = False
                Else
                    '2nd segment (and subsequent) start with next interval #:
                    fStart = dblWidthInc
                    intStart = 1
                End If
                Dim fInc As Double
                Dim fMax As Double

                ' The 0.0001 pad keeps the final step when accumulated floating-point steps land
                ' just above the span, such as 90.0000000001 against 90, which would otherwise
                ' drop the last row.
                fMax = dblTotalCamAngle + 0.0001
                fInc = dblWidthInc

                For y = fStart To fMax Step fInc

                    Try
                        'for each data point, 

                        Dim strD1 As String
                        Dim strD2 As String

                        ' The first column takes array row 1 with two decimals, right-aligned in a
                        ' 10-character field. The second column takes row 0 in the unit-dependent
                        ' format, after a tab.
                        strD1 = Format(dblXCoord(1, intStart) + dblDisplacement, "##0.00")
                        Print(1, Space(10 - Len(strD1)) & strD1)

                        strD2 = Format(dblXCoord(0, intStart), strDecPlaces)
                        Print(1, vbTab & strD2)

                        PrintLine(1, "")


                        ' intStart is the array column read for the current row, so it counts rows
                        ' independently of y; an exception on a row, such as an index past the
                        ' array end, skips that row and the loop goes on.
                        intStart += 1

                    Catch ex As Exception
                        'increment X          
                        intXPos = intXPos + dblWidthInc

                    End Try
                Next

            Next

            'close file
            FileClose(1)

            '***************************
            '4/17/08 - open the data file in notepad
            strShell = "notepad.exe " & Chr(34) & SaveFileDialog1.FileName & Chr(34)
            Try
                ' Shell starts Notepad on the quoted file name without waiting for it (Wait is
                ' False); any launch failure is ignored.
                intShell = Shell(strShell, AppWinStyle.NormalFocus, False, -1)
            Catch ex As Exception
                'unable to open the file
            End Try

            '***************************


        End If


    End Sub

    ''' <summary>
    ''' Cylinder and cube blanks both go to CreateDXFFile with objActivePath; any other active
    ''' component only gets a message.
    ''' </summary>
    Private Sub CreateDXF(ByVal myPath As CamPath)
        Dim obj As Object = objActiveComponent

        If TypeOf (objActiveComponent) Is CamBlankCylinder Then
            CreateDXFFile(obj, objActivePath)
        ElseIf TypeOf (objActiveComponent) Is CamBlankCube Then
            CreateDXFFile(obj, objActivePath)
        Else
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
        End If

    End Sub
    ''' <summary>
    ''' Writes group-code/value pairs line by line, in DXF order: header, empty blocks, then
    ''' entities (blank outline, optional pivot arm, cam edges), then ENDSEC and EOF.
    ''' </summary>
    Private Sub CreateDXFFile(ByVal objcam As Object, ByVal myPath As CamPath)
        'create a DXF file for the active cam

        If myPath Is Nothing Then Exit Sub

        blnDoNotRecalculate = False

        Dim CSeg As CamPathSegment = Nothing
        Dim intXPos As Integer
        Dim dblXCoord(,) As Double = Nothing
        Dim dblPtCoord() As Double = Nothing 'pt coordinates

        Dim nCode As Short
        Dim nCode2 As Short

        nCode = 0

        ' A follower separation above 0.001 means a dual follower; nCode is later only compared
        ' with 0 to pick the dual-edge branch.
        If myPath.dblDualFollowerSeparation > 0.001 Then
            nCode = 3
        Else
            nCode = 0
        End If


        Dim objEdge As Object, nEdge As Short
        Dim sFilename As String
        Dim myStreamWriter As TextWriter = Nothing

        ' Cylinder-surface paths are written entirely by CreateXYZFile using its DXF output, and
        ' no file is opened here.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            CreateXYZFile(FileType.DXF, myPath)
        Else
            sFilename = myPath.strName & ".DXF"
            ' nCode2 counts drawn entities and is incremented before each DrawDxfLine or
            ' DrawDxfCircle call, so each entity gets the next number.
            nCode2 = 0

            SaveFileDialog1.FileName = sFilename
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Filter = "EvroRixSE DXF Files *.DXF|*.DXF"
            SaveFileDialog1.FilterIndex = 2


            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                myStreamWriter = Nothing
                Try
                    ' File.CreateText creates or overwrites the chosen file; if it cannot be
                    ' opened, a message is shown and nothing is written.
                    myStreamWriter = File.CreateText(SaveFileDialog1.FileName)
                Catch ex As Exception
                    MessageBox.Show("The DXF file is not available for writing.", "EvroRixSE", MessageBoxButtons.OK)
                    Exit Sub
                End Try

                ' Each group code and each value sits on its own CRLF-terminated line, so the
                ' writer's newline is fixed before any output.
                myStreamWriter.NewLine = vbCrLf

                'header lines
                myStreamWriter.WriteLine("999")
                myStreamWriter.WriteLine(" DXF created by EvroRixSE")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("SECTION")
                myStreamWriter.WriteLine(" 2")
                myStreamWriter.WriteLine("HEADER")
                ' The $MEASUREMENT header variable uses group 70: 0 for English units and 1 for
                ' metric, chosen from the path's Units.
                myStreamWriter.WriteLine(" 9")
                myStreamWriter.WriteLine("$MEASUREMENT")
                myStreamWriter.WriteLine(" 70")

                If myPath.Units = ciUnits.Inches Then
                    'english
                    myStreamWriter.WriteLine(" 0")
                Else
                    'metric
                    myStreamWriter.WriteLine(" 1")
                End If

                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("ENDSEC")
                ' An empty BLOCKS section is written, then the ENTITIES section is opened; every
                ' entity below goes inside it until the ENDSEC written after the edges.
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("SECTION")
                myStreamWriter.WriteLine(" 2")
                myStreamWriter.WriteLine("BLOCKS")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("ENDSEC")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("SECTION")
                myStreamWriter.WriteLine(" 2")
                myStreamWriter.WriteLine("ENTITIES")

                'if cylinder, draw a circle at the center followed by the cam profile
                If TypeOf (objcam) Is CamBlankCube Then
                    Dim objBlank As CamBlankCube

                    'get blank
                    objBlank = myPath.objBlank

                    'draw a block interior
                    '4-sided rectangle
                    nCode2 = nCode2 + 1
                    ' The four lines close the rectangle (0,0), (L,0), (L,W), (0,W); for a 100 by
                    ' 50 blank, the corners are (0,0), (100,0), (100,50) and (0,50).
                    DrawDxfLine(0, 0, objcam.dblBlankLength, 0, "Cam", nCode2, myStreamWriter)
                    nCode2 = nCode2 + 1
                    DrawDxfLine(objcam.dblBlankLength, 0, objcam.dblBlankLength, objcam.dblBlankWidth, "Cam", nCode2, myStreamWriter)
                    nCode2 = nCode2 + 1
                    DrawDxfLine(objcam.dblBlankLength, objcam.dblBlankWidth, 0, objcam.dblBlankWidth, "Cam", nCode2, myStreamWriter)
                    nCode2 = nCode2 + 1
                    DrawDxfLine(0, objcam.dblBlankWidth, 0, 0, "Cam", nCode2, myStreamWriter)

                ElseIf TypeOf (objcam) Is CamBlankCylinder Then

                    Dim dblPivot As Double, dblRadius As Double
                    Dim objController As CamBlankCylinder

                    objController = myPath.objBlank

                    ' The blank outline is a circle at the origin whose radius is half the blank
                    ' diameter.
                    dblRadius = (objController.dblBlankDiameter / 2)


                    'draw circle centered at 0,0 with the same diameter as the blank
                    nCode2 = nCode2 + 1

                    DrawDxfCircle(0, 0, dblRadius, "Cam", nCode2, myStreamWriter)

                    If myPath.Follower_Type = FollowerType.Oscillating Then
                        'if top or bottom surface cam, draw the pivot arm

                        If myPath.Path_Surface = PathSurface.Top.ToString Or myPath.Path_Surface = PathSurface.Bottom.ToString Then

                            Dim CTs As CamPathSegment
                            Dim dblIX As Double
                            Dim dblIY As Double
                            Dim dblIZ As Double

                            ' The first segment of the path (collection index 1) is given to
                            ' GetNormals, together with the pivot point and arm length, to get the
                            ' follower centre into dblIX and dblIY.
                            CTs = myPath.colSegments(1)

                            dblPivot = myPath.dblPivotX
                            GetNormals(dblPivot, myPath.dblPivotY, 0, CTs(myPath), myPath.dblArmLength, dblIX, dblIY, dblIZ, myPath.Flip_Quadrant, myPath.objBlank.Direction_Rotation)

                            '3-sided triangle
                            nCode2 = nCode2 + 1
                            ' These three lines trace origin to (pivotX, 0), then up to the pivot,
                            ' then along the arm to the follower centre. The Y of that centre is
                            ' negated, so it is drawn at (dblIX, -dblIY).
                            DrawDxfLine(0, 0, myPath.dblPivotX, 0, "Cam", nCode2, myStreamWriter)

                            nCode2 = nCode2 + 1
                            DrawDxfLine(myPath.dblPivotX, 0, myPath.dblPivotX, myPath.dblPivotY, "Cam", nCode2, myStreamWriter)

                            nCode2 = nCode2 + 1
                            DrawDxfLine(myPath.dblPivotX, myPath.dblPivotY, dblIX, -dblIY, "Cam", nCode2, myStreamWriter)

                            nCode2 = nCode2 + 1
                            ' The follower is drawn as a circle of half its diameter at the arm's
                            ' end point.
                            DrawDxfCircle(dblIX, -dblIY, myPath.dblFollowerDiameter / 2.0!, "Cam", nCode2, myStreamWriter)

                        Else
                            'not on top or bottom
                        End If

                    End If

                End If

                ' nCode 0 means a single follower edge; only SplineCI entities are written, each
                ' split into arcs and named "Edge1", "Edge2" and so on in order.
                If nCode = 0 Then
                    'single edge
                    '*******************************************
                    Dim objEW As Object
                    Dim objIC As ExtrudeCI
                    Dim objSCI As SketchCI
                    objEW = objcam
                    objIC = New ExtrudeCI
                    objSCI = objIC.SketchCI

                    With objSCI
                        ' colSingleSurfaceExtrudeEntities on the cam supplies the sketch entities
                        ' for this path; only the spline ones are exported below.
                        .Entities = objEW.colSingleSurfaceExtrudeEntities(myPath, 0, True)


                    End With

                    'draw in drawing
                    nEdge = 0
                    For Each objEdge In objSCI.Entities
                        If TypeOf (objEdge) Is SplineCI Then
                            nEdge = nEdge + 1
                            DrawDxfSplineByArcs(objEdge, "Edge" & nEdge.ToString, myStreamWriter, 1, 1)
                        End If
                    Next

                Else
                    '*******************************************
                    'dual edge
                    Dim objDF As ExtrudeCI
                    Dim objSCI As SketchCI
                    objDF = New ExtrudeCI
                    objSCI = objDF.SketchCI
                    nEdge = 0

                    With objSCI
                        '2 path spline objects
                        .Entities = objcam.colDualFollowerExtrudeSplinesCI(myPath)
                    End With
                    ' Dual-edge output uses the same spline filter and "Edge" numbering as the
                    ' single-edge case.
                    For Each objEdge In objSCI.Entities
                        If TypeOf (objEdge) Is SplineCI Then
                            nEdge = nEdge + 1
                            DrawDxfSplineByArcs(objEdge, "Edge" & nEdge.ToString, myStreamWriter, 1, 1)
                        End If
                    Next

                End If

                ' These lines close the ENTITIES section and write the EOF marker that ends the
                ' DXF file.
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("ENDSEC")
                myStreamWriter.WriteLine(" 0")
                myStreamWriter.WriteLine("EOF")
                myStreamWriter.WriteLine("")

                'close the file
                myStreamWriter.Flush()
                ' The file is closed before Process.Start, so the program associated with .DXF
                ' opens a complete file; a launch error is shown in a message box.
                myStreamWriter.Close()

                Dim rtn As DialogResult
                rtn = MessageBox.Show(SaveFileDialog1.FileName & " was created.  Would you like to open the file in the default DXF program?", "EvroRixSE", MessageBoxButtons.YesNo)
                If rtn = DialogResult.Yes Then
                    Try
                        System.Diagnostics.Process.Start(SaveFileDialog1.FileName)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
                    End Try
                End If
            End If
        End If

        ' Recalculation is suppressed again after any export that reaches this point, including
        ' the cylinder-surface path and a cancelled save dialog.
        blnDoNotRecalculate = True
    End Sub

End Class
