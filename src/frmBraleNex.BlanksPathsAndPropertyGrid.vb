Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO

Partial Public Class frmBraleNex

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a cam blank from a SOAP file, or creates blanks, paths and segments, and keeps a combo
    ''' list of parts and two grids in step with the shared fields objActiveComponent, objActivePath
    ''' and objActiveSegment. Every blank lives in colComponents. UpdateActivePartLists rebuilds the
    ''' combo from that collection as "name &lt;cam blank&gt;" and "name &lt;path&gt;" entries.
    ''' cboActivePart_SelectedIndexChanged and GetPathByFullName parse that same text back into a
    ''' blank and a path, so the entry format must not change on one side only. Edits, opens and
    ''' inserts raise blnRecalculate or blnRedraw and then refresh picScreen.
    ''' </summary>
    Public Sub OpenComponent(ByVal strPath As String, ByVal blnAdd2Assy As Boolean)

        'Purpose:   Read a evrorix file into memory

        Dim formatter As SoapFormatter = New SoapFormatter(Nothing, New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.File)) With {.Binder = New CamFileBinder}
        Dim objReadDevice As Object
        Dim obj As Object = Nothing

        Dim strBaseName As String
        Dim MyFileReader As FileStream = Nothing
        Dim strAnswer As DialogResult

        ' Default1.ConvertFile runs on an existing file before it is opened read-only. A missing
        ' file shows a message, restores the arrow cursor and returns before colComponents is
        ' touched.
        If Formulas.DetermineIfFileExists(strPath) Then
            Default1.ConvertFile(strPath)

            Try
                MyFileReader = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Catch exc As Exception
                MessageBox.Show(exc.Message, "EvroRixSE - Component Open")
                Exit Sub
            End Try
        Else
            MessageBox.Show("The EvroRix file could not be located.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information,
                     MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' A read failure closes the stream, sets blnRedraw and returns, so the components already
        ' loaded stay as they were and nothing is added.
        Try
            objReadDevice = formatter.Deserialize(MyFileReader)
        Catch exc As Exception
            MessageBox.Show("Error " & exc.Message & "occurred opening the file.", "EvroRixSE - Component Open")

            MyFileReader.Close()
            blnRedraw = True
            Exit Sub
        End Try
        MyFileReader.Close()

        ' This prompt appears only when the file is not being added to an assembly and components
        ' already exist. Yes goes to the removal loop, No keeps the existing components and still
        ' opens the file, and Cancel returns before the loaded object is added anywhere.
        If blnAdd2Assy = False Then 'remove all of the other components in the assembly
            If colComponents.Count > 0 Then 'there is an existing assembly to be removed
                strAnswer = MessageBox.Show("BraleNex has active components.  Would you like to remove these components before opening the file?", "EvroRixSE - Open Component", System.Windows.Forms.MessageBoxButtons.YesNoCancel)
                If strAnswer = Windows.Forms.DialogResult.Yes Then
                    For Each obj In colComponents
                        colComponents.Remove(1)
                    Next
                ElseIf strAnswer = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub 'DO NOT CONTINUE TO OPEN FILE
                End If
            Else
                'New file is be created (colComponents.count =0)
            End If
        Else
            'blnAdd2Assy=true   'This is handled in the calling low


        End If

        '********************************************************************
        colComponents.Add(objReadDevice)
        ' The object must already be in colComponents here, because the list is built from that
        ' collection. Passing True selects the last entry, which belongs to the newly loaded
        ' component when it is a cam blank.
        UpdateActivePartLists(True)
        objActiveComponent = objReadDevice


        ' Only cylinder blanks get this pass. For each Terminal_Velocity or Constant_Velocity
        ' segment, objActiveSegment is pointed at the segment and a configuration object is filled
        ' from its stored values. Segments whose path has no objBlank are left as loaded.
        If TypeOf (objReadDevice) Is CamBlankCylinder Then
            Dim Cam As CamBlankCylinder = CType(objReadDevice, CamBlankCylinder)
            Dim pth As CamPath
            Dim seg As CamPathSegment

            For Each pth In Cam.colPaths
                'FOR EVERY SEGMENT IN COLLECTION, SET THE DISPLACEMENT AND HEIGHT OF THE TV SEGMENT
                For Each seg In pth.colSegments
                    If seg.enmMotionType = SegmentType.Terminal_Velocity Then
                        objActiveSegment = seg 'THIS IS REQUIRED FOR THE NEXT LINES
                        Dim cam1 As Object = pth.objBlank
                        Dim tv As New ConfigureTV
                        Dim cylCam As CamBlankCylinder = Nothing
                        Dim cubeCam As CamBlankCube = Nothing

                        If cam1 IsNot Nothing Then
                            tv.dblSegmentDisplacement = seg.dblEndOffset - seg.dblStartOffset
                            tv.dblSegmentAngle = seg.dblEndAngle - seg.dblStartAngle
                            ' The segment time is its share of a 360 degree cycle times the
                            ' blank's cycle time. A segment from 30 to 120 degrees with
                            ' dblCycleTime 2 gives 90 / 360 * 2 = 0.5.
                            tv.dblSegmentTime = (seg.dblEndAngle - seg.dblStartAngle) / 360 * cam1.dblCycleTime

                            tv.dblTV_AngleCoef = seg.TV.dblTV_AngleCoef
                            tv.dblTV_DisplacementCoef = seg.TV.dblTV_DisplacementCoef

                            tv.a_Motion_Type = seg.TV.Motion_Type

                            ' A stored angle coefficient of 0 is written back as 0.1, so such a
                            ' segment reloads with 0.1.
                            If tv.dblTV_AngleCoef = 0 Then tv.dblTV_AngleCoef = 0.1

                            Dim strStartAngle As String = tv.c_TV_Start_Angle

                            ' The values are written back from the ConfigureTV object rather than
                            ' from the stored segment, so the TV start and end angles and offsets
                            ' come from tv.
                            objActiveSegment.TV.Motion_Type = tv.a_Motion_Type
                            objActiveSegment.TV.dblTV_AngleCoef = tv.dblTV_AngleCoef
                            objActiveSegment.TV.dblTV_DisplacementCoef = tv.dblTV_DisplacementCoef
                            objActiveSegment.TV.dblTVStartOffset = tv.dblTVStartOffset
                            objActiveSegment.TV.dblTVStartAngle = tv.dblTVStartAngle 'this is not set up on module level array
                            objActiveSegment.TV.dblTVEndAngle = tv.dblTVEndAngle 'this is not set up on module level array
                            objActiveSegment.TV.dblTVEndOffset = tv.dblTVEndOffset
                            ' The arm angles are not saved; a swinging arm gets them from the offsets.
                            If pth.Follower_Type <> FollowerType.Translating Then
                                ' Both arm angles start from the segment's start offset plus the
                                ' TV offset, so the TV offsets are taken as relative to the
                                ' segment start. A translating follower keeps the arm angles it
                                ' already had.
                                objActiveSegment.TV.dblTVStartArmAngle = seg.dblArmAngleByOffset(pth, seg.dblStartOffset + tv.dblTVStartOffset)
                                objActiveSegment.TV.dblTVEndArmAngle = seg.dblArmAngleByOffset(pth, seg.dblStartOffset + tv.dblTVEndOffset)
                            End If
                        Else

                        End If


                    ElseIf seg.enmMotionType = SegmentType.Constant_Velocity Then
                        objActiveSegment = seg 'THIS IS REQUIRED FOR THE NEXT LINES

                        Dim cam1 As Object = pth.objBlank
                        Dim cv As New ConfigureCV
                        Dim cylCam As CamBlankCylinder = Nothing
                        Dim cubeCam As CamBlankCube = Nothing
                        ' blnOpeningComponent is True only while this segment's CV values are
                        ' copied, and it is reset right after.
                        blnOpeningComponent = True
                        If cam1 IsNot Nothing Then
                            ' Unlike the TV branch, nothing is written back to the segment. Values
                            ' are only copied into cv, and objActiveSegment is the same object as
                            ' seg here.
                            cv.a_Accel_Decel_Type = objActiveSegment.CV.Motion_Type
                            cv.a_Symmetry = seg.CV.a_Symmetry
                            cv.dblSegmentDisplacement = seg.dblEndOffset - seg.dblStartOffset
                            cv.dblSegmentAngle = seg.dblEndAngle - seg.dblStartAngle
                            cv.dblSegmentTime = (seg.dblEndAngle - seg.dblStartAngle) / 360 * cam1.dblCycleTime

                            cv.dblAccelerationAngle = seg.CV.dblAccelerationAngle
                            cv.dblAccelerationDisplacement = seg.CV.dblAccelerationDisplacement

                            cv.dblDecelerationAngle = objActiveSegment.CV.dblDecelerationAngle
                            cv.dblDecelerationDisplacement = objActiveSegment.CV.dblDecelerationDisplacement
                            cv.dblVelocityCV = objActiveSegment.CV.dblVelocityCV
                            cv.dblTimeAtConstantVelocity = objActiveSegment.CV.dblTimeAtCV
                        Else

                        End If

                        blnOpeningComponent = False
                    End If
                Next seg

                Try

                Catch exErr As Exception

                End Try
            Next pth

        End If

        ' strFullPathName gets the path without its last extension, so "gear.cam" gives "gear".
        ' The path needs at least one dot, because InStrRev returns 0 when there is none.
        strBaseName = Strings.Left(strPath, InStrRev(strPath, ".") - 1)
        objReadDevice.strFullPathName = strBaseName

        ' Both flags are raised before picScreen.Refresh, which repaints synchronously, so they
        ' are already set when that paint runs.
        blnRedraw = True
        blnRecalculate = True

        If Not (picScreen Is Nothing) Then
            picScreen.Refresh()
        End If


        Me.Cursor = Cursors.Arrow

        If objOptions.Collapse_Grid_on_Startup Then
            Me.grdData.CollapseAllGridItems()
        End If

        ' The path reaches the recent-file list only after a successful load. Missing, unreadable
        ' or cancelled opens all return earlier and never add it.
        objOptions.AddRecentFile(strPath)

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Keeps the combo 55 pixels narrower than the property grid whenever the splitter moves.
        ' The form's Resize handler applies the same width.
        cboActivePart.Width = grdData.Width - 55
    End Sub

    Private Sub frmBraleNex_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' On resize the combo also sits 2 pixels below the top of the grid, so it stays over the
        ' grid.
        cboActivePart.Top = grdData.Top + 2
        cboActivePart.Width = grdData.Width - 55
    End Sub

    Private Sub tlsAddCylinder_Click(sender As Object, e As EventArgs) Handles tlsAddCylinder.Click
        ' True makes AddBlank create a cylinder; the cube button passes False.
        Call AddBlank(True)
    End Sub

    Private Sub tlsAddCube_Click(sender As Object, e As EventArgs) Handles tlsAddCube.Click
        Call AddBlank(False)
    End Sub

    ''' <summary>
    ''' The new blank becomes objActiveComponent and is added to colComponents before the list is
    ''' rebuilt, because UpdateActivePartLists reads that collection. The property grid then shows
    ''' the blank, and the view is set to isometric and zoomed to fit.
    ''' </summary>
    Sub AddBlank(ByVal blnCylinder As Boolean)
        If blnCylinder Then
            Dim newCam As New CamBlankCylinder("CamBlankCylinder")
            objActiveComponent = newCam
        Else
            Dim newCam As New CamBlankCube("CamBlankCube")
            objActiveComponent = newCam
        End If
        colComponents.Add(objActiveComponent)
        grdData.SelectedObject = objActiveComponent
        UpdateActivePartLists(True)

        'SEND THE COMPONENT TO THE SCREEN USING THE ISOMETRIC COMMAND
        subIsometric()

        'Send the screen to zoom to fit
        subZoomToFit()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from scratch, so any name change in a blank or path appears only after a
    ''' call here. The previous index is saved first, because clearing the items loses it.
    ''' </summary>
    Sub UpdateActivePartLists(ByVal blnMakeLastComponentActive As Boolean)
        'blnMakeLastComponentActive - True if the last added component is to be the active component


        Dim cam As Object = Nothing
        Dim pth As CamPath = Nothing
        Dim intIndex As Integer
        Dim strCamName As String = ""

        'This routine redoes the active part list

        intIndex = cboActivePart.SelectedIndex
        cboActivePart.Items.Clear()
        cboActivePart.Text = ""

        For Each cam In colComponents

            ' Only cube and cylinder blanks are listed, each as a "<cam blank>" entry followed by
            ' one entry per path in collection order. strCamName ends holding the last listed
            ' blank's name, or stays empty if none were listed.
            If TypeOf cam Is CamBlankCube Or TypeOf cam Is CamBlankCylinder Then
                strCamName = cam.strName
                cboActivePart.Items.Add(strCamName & " <cam blank>")

                For Each pth In cam.colPaths
                    cboActivePart.Items.Add(strCamName & " <" & pth.strName & ">")
                Next pth
            End If

        Next cam

        ' When both an active blank and an active path exist, the combo text is set to their entry
        ' string. The SelectedIndex lines below can still replace it.
        If (TypeOf objActiveComponent Is CamBlankCylinder) Or (TypeOf objActiveComponent Is CamBlankCube) Then
            If objActivePath IsNot Nothing Then
                cboActivePart.Text = objActiveComponent.strName + " <" + objActivePath.strName + ">"
            End If
        End If

        ' With True, the last entry is selected, which is the last path of the last listed blank,
        ' or its blank entry when it has no paths. If no blank was listed, the saved index is
        ' restored. Setting SelectedIndex raises cboActivePart_SelectedIndexChanged when the index
        ' changes.
        If blnMakeLastComponentActive Then
            If strCamName = "" Then
                cboActivePart.SelectedIndex = intIndex
            Else
                cboActivePart.SelectedIndex = cboActivePart.Items.Count - 1
            End If
        Else
            ' Restoring the old index throws if the list has shrunk below it, so one position
            ' earlier is tried. A second failure is ignored and leaves the combo unselected.
            Try
                cboActivePart.SelectedIndex = intIndex
            Catch exErr As Exception
                Try
                    cboActivePart.SelectedIndex = intIndex - 1
                Catch exErr2 As Exception

                End Try
            End Try
        End If

        btnSwap.Visible = True
    End Sub

    Private Sub grdData_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdData.MouseWheel
        ' Wheel events on the property grid go to the form's OnMouseWheel, which marks them
        ' handled.
        OnMouseWheel(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        '... Cast to a HandledMouseEventArgs object.
        Dim eHandled As HandledMouseEventArgs = CType(e, HandledMouseEventArgs)
        ' The event is marked handled and the base handler is not called, so the form does no
        ' default wheel processing.
        eHandled.Handled = True
    End Sub

    Private Sub grdData_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles grdData.PropertyValueChanged
        Dim Cam As Object
        Dim strNewName As String
        Dim neComp As Object
        Dim pth As CamPath
        Dim intCount As Short
        ' Select Case True runs only the first matching branch. A Registration or Options object
        ' in the grid is saved whatever label changed, and label checks apply only to other
        ' objects.
        Select Case True
            Case TypeOf grdData.SelectedObject Is Registration
                SaveRegistration()
                If e.ChangedItem.Label = "Licensing" Or e.ChangedItem.Label = "Serial_Number" Then

                    ' Options are reloaded only when the licensing or serial number field changed
                    ' and the registration form reports OK_to_Run.
                    If frmRegistration.OK_to_Run Then LoadOptions()
                End If
            Case TypeOf grdData.SelectedObject Is BraleNex.Options

                SaveOptions()
            ' Renaming a path's blank moves objActivePath to the blank with the new name. If no
            ' blank has that name, the handler exits before the grid and screen refresh.
            Case e.ChangedItem.Label = "Cam_Blank_Name"

                strNewName = e.ChangedItem.Value
                Cam = GetComponentByName(strNewName)
                If Cam Is Nothing Then
                    Exit Sub
                Else
                    'Add the active path to the new cam blank
                    Cam.colPaths.Add(objActivePath)

                    'Delete the path from the old cam blank
                    neComp = objActiveComponent
                    ' intCount tracks the 1-based position of each path as the loop walks it, and
                    ' that position is passed to Remove when the active path is found. For
                    ' example, if the active path is second, Remove(2) is called.
                    For Each pth In neComp.colPaths
                        intCount = intCount + 1
                        If pth Is objActivePath Then
                            If neComp.colPaths.Count >= intCount Then 'now there are fewer paths
                                neComp.colPaths.Remove(intCount)
                            End If
                        End If
                    Next pth

                    'make the new component active
                    objActiveComponent = Cam
                    ' False restores the previous combo index instead of jumping to the last
                    ' entry.
                    UpdateActivePartLists(False)
                End If

            Case e.ChangedItem.Label = "Name_Path"
                'Update the Active Part List so that not only is the component renamed, but the
                'path name will also be updated
                UpdateActivePartLists(False)
            Case e.ChangedItem.Label = "Units"

        End Select

        ' Both grids are refreshed after every handled change.
        grdData.Refresh()
        SegmentGrid.Refresh()

        ' blnRecalculate is True only for the synchronous picScreen.Refresh and is cleared right
        ' after, so a later paint does not recalculate again.
        blnRecalculate = True
        If Not (picScreen Is Nothing) Then
            picScreen.Refresh()
        End If

        blnRecalculate = False

    End Sub

    Private Sub cboActivePart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivePart.SelectedIndexChanged
        Dim strSearch As String
        Dim intStart As Short
        Dim strCam As String
        Dim strPath As String

        ' Any change of part turns the simulation off.
        objActiveSim.blnSimulationActive = False

        If cboActivePart.SelectedIndex > -1 Then
            strSearch = cboActivePart.Text 'This could change to a function call (GetCamByName), thus making the code simpler

            ' Entries are parsed by the first "<". A "<cam blank>" entry resets intStart to 0, so
            ' it goes to the blank branch.
            intStart = InStr(strSearch, "<") 'find the starting position of the path name

            If intStart > 0 Then 'CHANGES TO PATH
                If InStr(strSearch, "<cam blank>") Then 'condition applies to the cam blank, not a path
                    intStart = 0
                End If
            End If
            If intStart > 0 Then 'path is going to be selected

                Dim cb As String = strSearch

                ' For "Cam1 <Path1>", intStart is 6, so Left takes 4 characters, giving "Cam1"
                ' without the space. Mid starts at 7 and takes 12 - 6 - 1 = 5 characters, giving
                ' "Path1" without the ">".
                strCam = Strings.Left(cb, intStart - 2)
                strPath = Mid(cb, intStart + 1, cb.Length - intStart - 1)

                objActiveComponent = GetComponentByName(strCam)
                objActivePath = GetPathByName(objActiveComponent, strPath)
                ' The segment grid is emptied and then refilled from the newly active path, and
                ' the property grid switches to that path.
                ClearSegmentGrid()
                UpdateSegmentGrid()
                grdData.SelectedObject = objActivePath
            Else 'cam blank is going to be selected
                ' Stripping " <cam blank>" leaves the blank's name. If no component has that name,
                ' objActiveComponent becomes Nothing.
                strSearch = Replace(strSearch, " <cam blank>", "")
                objActiveComponent = GetComponentByName(strSearch)
                grdData.SelectedObject = objActiveComponent

                If Not (objActiveComponent Is Nothing) Then
                    If objActiveComponent.colpaths.count > 1 Then
                        ' A blank with more than one path clears the active path and disables the
                        ' segment grid. A blank with one path or none keeps the current
                        ' objActivePath.
                        objActivePath = Nothing 'need to clear the active path so that there is not coupling between two parts
                        SegmentGrid.Enabled = False
                        UpdateSegmentGrid()
                    Else
                    End If
                Else

                End If

            End If
            grdData.Refresh()
            SegmentGrid.Refresh()
        End If


        ' Cylinder blanks enable the cylinder, top and bottom path inserts, and cube blanks enable
        ' the upper and lower inserts. Any other active object leaves the menus as they were.
        If TypeOf objActiveComponent Is CamBlankCylinder Then
            mnuInsertPathCylinderSurface.Enabled = True
            mnuInsertPathTopSurface.Enabled = True
            mnuInsertPathBottomSurface.Enabled = True
            mnuInsertPathUpperSurface.Enabled = False
            mnuInsertPathLowerSurface.Enabled = False
        ElseIf TypeOf objActiveComponent Is CamBlankCube Then
            mnuInsertPathCylinderSurface.Enabled = False
            mnuInsertPathTopSurface.Enabled = False
            mnuInsertPathBottomSurface.Enabled = False
            mnuInsertPathUpperSurface.Enabled = True
            mnuInsertPathLowerSurface.Enabled = True

        End If

        UpdateBraleNexTitle()

        If Not (picScreen Is Nothing) Then
            picScreen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Removes row 0 once for each row counted at the start, so the grid ends empty. An empty grid
    ''' runs the loop zero times.
    ''' </summary>
    Sub ClearSegmentGrid()
        Dim X As Short
        Dim intRowCount As Short

        intRowCount = SegmentGrid.Rows.Count
        For X = 1 To intRowCount
            SegmentGrid.Rows.RemoveAt(0)
        Next X

    End Sub

    ''' <summary>
    ''' Returns the first path with an exact name match, so duplicate path names resolve to the
    ''' earlier one. A blank of Nothing or an unmatched name returns Nothing.
    ''' </summary>
    Function GetPathByName(ByVal objCamBlank As Object, ByVal strPathName As String) As CamPath
        Dim pth As CamPath = Nothing
        If objCamBlank Is Nothing Then Return Nothing
        For Each pth In objCamBlank.colpaths
            If pth.strName = strPathName Then Return pth
        Next pth
        Return Nothing
    End Function

    Function GetPathByFullName(ByVal strBlankPathName As String) As CamPath
        Dim pth As CamPath = Nothing
        Dim objCamBlank As Object
        Dim strCamName As String = ""
        Dim intStart As Short
        Dim strPathName As String = ""

        intStart = InStr(strBlankPathName, "<") 'find the starting position of the path name

        ' At least one character must come before "<", so a string with no "<" or starting with
        ' one returns Nothing. The parse matches the combo format, with "Cam1 <Path1>" giving
        ' blank "Cam1" and path "Path1".
        If intStart > 1 Then
            strCamName = Strings.Left(strBlankPathName, intStart - 2)
            objCamBlank = GetBlankByName(strCamName)
            If objCamBlank Is Nothing Then Return Nothing
            strPathName = Mid(strBlankPathName, intStart + 1, strBlankPathName.Length - intStart - 1)

            For Each pth In objCamBlank.colpaths
                If pth.strName = strPathName Then Return pth
            Next pth

        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Scans colComponents in order and returns the first component whose strName matches exactly,
    ''' or Nothing.
    ''' </summary>
    Function GetBlankByName(ByVal strBlankName As String) As Object
        Dim objCamBlank As Object
        For Each objCamBlank In colComponents
            If objCamBlank.strName = strBlankName Then Return objCamBlank
        Next objCamBlank
        Return Nothing
    End Function

    Private Sub tlsInsertPath_Click(sender As Object, e As EventArgs) Handles tlsInsertPath.Click
        ' Cube blanks get an Upper surface path and cylinder blanks a Cylinder surface path. Any
        ' other active object gets no path.
        If TypeOf objActiveComponent Is CamBlankCube Then
            InsertPath(PathSurface.Upper)
        ElseIf TypeOf objActiveComponent Is CamBlankCylinder Then
            InsertPath(PathSurface.Cylinder)

        End If
    End Sub

    Private Sub tlsInsertSegment_Click(sender As Object, e As EventArgs) Handles tlsInsertSegment.Click

        InsertSegment()

    End Sub

    ''' <summary>
    ''' Does nothing unless the active component is a cube or cylinder blank.
    ''' </summary>
    Sub InsertPath(ByVal mySurface As PathSurface)
        Dim pth As CamPath
        Dim seg As CamPathSegment
        Dim Cam As Object

        If TypeOf objActiveComponent Is CamBlankCylinder Or TypeOf objActiveComponent Is CamBlankCube Then

            Cam = objActiveComponent

            'New path is needed - all classes are added to the master collection
            pth = New CamPath("Path" & (Cam.colPaths.Count + 1).ToString)
            ' The path stores the blank's name and the surface's enum name as text. The name is
            ' "Path" plus the path count plus one, so a blank with 2 paths gives "Path3", which
            ' can repeat an existing name after removals or renames.
            pth.Cam_Blank_Name = Cam.strName
            pth.Path_Surface = mySurface.ToString

            ' Each new path starts with one cycloidal segment ending at 90 degrees, with offsets
            ' of 2 and 5 times pth.Inch.
            seg = New CamPathSegment
            seg.dblEndAngle = 90
            seg.dblStartOffset = 2 * pth.Inch
            seg.dblEndOffset = 5 * pth.Inch
            seg.enmMotionType = SegmentType.Cycloidal

            pth.colSegments.add(seg)

            objActivePath = pth

            Cam.colPaths.Add(objActivePath)    ' This is done so the first time that the component is accessed
            'in the undo tree, there is not a null reference for the first path

            grdData.SelectedObject = objActivePath
            ' The segment grid, list and combo text are refreshed in that order. Selecting the new
            ' path's entry by text makes it the combo's current item.
            UpdateSegmentGrid()
            UpdateActivePartLists(True)
            cboActivePart.SelectedItem = Cam.strName & " <" & pth.strName & ">"
            blnRecalculate = True
            picScreen.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Does nothing without an active path.
    ''' </summary>
    Sub InsertSegment()

        If objActivePath Is Nothing Then
            Exit Sub
        End If

        Dim seg As New CamPathSegment
        Dim segcurrent As CamPathSegment
        Dim ptValue As Short = 0

        If SegmentGrid IsNot Nothing Then
            If SegmentGrid.CurrentCell IsNot Nothing Then
                ' ptValue is the 1-based number of the current segment-grid row, and it stays 0
                ' when no cell is current.
                ptValue = SegmentGrid.CurrentCell.RowIndex + 1
            End If
        End If

        ' With no current row, a new path is inserted instead of a segment.
        If ptValue = 0 Then
            If TypeOf objActiveComponent Is CamBlankCube Then
                InsertPath(PathSurface.Upper)
            ElseIf TypeOf objActiveComponent Is CamBlankCylinder Then
                InsertPath(PathSurface.Cylinder)
            End If
        Else
            ' The current row's segment is looked up by its 1-based position.
            segcurrent = objActivePath.colSegments(ptValue)

            If objActivePath.Number_of_Segments > 0 Then
                If ptValue > 0 Then
                    ' After a segment ending below 360 degrees, the new one starts where it ended
                    ' and doubles that end angle, capped at 360. For example, an end at 90 gives
                    ' 90 to 180, and an end at 200 gives 200 to 360.
                    If segcurrent.dblEndAngle < 360 Then 'must be a basic motion type

                        seg.dblStartAngle = segcurrent.dblEndAngle
                        If segcurrent.dblEndAngle < 180 Then
                            seg.dblEndAngle = segcurrent.dblEndAngle * 2
                        Else
                            seg.dblEndAngle = 360
                        End If

                        ' The offsets are swapped, so a segment rising from 2 to 5 is followed by
                        ' one returning from 5 to 2.
                        seg.dblStartOffset = segcurrent.dblEndOffset
                        seg.dblEndOffset = segcurrent.dblStartOffset
                        ' Rise and fall pairs are mirrored so the new segment reverses the current
                        ' one. Any other motion type becomes a Dwell.
                        Select Case segcurrent.enmMotionType
                            Case SegmentType.Cycloidal_Harmonic
                                seg.enmMotionType = SegmentType.Harmonic_Cycloidal
                            Case SegmentType.Harmonic_Cycloidal
                                seg.enmMotionType = SegmentType.Cycloidal_Harmonic
                            Case SegmentType.Double_Harmonic_Fall
                                seg.enmMotionType = SegmentType.Double_Harmonic_Rise
                            Case SegmentType.Double_Harmonic_Rise
                                seg.enmMotionType = SegmentType.Double_Harmonic_Fall
                            Case SegmentType.Polynomial_3456_fall
                                seg.enmMotionType = SegmentType.Polynomial_3456_rise
                            Case SegmentType.Polynomial_3456_rise
                                seg.enmMotionType = SegmentType.Polynomial_3456_fall
                            Case SegmentType.Polynomial_8th_Power_fall
                                seg.enmMotionType = SegmentType.Polynomial_8th_Power_rise
                            Case SegmentType.Polynomial_8th_Power_rise
                                seg.enmMotionType = SegmentType.Polynomial_8th_Power_fall
                            Case Else
                                seg.enmMotionType = SegmentType.Dwell
                        End Select
                    Else 'must be a special motion type.  For starters, use by-pass
                        ' When the current segment ends at 360 or beyond, the new one is a
                        ' zero-length By_Pass at that angle with the same offsets.
                        seg.dblStartAngle = segcurrent.dblEndAngle
                        seg.dblEndAngle = segcurrent.dblEndAngle
                        seg.enmMotionType = SegmentType.By_Pass

                        seg.dblStartOffset = segcurrent.dblStartOffset
                        seg.dblEndOffset = segcurrent.dblEndOffset
                    End If
                End If
            End If

            ' The new segment is positioned using the current row's 1-based index. The grid is
            ' then rebuilt and the screen recalculated.
            objActivePath.colSegments.Add(seg, , , ptValue)
            UpdateSegmentGrid()
            blnRecalculate = True
            picScreen.Refresh()
        End If
    End Sub

End Class
