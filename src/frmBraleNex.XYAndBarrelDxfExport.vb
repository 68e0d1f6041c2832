' Exports the points of a cam path for use outside the CAD model. CreateXYFile gathers the values
' of every 2D spline of the path's extrude sketch, negating each, and pairs them into X/Y rows. It
' then writes those rows to an Excel sheet, or to a tab-separated text file opened in Notepad.
' Cylinder-surface paths are handed to CreateXYZFile instead. CreateDXFBarrelFile gathers 3D
' guide-curve points, writes a DXF ENTITIES section with an outline of the path's blank and
' optional oscillating-follower geometry, then joins consecutive points with lines. Both require
' Default1.objActiveComponent to be a cube or cylinder blank, and both reuse SaveFileDialog1.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports SolidEdgeFramework
Imports VB = Microsoft.VisualBasic
Imports SolidEdgeGeometry
Imports System.Math

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form


#Region "Export Cam data"

    Private Sub CreateXYFile(ByVal myFT As FileType, myPath As CamPath)

        If myPath Is Nothing Then Exit Sub

        ' Recalculation stays allowed while the export runs and is switched back off at the end of
        ' the normal path.
        Default1.blnDoNotRecalculate = False

        Dim i As Integer


        Dim objSegment As CamPathSegment = Nothing

        Dim objListPoints(,) As Double = Nothing
        Dim ThreadCount As Short


        ' A separation above 0.001 marks a dual-follower path and selects the dual-follower spline
        ' source below. For example, 0.0005 gives ThreadCount 0 and the single-surface extrude is
        ' used.
        If CDbl(myPath.dblDualFollowerSeparation) > 0.001 Then
            ThreadCount = 3
        Else
            ThreadCount = 0
        End If

        Dim objCamComponent As Object
        Dim ssObject As Object
        Dim sglXYZ() As Double
        Dim sglNorm() As Double
        Dim sglListPoints(,) As Double

        If Not (TypeOf Default1.objActiveComponent Is CamBlankCube Or _
                TypeOf Default1.objActiveComponent Is CamBlankCylinder) Then
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        Else
            objCamComponent = Default1.objActiveComponent
        End If


        sglXYZ = Nothing


        ' Paths on the cylinder surface are exported as XYZ data by CreateXYZFile, and this method
        ' returns without doing its own export.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            CreateXYZFile(myFT, myPath)
            Exit Sub
        End If

        If ThreadCount = 0 Then

            Dim ss As Object
            ss = objCamComponent
            Dim objExtrude As ExtrudeCI
            objExtrude = New ExtrudeCI
            Dim sketch As SketchCI = objExtrude.SketchCI
            ' The component is reached late-bound through Object, so
            ' colSingleSurfaceExtrudeEntities is resolved at run time.
            sketch.Entities = ss.colSingleSurfaceExtrudeEntities(myPath, 0, True)

            ssObject = Nothing
            For Each ssObject In sketch.Entities
                ' Only spline entities contribute points. Lines, circles, rectangles and arcs are
                ' matched but skipped, and splines that are not 2D are skipped too.
                If TypeOf ssObject Is LineCI Then
                ElseIf TypeOf ssObject Is CircleCI Then
                ElseIf TypeOf ssObject Is RectangleCI Then
                ElseIf TypeOf ssObject Is ArcByCSECI Then
                ElseIf TypeOf ssObject Is SplineCI Then

                    Dim objSpline As SplineCI = CType(ssObject, SplineCI)
                    Dim sglDB() As Double = CType(objSpline.DB, Double())

                    If objSpline.Is2d Then

                        ' Each DB value is appended negated, and the array grows by one slot per
                        ' value, starting at length 1. For example, DB {1.5, -2.0} appends -1.5
                        ' and 2.0. Values from every spline are concatenated in entity order.
                        For i = 0 To sglDB.Length - 1
                            If sglXYZ Is Nothing Then
                                ReDim Preserve sglXYZ(0)
                            Else
                                ReDim Preserve sglXYZ(sglXYZ.Length)
                            End If
                            sglXYZ(sglXYZ.Length - 1) = -sglDB(i)

                        Next i
                    End If

                End If

            Next

        Else
            Dim objDualFollowerExtrude As ExtrudeCI
            objDualFollowerExtrude = New ExtrudeCI
            Dim objDualSketch As SketchCI = objDualFollowerExtrude.SketchCI
            ' Dual-follower paths take their splines from colDualFollowerExtrudeSplinesCI. They
            ' are flattened with the same negate-and-append rule as the single-surface branch.
            objDualSketch.Entities = objCamComponent.colDualFollowerExtrudeSplinesCI(myPath)

            ssObject = Nothing
            For Each ssObject In objDualSketch.Entities

                If TypeOf ssObject Is SplineCI Then

                    Dim objSpline As SplineCI = CType(ssObject, SplineCI)
                    Dim sglDB() As Double = CType(objSpline.DB, Double())

                    If objSpline.Is2d Then

                        For i = 0 To sglDB.Length - 1
                            If sglXYZ Is Nothing Then
                                ReDim Preserve sglXYZ(0)
                            Else
                                ReDim Preserve sglXYZ(sglXYZ.Length)
                            End If
                            sglXYZ(sglXYZ.Length - 1) = -sglDB(i)
                        Next i
                    End If

                End If

            Next
        End If

        ' With no 2D spline data there is nothing to export, so the method returns before any file
        ' or Excel work.
        If sglXYZ Is Nothing Then Exit Sub
        'now reduce the array 
        ReDim sglListPoints(sglXYZ.Length / 2 - 1, 1)

        ' Consecutive values are paired: element 2i becomes X and 2i+1 becomes Y. For example, 6
        ' values give 3 rows of two columns.
        For i = 0 To sglXYZ.Length / 2 - 1
            sglListPoints(i, 0) = sglXYZ(i * 2)
            sglListPoints(i, 1) = sglXYZ(i * 2 + 1)
        Next


        If myFT = FileType.Excel Then
            ' Length counts every element of the two-column array, so halving it gives the row
            ' count. For example, 3 rows give 6 elements and the range "a1:B3".
            Dim strRange As String = "a1:B" & (sglListPoints.Length / 2).ToString

            ' Yes starts a new Excel instance with a new workbook. No reuses a running Excel, or
            ' starts one, and adds a sheet. Cancel exits without exporting.
            Select Case MsgBox _
                   ("Would you like to create a new Excel Workbook?" & Chr(13) & _
                   "Or select No to add a sheet to the existing workbook.", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel)


                Case MsgBoxResult.Yes
                    Dim objExcel
                    Try

                        objExcel = CreateObject("Excel.Application")
                        objExcel.Visible = True
                        objExcel.Workbooks.Add

                    Catch ex As Exception
                        MessageBox.Show("Excel is not available on this computer.", _
                                            "EvroRixSE", MessageBoxButtons.OK)

                        Exit Sub

                    End Try
                    ' The whole two-dimensional array is assigned to the range in one call,
                    ' filling columns A and B of the active sheet.
                    objExcel.Range(strRange).Value = sglListPoints

                Case MsgBoxResult.No

                    Dim objExcel
                    Try
                        ' GetObject without a path attaches to an already running Excel and throws
                        ' if none is running. The catch then falls back to starting a new
                        ' instance.
                        objExcel = GetObject(, "Excel.Application")
                        objExcel.Visible = True
                    Catch ex As Exception

                        Try
                            objExcel = CreateObject("Excel.Application")
                            objExcel.Visible = True
                        Catch ex2 As Exception

                            MessageBox.Show("Excel could not be started.", _
                                    "EvroRixSE", MessageBoxButtons.OK)

                            Exit Sub
                        End Try

                    End Try

                    ' A freshly started Excel has no open workbook, so Sheets.Add fails. The
                    ' fallback adds a workbook first and then the sheet.
                    Try
                        objExcel.Sheets.Add
                    Catch ex As Exception
                        objExcel.Workbooks.Add
                        objExcel.Sheets.Add
                    End Try

                    objExcel.Range(strRange).Value = sglListPoints

                Case Else
                    Exit Sub

            End Select

        ElseIf myFT = FileType.Text Then

            ' The default file name is the cam component's name, read late-bound, with a .txt
            ' extension.
            Dim strFile As String = objCamComponent.strName & ".txt"
            SaveFileDialog1.FileName = strFile

            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Filter = "EvroRixSE Text Files *.txt|*.txt"
            SaveFileDialog1.FilterIndex = 2
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                strFile = SaveFileDialog1.FileName
                ' Open the text file for output. 
                Dim objStreamWriter As StreamWriter
                ' Passing False for append makes an existing file be overwritten rather than
                ' extended.
                objStreamWriter =
                           My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)

                Dim strCmd As String
                ' The rounding digits are derived from the Decimal_Places option's hash code plus
                ' four, so the text file carries more digits than that option alone.
                Dim intDec As Short = Default1.objOptions.Decimal_Places.GetHashCode + 4


                ' The text rows are written straight from the flat array, using the same even-X,
                ' odd-Y pairing as sglListPoints.
                For i = 0 To sglXYZ.Length / 2 - 1

                    ' Each line is "X<tab>Y". For example, with intDec 4, the value 1.23456 is
                    ' written as 1.2346.
                    objStreamWriter.WriteLine(Round(sglXYZ(i * 2), intDec).ToString & _
                                              vbTab & _
                                              Round(sglXYZ(i * 2 + 1), intDec).ToString)

                Next i

                objStreamWriter.Close()

                ' The path is wrapped in quote characters so that file names with spaces reach
                ' Notepad as one argument.
                strCmd = "notepad.exe " & Chr(34) & SaveFileDialog1.FileName & Chr(34)
                Try
                    ' Failure to start Notepad is ignored, because the file has already been
                    ' written and closed.
                    Shell(strCmd, AppWinStyle.NormalFocus)
                Catch ex As Exception
                End Try
            End If

        End If

        ' Restores the no-recalculate flag once the export has finished.
        Default1.blnDoNotRecalculate = True


    End Sub


    ''' <summary>
    ''' Writes a DXF of one path of a cylinder (barrel) cam. Points come from loft guide curves as
    ''' X, Y and Z triples and are drawn as consecutive line segments after an outline of the path's
    ''' blank.
    ''' </summary>
    Private Sub CreateDXFBarrelFile(ByVal objCam As CamBlankCylinder, _
                                    myPath As CamPath)

        If myPath Is Nothing Then Exit Sub

        Dim i As Integer

        Dim objSegment As CamPathSegment = Nothing

        Dim objListPoints(,) As Double = Nothing
        Dim ThreadCount As Short


        If CDbl(myPath.dblDualFollowerSeparation) > 0.001 Then
            ThreadCount = 3
        Else
            ThreadCount = 0
        End If


        Dim sglXYZ() As Double
        Dim blnNewEntity As Boolean
        Dim objBlank As CamBlankCube
        Dim sglListPoints(,) As Double


        If Not (TypeOf Default1.objActiveComponent Is CamBlankCube Or _
                TypeOf Default1.objActiveComponent Is CamBlankCylinder) Then
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub

        End If


        ' The array starts with three slots, and blnNewEntity lets the first point fill them
        ' without growing. Every later point grows the array by three, so 2 points give length 6.
        ReDim sglXYZ(2)
        blnNewEntity = True

        Dim i2 As Short
        Dim iGuide As Short
        ' A flat cube blank is built from the cylinder. Its length is the circumference and its
        ' width is the height, so diameter 100 gives length 314.159.
        objBlank = New CamBlankCube(objCam.strName)
        objBlank.dblBlankLength = objCam.dblBlankDiameter * PI
        objBlank.dblBlankWidth = objCam.dblBlankHeight
        objBlank.colPaths = objCam.colPaths

        ' Dual-follower paths take every guide curve from
        ' colDualFollowerSingleSurfaceLoftEntities, in collection order.
        If CDbl(myPath.dblDualFollowerSeparation) > 0.001 Then
            Dim col As Collection = objCam.colDualFollowerSingleSurfaceLoftEntities(myPath)
            Dim gc As GuideCurveCI
            For Each gc In col
                For i = 0 To gc.Length - 1
                    If Not blnNewEntity Then
                        ReDim Preserve sglXYZ(sglXYZ.Length + 2)
                    End If

                    ' The default property of the guide curve gives X, and the Y and Z properties
                    ' give the other coordinates of point i.
                    sglXYZ(sglXYZ.Length - 3) = gc(CShort(i))
                    sglXYZ(sglXYZ.Length - 2) = gc.Y(CShort(i))
                    sglXYZ(sglXYZ.Length - 1) = gc.Z(CShort(i))
                    blnNewEntity = False
                Next


            Next
        Else
            ' The collection is fetched on each of four passes. On pass iGuide only the curve
            ' whose running count i2 equals iGuide is copied, so curves 1 to 4 are appended in
            ' order. Curves beyond the fourth are never used, and a shorter collection simply adds
            ' nothing on the later passes.
            For iGuide = 1 To 4
                Dim col2 As Collection = objCam.colSingleSurfaceLoftEntities(myPath, objCam.Axis, 0)
                Dim gc As GuideCurveCI
                For Each gc In col2
                    'only take the guide curve of this pass
                    i2 += 1
                    If iGuide = i2 Then
                        For i = 0 To gc.Length - 1
                            If Not blnNewEntity Then
                                ReDim Preserve sglXYZ(sglXYZ.Length + 2)
                            End If

                            sglXYZ(sglXYZ.Length - 3) = gc(CShort(i))
                            sglXYZ(sglXYZ.Length - 2) = gc.Y(CShort(i))
                            sglXYZ(sglXYZ.Length - 1) = gc.Z(CShort(i))
                            blnNewEntity = False
                        Next
                    End If

                Next
                ' The count is reset so the next pass counts curves from the start of the new
                ' collection.
                i2 = 0
            Next
        End If

        If sglXYZ Is Nothing Then Exit Sub
        'now reduce the array 
        ReDim sglListPoints(sglXYZ.Length / 3 - 1, 2)

        ' Consecutive triples become rows, with X in column 0, Y in column 1 and Z in column 2.
        For i = 0 To sglXYZ.Length / 3 - 1

            sglListPoints(i, 0) = sglXYZ(i * 3)
            sglListPoints(i, 1) = sglXYZ(i * 3 + 1)
            sglListPoints(i, 2) = sglXYZ(i * 3 + 2)


        Next


        Dim strFileName As String
        Dim iPoly As Short
        Dim strRange As String
        ' The DXF is named after the path rather than the cam component.
        strFileName = myPath.strName & ".DXF"
        iPoly = 0


        SaveFileDialog1.FileName = strFileName

        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE DXF Files *.DXF|*.DXF"
        SaveFileDialog1.FilterIndex = 2


        If SaveFileDialog1.ShowDialog = DialogResult.OK Then

            Dim objStreamWriter As TextWriter = Nothing

            Try
                ' CreateText replaces any existing file. If it cannot be opened, the user is told
                ' and nothing is written.
                objStreamWriter = IO.File.CreateText(SaveFileDialog1.FileName)

            Catch ex As Exception
                MessageBox.Show("The DXF file is not available for writing.", _
                 "EvroRixSE", MessageBoxButtons.OK)

                Exit Sub

            End Try


            ' DXF is written as group-code/value line pairs, here opening the ENTITIES section,
            ' with CRLF endings.
            objStreamWriter.NewLine = ControlChars.CrLf

            objStreamWriter.WriteLine(" 0")
            objStreamWriter.WriteLine("SECTION")
            objStreamWriter.WriteLine(" 2")
            objStreamWriter.WriteLine("ENTITIES")


            ' The outline follows the blank stored on the path itself, not the objCam argument.
            If TypeOf myPath.objBlank Is CamBlankCube Then

                Dim objTmpBlank As CamBlankCube = _
                    CType(myPath.objBlank, CamBlankCube)

                ' Four lines trace the rectangle (0,0), (length,0), (length,width), (0,width) and
                ' back. iPoly is incremented before every entity and passed along with it.
                iPoly = iPoly + 1
                CadRoutines.DrawDxfLine(0, 0, objTmpBlank.dblBlankLength, 0, "Cam", iPoly, objStreamWriter)

                iPoly = iPoly + 1
                CadRoutines.DrawDxfLine(objTmpBlank.dblBlankLength, 0, _
                            objTmpBlank.dblBlankLength, _
                            objTmpBlank.dblBlankWidth, "Cam", iPoly, objStreamWriter)

                iPoly = iPoly + 1
                CadRoutines.DrawDxfLine(objTmpBlank.dblBlankLength, objTmpBlank.dblBlankWidth, 0, _
                            objTmpBlank.dblBlankWidth, "Cam", iPoly, objStreamWriter)

                iPoly = iPoly + 1
                CadRoutines.DrawDxfLine(0, objTmpBlank.dblBlankWidth, 0, 0, "Cam", iPoly, objStreamWriter)


            ElseIf TypeOf myPath.objBlank Is CamBlankCylinder Then

                Dim objTmpBlank As CamBlankCylinder = _
                    CType(myPath.objBlank, CamBlankCylinder)

                ' The cylinder is drawn as a circle at the origin plus a radial line reaching 5%
                ' past the rim. Diameter 80 gives radius 40 and a line to 42.
                Dim sglRC As Double = objTmpBlank.dblBlankDiameter / 2

                iPoly = iPoly + 1
                CadRoutines.DrawDxfCircle(0, 0, sglRC, "Cam", iPoly, objStreamWriter)

                iPoly = iPoly + 1
                CadRoutines.DrawDxfLine(0, 0, sglRC * 1.05, 0, "Cam", iPoly, objStreamWriter)


                If myPath.Follower_Type = FollowerType.Oscillating Then
                    If myPath.Path_Surface = PathSurface.Top.ToString Then

                        Dim objTopSegment As CamPathSegment = _
                            CType(myPath.colSegments(1), CamPathSegment)

                        Dim sglX2, sglY2, sglZ2 As Double
                        ' GetNormals fills sglX2, sglY2 and sglZ2 by reference from the pivot, the
                        ' first segment (Collection indexes start at 1) and the arm length. These
                        ' values place the follower.
                        CamFormulas.GetNormals(myPath.dblPivotX, _
                                               myPath.dblPivotY, _
                                               0, _
                                               objTopSegment(myPath), _
                                               myPath.dblArmLength, _
                                               sglX2, sglY2, sglZ2, _
                                               myPath.Flip_Quadrant, _
                                               myPath.objBlank.Direction_Rotation)

                        iPoly = iPoly + 1
                        ' Two lines form an L from the origin along X to the pivot's X, then up to
                        ' the pivot.
                        CadRoutines.DrawDxfLine(0, 0, myPath.dblPivotX, 0, "Cam", _
                                                iPoly, objStreamWriter)

                        iPoly = iPoly + 1
                        CadRoutines.DrawDxfLine(myPath.dblPivotX, 0, myPath.dblPivotX, myPath.dblPivotY, "Cam", _
                                                iPoly, objStreamWriter)


                        Dim iLastnA As Integer = sglListPoints.Length / 4 - 1
                        ' Get space around toolpath and draw it

                        iPoly = iPoly + 1
                        ' The arm runs from the pivot to the follower centre, with Y negated to
                        ' match the negated point data.
                        CadRoutines.DrawDxfLine(myPath.dblPivotX, _
                                                myPath.dblPivotY, _
                                                sglX2, _
                                                -sglY2, _
                                                "Cam", _
                                                iPoly, objStreamWriter)


                        iPoly = iPoly + 1
                        ' The follower is drawn as a circle of half its diameter, centred at the
                        ' arm's end.
                        CadRoutines.DrawDxfCircle(sglX2, _
                                      -sglY2, _
                                      myPath.dblFollowerDiameter / 2, _
                                      "Cam", _
                                      iPoly, objStreamWriter)

                    ElseIf myPath.Path_Surface = PathSurface.Bottom.ToString Then

                    End If
                End If

            End If

            ' Cylinder-surface paths keep Z and are drawn as 3D lines. All other paths drop Z and
            ' are drawn as 2D lines.
            If myPath.Path_Surface.ToString = PathSurface.Cylinder.ToString Then
                ' n points give n-1 segments, each joining point i to point i+1, with coordinates
                ' rounded to 6 decimals.
                For i = 0 To sglListPoints.Length / 3 - 2
                    iPoly = iPoly + 1

                    CadRoutines.DrawDxfLine3D(Math.Round(sglListPoints(i, 0), 6), Math.Round(sglListPoints(i, 1), 6), _
                                Math.Round(sglListPoints(i, 2), 6), _
                                Math.Round(sglListPoints(i + 1, 0), 6), Math.Round(sglListPoints(i + 1, 1), 6), _
                                Math.Round(sglListPoints(i + 1, 2), 6), _
                                "Cam", objStreamWriter)

                Next
            Else
                For i = 0 To sglListPoints.Length / 3 - 2

                    iPoly = iPoly + 1

                    CadRoutines.DrawDxfLine(Math.Round(sglListPoints(i, 0), 6), Math.Round(sglListPoints(i, 1), 6), _
                                Math.Round(sglListPoints(i + 1, 0), 6), Math.Round(sglListPoints(i + 1, 1), 6), _
                                "Cam", iPoly, objStreamWriter)

                Next
            End If

            ' Closes the ENTITIES section and ends the file with EOF.
            objStreamWriter.WriteLine(" 0")
            objStreamWriter.WriteLine("ENDSEC")
            objStreamWriter.WriteLine(" 0")
            objStreamWriter.WriteLine("EOF")
            objStreamWriter.WriteLine("")

            ' The writer is flushed and closed before the prompt, so the external program sees the
            ' complete file.
            objStreamWriter.Flush()
            objStreamWriter.Close()

            Dim strHelp As String
            strHelp = SaveFileDialog1.FileName & _
            " was created.  Would you like to open the file in the default DXF program?"

            Dim result As DialogResult = MessageBox.Show(strHelp, "EvroRixSE", _
            MessageBoxButtons.YesNo)


            If result = DialogResult.Yes Then
                Try
                    ' Starting a file path hands it to the program associated with .DXF. Any
                    ' failure is reported with its message.
                    Process.Start(SaveFileDialog1.FileName)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
                    Exit Sub
                End Try
            End If

        End If

    End Sub


#End Region
End Class
