#Region "Imports"
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Drawing.Drawing2D
Imports System.Math

#End Region 'Imports

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the startup sequence in a fixed order: registration is loaded before the title and the
    ''' enable check, options are loaded before objOptions is read, and the drawing origin is taken
    ''' from picScreen only after the toolbars are placed. The update check is started last, so its
    ''' ten-second delay counts from the end of loading.
    ''' </summary>
    Private Sub frmBraleNex_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The Paint handler is attached here rather than through Handles, so every later Refresh
        ' call on picScreen goes through picScreen_Paint.
        AddHandler picScreen.Paint, AddressOf picScreen_Paint
        frmRegistration.LoadRegistration()
        UpdateBraleNexTitle()
        ' An empty saved size leaves the designer size in place. A saved width or height under 100
        ' is replaced by 800 by 600 and written back to the settings. For example, 50 by 700
        ' becomes 800 by 600.
        If Not My.Settings.DialogSize.IsEmpty Then
            If My.Settings.DialogSize.Width < 100 Or My.Settings.DialogSize.Height < 100 Then
                Dim sz As Size
                sz.Width = 800
                sz.Height = 600
                My.Settings.DialogSize = sz
            End If
            Me.Size = My.Settings.DialogSize

        End If
        ' A saved location with a negative X or Y is moved to 0,0, so X of -20 with Y of 300 also
        ' goes to 0,0. An empty saved location keeps the designer position.
        If Not My.Settings.DialogLocation.IsEmpty Then
            If My.Settings.DialogLocation.X < 0 Or My.Settings.DialogLocation.Y < 0 Then
                Dim pt As Point
                pt.X = 0
                pt.Y = 0
                My.Settings.DialogLocation = pt
            End If
            Me.Location = My.Settings.DialogLocation
        End If
        ' Menus and toolbars are enabled only when registration allows running. Otherwise the
        ' registration dialog is shown modally, and only if its window handle has not already been
        ' created.
        If frmRegistration.OK_to_Run = True Then
            EnableBraleNex(True)

        Else
            If Not frmRegistration.IsHandleCreated Then    'Added becausde all all I could see
                frmRegistration.ShowDialog()
            End If
        End If
        ' The active-part list is enabled in both branches, even when EnableBraleNex was not
        ' called.
        cboActivePart.Enabled = True
        ' LoadOptions must run before this point, because objOptions is read immediately afterward
        ' for the grid collapse setting and the recent-file list.
        Call LoadOptions()

        If objOptions.Collapse_Grid_on_Startup Then
            Call grdData.CollapseAllGridItems()
        End If
        'Added To Reposition the Toolstrips
        'this is done because the velocity toolstrip was being size strangly.
        Dim pt1 As Point
        ' The toolstrips are placed left to right at X 3, 100, 178, 302 and 513 in the top row.
        ' tlsInsert is then moved to row Y 29 and back to Y 0.
        pt1.X = 3
        pt1.Y = 0
        Me.tlsInsert.Location = pt1
        pt1.X = 100
        Me.tlsStandard.Location = pt1
        pt1.X = 178
        Me.tlsSimulation.Location = pt1
        pt1.X = 302
        Me.tlsView.Location = pt1
        pt1.X = 513
        Me.tlsStandardViews.Location = pt1
        pt1.X = 3     'This is for the 28 char name
        pt1.Y = 29    'but 2018 seems to mess up the toobars and they are mixed up
        Me.tlsInsert.Location = pt1
        pt1.Y = 0
        Me.tlsInsert.Location = pt1
        'Mono's panel keeps each toolbar in the row it made, not at these locations, and does not grow to its rows:
        'a change of its padding lays the toolbars out in their rows again, and it is made as high as all its rows.
        Me.ToolStripContainer1.TopToolStripPanel.Padding = New Padding(0, 1, 0, 0)
        Me.ToolStripContainer1.TopToolStripPanel.Padding = Padding.Empty
        ' The panel's minimum height is the sum of its row heights, so two rows 25 pixels high
        ' each give a minimum of 50.
        Me.ToolStripContainer1.TopToolStripPanel.MinimumSize = New Size(0, ToolStripContainer1.TopToolStripPanel.Rows.Sum(Function(r) r.Bounds.Height))
        ' The drawing origin starts at the center of picScreen. Zoom-to-fit and the last-view swap
        ' move it later.
        sngZeroX = picScreen.Width / 2
        sngZeroY = picScreen.Height / 2
        ' Runs once at load. Each call appends the names again, so a second call would list every
        ' color twice.
        Call LoadGridColors()
        objOptions.UpdateRecentFileList()
        'Following is to fix the hilight problem for the swap button on the view menu.
        With btnSwap
            ' Every border and state color of the swap button is set to white, so its background
            ' does not change when it is checked, pressed or hovered.
            With .FlatAppearance
                .BorderSize = 0
                .BorderColor = Color.White
                .CheckedBackColor = Color.White
            End With
            btnSwap.BackColor = Color.White
            btnSwap.FlatAppearance.MouseDownBackColor = Color.White
            btnSwap.FlatAppearance.MouseOverBackColor = Color.White
        End With
        'This is for the associate file handeling.
        Try
            ' ActivationArguments is set only for a ClickOnce launch. ActivationData then carries
            ' the file that started the program.
            If (System.AppDomain.CurrentDomain.SetupInformation.ActivationArguments IsNot Nothing) Then
                Dim clickOnceArgs As String() = System.AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData

                ' Any exception here is absorbed by the empty Catch, including a launch that
                ' passes no data, and startup continues with no file opened.
                If clickOnceArgs(0) <> "" Then
                    Dim strfile As String = clickOnceArgs(0)
                    ' Only the last six characters are compared, lowercased. "Cam1.CTXASM" gives
                    ' "ctxasm" and opens as an assembly. Any other ending is ignored.
                    If LCase(Microsoft.VisualBasic.Right(strfile, 6)) = "ctxasm" Then
                        Call OpenAssembly(strfile)
                    ElseIf LCase(Microsoft.VisualBasic.Right(strfile, 6)) = "ctxcom" Then
                        Call OpenComponent(strfile, True)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try


        'This command is used to check for updates periodically.
        'This sub will use a new thread to call the updater
        'based on number of days since last upgrade and number 
        'of days before next upgrade.
        Call CheckForUpdate()
    End Sub
    ''' <summary>
    ''' The thread is not marked as a background thread. If the form is closed within the ten-second
    ''' wait, the process stays alive until StartSilent returns.
    ''' </summary>
    Private Sub CheckForUpdate()
        Dim ts As Threading.Thread
        ts = New Threading.Thread(AddressOf StartSilent)
        ts.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread created by CheckForUpdate. It only starts the external updater and
    ''' never touches form controls.
    ''' </summary>
    Private Sub StartSilent()
        'wait 10 seconds and
        'then check for updates
        Threading.Thread.Sleep(10000)
        Try
            ' Close releases this process's handle to the updater. It neither waits for the
            ' updater nor ends it.
            Dim pid As Process = Process.Start(updaterModulePath, "/silent")
            pid.Close()
        Catch ex As Exception
            'no Message here this is a silent check
        End Try
    End Sub
    ''' <summary>
    ''' Unlike StartSilent, this starts the updater at once with "/checknow" and shows the full
    ''' exception text if the launch fails.
    ''' </summary>
    Private Sub CheckForUpdateUser()
        Try
            Dim pid As Process = Process.Start(updaterModulePath, "/checknow")
            pid.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Applies one flag to every listed menu and toolstrip. EnableBraleNex(False) locks the
    ''' interface, and True unlocks it after registration succeeds.
    ''' </summary>
    Public Sub EnableBraleNex(ByVal blnEnable As Boolean)

        cboActivePart.Enabled = blnEnable

        mnuFile.Enabled = blnEnable
        mnuView.Enabled = blnEnable
        mnuInsert.Enabled = blnEnable
        mnuSampleCams.Enabled = blnEnable
        mnuTools.Enabled = blnEnable
        mnuCAD.Enabled = blnEnable
        tlsStandardEdit.Enabled = blnEnable
        tlsStandardBuild.Enabled = blnEnable
        mnuFabrication.Enabled = blnEnable
        mnuEdit.Enabled = blnEnable
        mnuFabrication.Enabled = blnEnable
        tlsStandardViews.Enabled = blnEnable
        tlsView.Enabled = blnEnable
        tlsSimulation.Enabled = blnEnable
        tlsStandard.Enabled = blnEnable
        tlsInsert.Enabled = blnEnable
        btnSwap.Enabled = blnEnable
    End Sub
    ''' <summary>
    ''' Fills the dropdown of the segment grid's segColor column with color names. It assumes a
    ''' column by that name exists and is a combo-box column, because the cast would fail otherwise.
    ''' </summary>
    Private Sub LoadGridColors()
        Dim cbo As New DataGridViewComboBoxColumn
        cbo = SegmentGrid.Columns("segColor")
        cbo.Items.Add("Black")
        cbo.Items.Add("Blue")
        cbo.Items.Add("Brown")
        cbo.Items.Add("Chocolate")
        cbo.Items.Add("Crimson")
        cbo.Items.Add("Cyan")
        cbo.Items.Add("Dark Blue")
        cbo.Items.Add("Dark Cyan")
        cbo.Items.Add("Dark Green")
        cbo.Items.Add("Dark Magenta")
        cbo.Items.Add("Dark Orange")
        cbo.Items.Add("Dark Orchid")
        cbo.Items.Add("Dark Red")
        cbo.Items.Add("Dark Violet")
        cbo.Items.Add("Firebrick")
        cbo.Items.Add("Fuchsia")
        cbo.Items.Add("Gray")
        cbo.Items.Add("Green")
        cbo.Items.Add("Indian Red")
        cbo.Items.Add("Indigo")
        cbo.Items.Add("Lime")
        cbo.Items.Add("Magenta")
        cbo.Items.Add("Maroon")
        cbo.Items.Add("Midnight Blue")
        cbo.Items.Add("Navy")
        cbo.Items.Add("Orange")
        cbo.Items.Add("Orange Red")
        cbo.Items.Add("Purple")
        cbo.Items.Add("Red")
        cbo.Items.Add("Sienna")
        cbo.Items.Add("Teal")
    End Sub
#Region "The Toolstrip in the View Menu"
    ''' <summary>
    ''' Swaps the current view with the saved last view: origin, rotX, rotY and cI. Each click
    ''' therefore toggles between two views. rotZ is neither saved nor swapped.
    ''' </summary>
    Private Sub tlsLastView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlsLastView.Click
        tlsZoomArea.CheckState = CheckState.Unchecked
        tlsZoomInOut.CheckState = CheckState.Unchecked
        tlsRotateTheView.CheckState = CheckState.Unchecked
        tlsPan.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        ' The current values are copied to temporaries before being overwritten, so they can
        ' become the new saved last view once the stored one is applied.
        Dim sngTempX As Single = sngZeroX
        Dim sngTempY As Single = sngZeroY
        Dim sngTempNS As Single = rotX
        Dim sngTempEW As Single = rotY
        Dim sngTempI As Single = cI
        sngZeroX = sngLastX
        sngZeroY = sngLastY
        rotX = sngLastNS
        rotY = sngLastEW
        cI = lastCI
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
        picScreen.Cursor = Cursors.Cross
        sngLastX = sngTempX
        sngLastY = sngTempY
        sngLastNS = sngTempNS
        sngLastEW = sngTempEW
        lastCI = sngTempI
    End Sub

    ''' <summary>
    ''' Every interactive mode is cleared before fitting, so the next mouse drag does not zoom, pan
    ''' or rotate.
    ''' </summary>
    Private Sub tlsZoomToFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsZoomToFit.Click
        tlsZoomArea.CheckState = CheckState.Unchecked
        tlsZoomInOut.CheckState = CheckState.Unchecked
        tlsRotateTheView.CheckState = CheckState.Unchecked
        tlsPan.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        Call subZoomToFit()
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
        picScreen.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' The other four modes are cleared but this button is left alone. The cursor then follows this
    ''' button's own state, as a hand when checked and a cross otherwise.
    ''' </summary>
    Private Sub tlsZoomArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsZoomArea.Click
        tlsZoomInOut.CheckState = CheckState.Unchecked
        tlsRotateTheView.CheckState = CheckState.Unchecked
        tlsPan.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        If tlsZoomArea.CheckState = CheckState.Checked Then
            picScreen.Cursor = Cursors.Hand
        Else
            picScreen.Cursor = Cursors.Cross
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive-mode pattern as zoom area, with a north-south resize cursor for this mode.
    ''' </summary>
    Private Sub tlsZoomInOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsZoomInOut.Click
        tlsZoomArea.CheckState = CheckState.Unchecked
        tlsRotateTheView.CheckState = CheckState.Unchecked
        tlsPan.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        If tlsZoomInOut.CheckState = CheckState.Checked Then
            picScreen.Cursor = Cursors.SizeNS
        Else
            picScreen.Cursor = Cursors.Cross
        End If
    End Sub
  
    ''' <summary>
    ''' Same exclusive-mode pattern, with a diagonal resize cursor while rotation is active.
    ''' </summary>
    Private Sub tlsRotateTheView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsRotateTheView.Click
        tlsZoomArea.CheckState = CheckState.Unchecked
        tlsZoomInOut.CheckState = CheckState.Unchecked
        tlsPan.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        If tlsRotateTheView.CheckState = CheckState.Checked Then
            picScreen.Cursor = Cursors.SizeNWSE
        Else
            picScreen.Cursor = Cursors.Cross
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive-mode pattern, with a four-way cursor while panning is active.
    ''' </summary>
    Private Sub tlsPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsPan.Click
        tlsZoomArea.CheckState = CheckState.Unchecked
        tlsZoomInOut.CheckState = CheckState.Unchecked
        tlsRotateTheView.CheckState = CheckState.Unchecked
        tlsDrive.CheckState = CheckState.Unchecked
        If tlsPan.CheckState = CheckState.Checked Then
            picScreen.Cursor = Cursors.SizeAll
        Else
            picScreen.Cursor = Cursors.Cross
        End If
    End Sub
    ''' <summary>
    ''' Each fixed view sets only the three rotations and repaints. Origin and cI stay as they are,
    ''' so the zoom and pan carry over.
    ''' </summary>
    Private Sub tlsFront_Click(sender As Object, e As EventArgs) Handles tlsFront.Click
        rotX = 0.0!
        rotY = 0.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If

    End Sub
    Private Sub tlsBack_Click(sender As Object, e As EventArgs) Handles tlsBack.Click
        rotX = 0.0!
        rotY = 180.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    Private Sub tlsLeft_Click(sender As Object, e As EventArgs) Handles tlsLeft.Click
        rotX = 0.0!
        rotY = 270.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    Private Sub tlsRight_Click(sender As Object, e As EventArgs) Handles tlsRight.Click
        rotX = 0.0!
        rotY = 90.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    Private Sub tlsTop_Click(sender As Object, e As EventArgs) Handles tlsTop.Click
        rotX = 90.0!
        rotY = 0.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    Private Sub tlsBottom_Click(sender As Object, e As EventArgs) Handles tlsBottom.Click
        rotX = 270.0!
        rotY = 0.0!
        rotZ = 0.0!
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The handler only forwards to subIsometric, which the sample-cam menus and the EvroRix import
    ''' also call.
    ''' </summary>
    Private Sub tlsIsometric_Click(sender As Object, e As EventArgs) Handles tlsIsometric.Click
        Call subIsometric()
    End Sub
    ''' <summary>
    ''' The X rotation depends on the simulation form. It is 300 when that form is visible and 30
    ''' otherwise, while Y is 30 and Z is 16 in both cases.
    ''' </summary>
    Public Sub subIsometric()
        If frmSimulation.Visible Then
            rotX = 300.0!
            rotY = 30.0!
            rotZ = 16.0!
        Else
            rotX = 30.0!
            rotY = 30.0!
            rotZ = 16.0!
        End If
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
#End Region 'The Toolstrip in the View Menu
    ''' <summary>
    ''' Sets cI from the extents of the cam blanks and moves the origin so their center sits at half
    ''' the width and about three quarters of the height.
    ''' </summary>
    Public Sub subZoomToFit()
        ' The four extents start at zero, so each bound includes the origin. Xmin can only fall to
        ' zero or below, and Xmax can only rise to zero or above.
        Dim Xmin, Xmax, Ymin, Ymax As Single
        'Rewritten 10-08-2009
        GetFitScale(cI, Xmin, Xmax, Ymin, Ymax)
        sngFitScale = cI
        ' If an extent is exactly zero, for example when all blanks lie right of the Y axis, cI
        ' and sngFitScale are still updated but the origin is not moved.
        If Xmin = 0.0! Or Ymin = 0.0! Then
            Exit Sub
        End If
        If Xmax = 0.0! Or Ymax = 0.0! Then
            Exit Sub
        End If

        ' Gives the midpoint when Xmin is at or below zero. With Xmax 5 and Xmin -1 it is (5 + 1)
        ' / 2 - 1 = 2.
        Dim intXc As Single = (((Abs(Xmax) + Abs(Xmin)) / 2)) + Xmin
        Dim intYc As Single = (((Abs(Ymax) + Abs(Ymin)) / 2)) + Ymin

        ' With center 2, cI 112.5, sngX 1 and width 800, the origin X is -225 + 400 = 175.
        sngZeroX = (-intXc * cI * sngX) + (picScreen.Width / 2)
        sngZeroY = (-intYc * cI * sngY) + (picScreen.Height / 1.33)
        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Scans colComponents for cylinder and cube blanks, widens the four ByRef extents in inch
    ''' units, and returns a scale of 0.75 of the fit in m_Scale. Other component types are skipped.
    ''' </summary>
    Private Sub GetFitScale(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Dim objData As Object
        Dim sngInch As Single
        Dim dblTempOut As Single
        For Each objData In colComponents
            If TypeOf objData Is CamBlankCylinder Then
                With CType(objData, CamBlankCylinder)
                    sngInch = objData.inch
                    dblTempOut = CSng(.dblBlankDiameter / 2 / sngInch)
                    ' A cylinder covers its X and Y position plus or minus half its blank
                    ' diameter. Both are divided by the blank's own inch value, so blanks with
                    ' different inch values are compared on the same scale.
                    If Xmax < ((objData.sngX + (.dblBlankDiameter / 2)) / sngInch) Then Xmax = (objData.sngX + (.dblBlankDiameter / 2)) / sngInch
                    If Xmin > ((objData.sngX - (.dblBlankDiameter / 2)) / sngInch) Then Xmin = (objData.sngX - (.dblBlankDiameter / 2)) / sngInch
                    If Ymax < ((objData.sngY + (.dblBlankDiameter / 2)) / sngInch) Then Ymax = (objData.sngY + (.dblBlankDiameter / 2)) / sngInch
                    If Ymin > ((objData.sngY - (.dblBlankDiameter / 2)) / sngInch) Then Ymin = (objData.sngY - (.dblBlankDiameter / 2)) / sngInch

                End With
            ElseIf TypeOf objData Is CamBlankCube Then
                With CType(objData, CamBlankCube)
                    sngInch = objData.inch
                    dblTempOut = CSng(.dblBlankLength / 2 / sngInch)
                    ' A cube uses half its blank length for both X and Y.
                    If Xmax < ((objData.sngX + (.dblBlankLength / 2)) / sngInch) Then Xmax = (objData.sngX + (.dblBlankLength / 2)) / sngInch
                    If Xmin > ((objData.sngX - (.dblBlankLength / 2)) / sngInch) Then Xmin = (objData.sngX - (.dblBlankLength / 2)) / sngInch
                    If Ymax < ((objData.sngY + (.dblBlankLength / 2)) / sngInch) Then Ymax = (objData.sngY + (.dblBlankLength / 2)) / sngInch
                    If Ymin > ((objData.sngY - (.dblBlankLength / 2)) / sngInch) Then Ymin = (objData.sngY - (.dblBlankLength / 2)) / sngInch

                End With

            End If
        Next
        ' If any extent stayed zero, the scale falls back to 1 and cIx and cIy are set to 1.
        If Xmax = 0.0! Or Xmin = 0.0! Or Ymax = 0.0! Or Ymin = 0.0! Then
            cIx = CSng(1.0)
            cIy = CSng(1.0)
            m_Scale = 1.0!
        Else
            ' These are the units per pixel on each axis. The larger one limits the fit, so 1 over
            ' it is used as the scale.
            cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Width
            cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height
            If cIx < cIy Then
                m_Scale = 1.0! / cIy
            Else
                m_Scale = 1.0! / cIx
            End If
            ' Example: extents of -2 to 2 on both axes, sngX and sngY 1, and a picScreen of 800 by
            ' 600 give cIx 0.005 and cIy 0.00667. The scale is then 1 / 0.00667 = 150, times 0.75
            ' = 112.5.
            m_Scale = CSng(m_Scale * 0.75)
            ' A scale over one million, as from a very tiny blank, falls back to 1.
            If m_Scale > 1000000.0! Then   'Rewritten 10-08-2009
                m_Scale = 1.0!
            End If
            ' On this branch cIx and cIy are left as pixels per unit, the reciprocals of the
            ' ratios computed above.
            cIx = 1.0! / cIx
            cIy = 1.0! / cIy
        End If

    End Sub
    ''' <summary>
    ''' Writes objRegistration as SOAP to the roaming application-data folder. Any failure returns
    ''' without a message.
    ''' </summary>
    Public Sub SaveRegistration()
        'Declare local variables
        Dim m_BraleNexPath As String ' local string to the BraleNex directory
        Dim V_path As String
        Dim m_File As String ' Filename of the options file
        'This is the method by which we use to serialize (save) data
        Dim objFormatter As SoapFormatter = New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        V_path = My.Application.Info.Version.Major.ToString
        ' The major version is part of the file name, so version 5 writes CT64registrationSE5.dat
        ' and each major version keeps its own file.
        m_File = "CT64registrationSE" & V_path & ".dat"
        m_BraleNexPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        m_BraleNexPath = m_BraleNexPath & "\" & m_File
        Try
            ' FileMode.Create replaces any existing registration file.
            Dim stream As New FileStream(m_BraleNexPath, FileMode.Create)
            objFormatter.Serialize(stream, objRegistration)
            stream.Close()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads an assembly file that lists component paths, empties colComponents, deserializes each
    ''' component that can be found, and then refreshes the part lists, the view and the recent-file
    ''' list.
    ''' </summary>
    Public Sub OpenAssembly(ByVal strPath As String)
        ' One formatter is used for the assembly and for every component, and type resolution goes
        ' through CamFileBinder.
        Dim objStreamB As SoapFormatter = New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File)) With {.Binder = New CamFileBinder}
        ' This open is outside the Try, so a missing or locked assembly file throws to the caller.
        Dim VarStream As FileStream = New FileStream(strPath, FileMode.Open, FileAccess.Read)
        Dim X As Integer
        Dim objData As Object
        Dim strFile As String
        Dim m_Task As String = ""
        ' Redrawing stays off while components are replaced. The component-error path and the
        ' normal end set it back to True.
        blnRedraw = False
        Try
            objAssyCI = objStreamB.Deserialize(VarStream)
        Catch ex As Exception
            MessageBox.Show("An error occurred opening the file." & ex.Message, "EvroRixSE")
            VarStream.Close()
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End Try
        VarStream.Close()
        For Each objData In colComponents   'Added to clear components collection 
            colComponents.Remove(1)
        Next
        ' strComponents is zero-based, while X runs from 1, hence the X - 1. Empty entries are
        ' skipped.
        Dim intComponentCount As Integer = objAssyCI.strComponents.Length
        For X = 1 To intComponentCount
            strFile = objAssyCI.strComponents(X - 1)
            If strFile <> vbNullString Then
                Try
                    Dim m_File As String = ""
                    Dim m_blnAction As Boolean = False
                    ' The folder is found from the last "\" or "/". For "D:\Jobs\A.ctxasm", Y is 8
                    ' and m_Task becomes "D:\Jobs\".
                    Dim Y As Short = Math.Max(InStrRev(strPath, "\", -1), InStrRev(strPath, "/", -1))
                    If Y > 0 Then
                        m_Task = Microsoft.VisualBasic.Left(strPath, Y)
                    Else
                        m_Task = strPath
                    End If
                    ' Only the file name of the stored component path is kept. For
                    ' "C:\Old\Cam1.ctxcom", L is 7 and the name is "Cam1.ctxcom", which joins to
                    ' "D:\Jobs\Cam1.ctxcom".
                    Dim L As Short = Math.Max(InStrRev(strFile, "\", , Microsoft.VisualBasic.CompareMethod.Binary), InStrRev(strFile, "/"))
                    If L > 0 Then
                        m_File = Microsoft.VisualBasic.Right(strFile, strFile.Length - L)
                    Else
                        m_File = strFile
                    End If
                    m_File = m_Task & m_File
                    ' The assembly's own folder is tried first and the stored path second. The
                    ' path that exists is written back into strComponents.
                    If DetermineIfFileExists(m_File) Then
                        objAssyCI.strComponents(X - 1) = m_File
                        m_blnAction = True
                    Else
                        If DetermineIfFileExists(strFile) Then
                            objAssyCI.strComponents(X - 1) = strFile
                            m_File = strFile
                            m_blnAction = True
                        Else
                            MessageBox.Show("Could not locate " & strFile & " either the original folder or the assembly folder. ", "EvroRixSE - Assembly Open")
                            m_blnAction = False
                        End If
                    End If
                    If m_blnAction Then
                        Dim varstream1 As FileStream
                        Dim Z As Short
                        Try
                            varstream1 = New FileStream(m_File, FileMode.Open, FileAccess.Read)
                            ' A component that fails to deserialize ends the whole open.
                            ' Components after it are not loaded, and the part lists and recent
                            ' files are not updated.
                            objData = objStreamB.Deserialize(varstream1)
                        Catch ex As Exception
                            MessageBox.Show("Error " & ex.Message & "occurred opening the file.", "EvroRixSE - Component Open")
                            blnRedraw = True
                            Me.Cursor = Cursors.Arrow
                            Exit Sub
                        End Try
                        varstream1.Close()
                        ' strpath is taken from the stored component path, not the resolved one,
                        ' and keeps no trailing separator. For "C:\Old\Cam1.ctxcom" it becomes
                        ' "C:\Old".
                        Z = Math.Max(InStrRev(strFile, "\", , Microsoft.VisualBasic.CompareMethod.Binary), InStrRev(strFile, "/"))
                        m_Task = Microsoft.VisualBasic.Left(strFile, Z - 1)
                        objData.strpath = m_Task
                        colComponents.Add(objData)

                    End If
                    ' Any other error in this component is absorbed by the empty Catch, and the
                    ' loop moves on to the next entry.
                    m_blnAction = False
                Catch
                End Try
            End If
        Next
        objData = Nothing
        ' Part lists are rebuilt before redrawing is turned back on and picScreen repaints.
        Call UpdateActivePartLists(True)
        blnRedraw = True

        If picScreen IsNot Nothing Then
            Call picScreen.Refresh()
        End If
        Me.Cursor = Cursors.Arrow
        If objOptions.Collapse_Grid_on_Startup Then
            Call grdData.CollapseAllGridItems()
        End If
        ' The file is added to the recent list only when the open reaches this point.
        objOptions.AddRecentFile(strPath)
    End Sub


End Class
