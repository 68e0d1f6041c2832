' Opens bundled sample cam documents from menu items and converts legacy EvroRix .ctt text files
' into cylinder cam blanks. Each sample handler builds a path under the application's startup
' folder, opens it with OpenComponent, and then sets an isometric view and zooms to fit. The
' conversion handler picks a file and optionally clears colComponents. OpenEvroRixFile then reads
' the file's lines and uses the second line to choose the path surface, and OpenEvroRixCyl parses
' the name=value lines into a CamBlankCylinder. The result becomes objActiveComponent and is shown
' in grdData. blnRedraw stays False for the whole conversion, and blnRecalculate is set once a
' readable file has been processed.
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    Private Sub mnuSampleCamsSingleDwellCylindrical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsSingleDwellCylindrical.Click
        Dim myFileName As String

        ' The sample files are looked up relative to the executable's folder, so
        ' Documents\SampleCams must sit beside it with these exact file names.
        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylindricalSingleDwell01.ctxcom"
        OpenComponent(myFileName, False)
        ' The view is set to isometric before zooming, so the fit is worked out for the isometric
        ' view of the document just opened.
        subIsometric()
        subZoomToFit()

    End Sub
    Private Sub mnuSampleCamsSingleDwellLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsSingleDwellLinear.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleLinearSingleDwell01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub

    Private Sub mnuSampleCamsDRDRDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDRDRDisk.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskDRDR01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub
    Private Sub mnuSampleCamsDRDRCylindrical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDRDRCylindrical.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylindricalDRDR01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub
    Private Sub mnuSampleCamsDRDRLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDRDRLinear.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleLinearDRDR01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub

    Private Sub mnuSampleCamsOscillatingArmDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsOscillatingArmDisk.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskOscillatingArm01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub
    Private Sub mnuSampleCamsOscillatingArmCylindrical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsOscillatingArmCylindrical.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylindricalOscillatingArm01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub
    Private Sub mnuSampleCamsOscillatingArmLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsOscillatingArmLinear.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleLinearOscillatingArm01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()

    End Sub

    Private Sub mnuSampleCamsConstantVelocityTranslating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsConstantVelocityTranslating.Click
        Dim myFileName As String

        ' This menu item opens the constant-velocity disk sample, and the next one opens the
        ' oscillating disk sample.
        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskConstantVelocity01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub
    Private Sub mnuSampleCamsConstantVelocityOccilating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsConstantVelocityOccilating.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskOscillating01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuSamplesTerminalDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamplesTerminalDisk.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskTerminalVelocity01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub
    Private Sub mnuSamplesTerminalCylinder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamplesTerminalCylinder.Click
        Dim myFileName As String

        ' This file name uses "Cylinder", unlike the "Cylindrical" names of the other cylindrical
        ' samples, so it must be kept as written.
        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylinderTerminalVelocity01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub
    Private Sub mnuSamplesTerminalLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamplesTerminalLinear.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleLinearTerminalVelocity01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuSampleCamsDoubleFollowerDiskTranslating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDoubleFollowerDiskTranslating.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleDiskDoubleFollowerTranslating01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub
    Private Sub mnuSampleCamsDoubleFollowerCylindricalTranslating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDoubleFollowerCylindricalTranslating.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylindricalDoubleFollower01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub
    Private Sub mnuSampleCamsDoubleFollowerCylindricalOscillating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSampleCamsDoubleFollowerCylindricalOscillating.Click
        Dim myFileName As String

        myFileName = System.Windows.Forms.Application.StartupPath & "\Documents\SampleCams\SampleCylindricalDoubleFollowerOscillating01.ctxcom"
        OpenComponent(myFileName, False)
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuFileConvertEvroRixFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvertEvroRixFiles.Click
        Dim lngResult As DialogResult
        Dim objReference As Object

        ' Redrawing is held off for the whole conversion, and every path out of this handler sets
        ' blnRedraw back to True.
        blnRedraw = False

        With OpenFileDialog1
            .CheckFileExists = True
            .ShowReadOnly = False
            .Filter = "EvroRix File *.ctt|*.ctt"
            .FilterIndex = 2
            .Title = "Open EvroRix File"

        End With

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The user is asked only when components are already loaded; with an empty collection
            ' the file opens straight away.
            If colComponents.Count > 0 Then
                ' No keeps the existing components and opens the file beside them; Cancel abandons the open.
                lngResult = MessageBox.Show("BraleNex has active components.  Would you like to remove these components before opening the file?", "EvroRixSE - Open Component", MessageBoxButtons.YesNoCancel)
                If lngResult = DialogResult.Yes Then
                    For Each objReference In colComponents
                        ' Each pass removes the item at position 1, once for each item in the
                        ' collection.
                        colComponents.Remove(1)
                    Next
                ElseIf lngResult = DialogResult.Cancel Then
                    blnRedraw = True
                    Exit Sub
                End If
            End If

            Call OpenEvroRixFile(OpenFileDialog1.FileName)

        Else
            blnRedraw = True
            ' On a cancelled dialog the cursor is also reset to the arrow before leaving.
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            Exit Sub
        End If

        blnRedraw = True

    End Sub

    Private Sub OpenEvroRixFile(ByVal myFileName As String)
        Dim myReader As StreamReader = Nothing
        Dim myData() As String

        Dim lngPosition As Integer
        Dim strPartNumber As String

        ' InStrRev gives 0 when there is no separator, so a bare file name is taken from its first
        ' character; both slash styles are checked.
        lngPosition = Math.Max(InStrRev(myFileName, "\"), InStrRev(myFileName, "/"))
        ' Drops the folder and the last four characters. For "C:\cams\Part7.ctt" (length 17, last
        ' "\" at 8), Mid(name, 9, 17 - 8 - 4) gives "Part7", which becomes the blank's name.
        strPartNumber = Mid(myFileName, lngPosition + 1, myFileName.Length - lngPosition - 4)


        ' If the file cannot be opened, the conversion ends here after a message.
        Try
            myReader = My.Computer.FileSystem.OpenTextFileReader(myFileName)
        Catch ex As Exception
            If myReader IsNot Nothing Then myReader.Close()
            MessageBox.Show("The file could not be opened: " & ex.Message, "Open EvroRix File")
            Exit Sub
        End Try

        ' The array starts with one empty slot that receives the first line read.
        ReDim myData(0)

        With myReader
            ' Peek returns -1 at the end of the stream, so reading stops there; it also stops
            ' early if the next character code is 0 or 1.
            Do While .Peek > 1
                myData(myData.Length - 1) = .ReadLine
                ' The array grows by one slot after every line, so its last element is always an
                ' unfilled Nothing, which OpenEvroRixCyl skips because it holds no "=".
                ReDim Preserve myData(myData.Length)
            Loop

            .Close()
        End With


        ' The second line is expected to name optCamType. A one-line file still has two slots
        ' here, and its empty second slot fails the InStr test.
        If myData.Length > 1 AndAlso InStr(myData(1), "optCamType") <> 0 Then
            ' InStr returns a position, so any nonzero result counts as true; the digit may appear
            ' anywhere on the line, not only in the value.
            If InStr(myData(1), "1") Or InStr(myData(1), "2") Then
                Dim strCamType As String
                'Data contains Cylindrical/Ribbon Cam data
                Dim objReturnedCam As CamBlankCylinder
                objReturnedCam = Nothing
                ' "1" is tested first, so a line containing both "1" and "2" is treated as
                ' cylindrical.
                If InStr(myData(1), "1") Then
                    'This is a traditional EvroRix File (Cylindrical Cam)
                    strCamType = PathSurface.Cylinder.ToString
                Else
                    'this is a Traditional Ribbon Cam
                    strCamType = PathSurface.Top.ToString
                End If

                objReturnedCam = OpenEvroRixCyl(myData, strPartNumber, strCamType)
                ' Nothing comes back when the file held no segments, and in that case no component
                ' is added or shown.
                If objReturnedCam IsNot Nothing Then
                    'set this cam to active 
                    objActiveComponent = objReturnedCam
                    ' The new cam is added alongside any components the user chose to keep, then
                    ' shown in the property grid before the part lists are refreshed.
                    colComponents.Add(objActiveComponent)
                    grdData.SelectedObject = objActiveComponent
                    UpdateActivePartLists(True)

                    subIsometric()
                    subZoomToFit()
                End If
            ElseIf InStr(myData(1), "3") Then
                'this is a disk cam'
            End If
        End If

        ' Recalculation is requested whether or not a cam was created, as long as the file could
        ' be read.
        blnRecalculate = True
    End Sub

    ''' <summary>
    ''' Builds a cylinder blank with one path from the lines of a legacy EvroRix file. Each line is
    ''' "name=value"; the second is optCamType. Lengths are in inches: txtCamDiameter, txtCamLength,
    ''' txtBore, txtFollowerDiameter, and txtRPM. Each segment starts with txtStartAngle, followed by
    ''' txtEndAngle, txtStartRise, txtEndRise and cboMotion (a SegmentType name or number).
    ''' Other lines are skipped. A file with no segment gives Nothing.
    ''' </summary>
    Function OpenEvroRixCyl(ByVal myData() As String, ByVal strPartNumber As String, ByVal strCamType As String) As CamBlankCylinder
        ' The part number from the file name becomes the blank's name, and the single path is tied
        ' to it through Cam_Blank_Name.
        Dim cam As New CamBlankCylinder(strPartNumber)
        Dim pth As New CamPath("Path1")
        Dim seg As CamPathSegment = Nothing
        pth.Cam_Blank_Name = cam.strName
        pth.Path_Surface = strCamType
        For Each strLine As String In myData
            ' Lines without "=" are ignored, including the trailing Nothing slot left by the
            ' reader.
            If InStr(strLine, "=") = 0 Then Continue For
            ' Val reads only the leading number of the value, so text such as "2.5 in" gives 2.5
            ' and non-numeric text gives 0.
            Dim strValue As String = Trim(Mid(strLine, InStr(strLine, "=") + 1))
            ' Keys are matched exactly after trimming, so a key with different capitalisation is
            ' skipped like any unknown line.
            Select Case Trim(Strings.Left(strLine, InStr(strLine, "=") - 1))
                Case "txtCamDiameter" : cam.dblBlankDiameter = Val(strValue) * cam.Inch
                Case "txtCamLength" : cam.dblBlankHeight = Val(strValue) * cam.Inch
                Case "txtBore" : cam.dblBore = Val(strValue) * cam.Inch
                ' RPM and the segment angles are stored as read; only lengths are multiplied by
                ' the inch factor.
                Case "txtRPM" : cam.dblRPM = Val(strValue)
                Case "txtFollowerDiameter" : pth.dblFollowerDiameterDimensional = Val(strValue) * pth.Inch
                Case "txtStartAngle"
                    ' Each txtStartAngle opens a new segment, and the segment lines that follow
                    ' fill in that segment until the next txtStartAngle.
                    seg = New CamPathSegment
                    seg.dblStartAngle = Val(strValue)
                    pth.colSegments.Add(seg)
                ' This and the next three keys write to the current segment, so they rely on a
                ' txtStartAngle line having come before them.
                Case "txtEndAngle" : seg.dblEndAngle = Val(strValue)
                Case "txtStartRise" : seg.dblStartOffset = Val(strValue) * pth.Inch
                Case "txtEndRise" : seg.dblEndOffset = Val(strValue) * pth.Inch
                ' A value that is not a SegmentType name or number leaves enmMotionType at the
                ' enum's default value, because TryParse resets its result on failure.
                Case "cboMotion" : [Enum].TryParse(strValue, seg.enmMotionType)
            End Select
        Next
        ' seg is set only by txtStartAngle, so a file with no segment discards the blank and its
        ' dimensions.
        If seg Is Nothing Then Return Nothing
        cam.colPaths.Add(pth)
        Return cam
    End Function

End Class
