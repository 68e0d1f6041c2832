Partial Class frmBraleNex
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBraleNex))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cboActivePart = New System.Windows.Forms.ComboBox()
        Me.grdData = New System.Windows.Forms.PropertyGrid()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SegmentGrid = New System.Windows.Forms.DataGridView()
        Me.Start_Angle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.End_Angle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartArmAngle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndArmAngle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MotionType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Configure = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Precision = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.segColor = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SegmentGridMenuRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSegmentGridCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSegmentGridPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSegementGridInsertSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSegementGridDeleteSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSwap = New System.Windows.Forms.Button()
        Me.picScreen = New System.Windows.Forms.PictureBox()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileOpenComponents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpenAssembly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAddCam = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddPathFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSavePathAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSaveComponent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveComponentAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSaveAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAllAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAssemblyAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrintForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile800x600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCaptureToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCaptureToClipBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCaptureToPaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileEmptyClipBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAnimation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAVI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAVI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAVI5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAVI10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileConvertEvroRixFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRecentFilesItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRemoveSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRemovePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRemoveCamBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADToolsCreateModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADQuickCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADQuickCreateSS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADQuickCreateSegments = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADQuickCreateAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCADInsertSegmentList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCADEditModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCadComponentTemplateFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCadAssemblyTemplateFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFabrication = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFabricationActivateFabrication = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFabricationProcessNCFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFabricationSimulate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFabricationSaveAsDefaultFabrication = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFabricationOpenDefaultFabrication = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFabricationSaveFabricationAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFabricationOpenSavedFabrication = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewRedrawFitAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSetDriveAngleto0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewShowXYReadout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewCollapseGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpandGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewToolbars = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbarsStandard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbarsView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbarsStandardViews = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbarsSimulation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbarsInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewOpenChartWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewOpenMachineLayoutWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertBlankCylinder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertBlankCube = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInsertNewPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPathCylinderSurface = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPathTopSurface = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPathBottomSurface = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPathUpperSurface = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPathLowerSurface = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInsertSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCams = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsNoDwell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsNoDwellDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsNoDwellCylindrical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsNoDwellLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsSingleDwell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsSingleDwellDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsSingleDwellCylindrical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsSingleDwellLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDRRD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDRDRDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDRDRCylindrical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDRDRLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsOccilatingArm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsOscillatingArmDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsOscillatingArmCylindrical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsOscillatingArmLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsConstantVelocity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsConstantVelocityTranslating = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsConstantVelocityOccilating = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamplesTerminal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamplesTerminalDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamplesTerminalCylinder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamplesTerminalLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDoubleFollower = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDoubleFollowerC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDoubleFollowerDiskTranslating = New System.Windows.Forms.ToolStripMenuItem()
        Me.CylindricalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDoubleFollowerCylindricalTranslating = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsDoubleFollowerCylindricalOscillating = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConjugateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsConjugateDisk01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserInputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSampleCamsUserInput01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCopyHubTopSide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCopyHubBottomSide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsPasteHubToTopSide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsPasteHubToBottomSide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSwapHubSides = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsAnimationSpeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnimationSpeedVeryFast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnimationSpeedFast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnimationSpeedMedium = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnimationSpeedSlow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnimationSpeedVerySlow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsReverseAnimationDirection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsCreateDataSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateNewSheetUsingExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateNewDataTextFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateXYFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateExcelXYFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateTextXYFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateDisplament = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateDisplamentText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsOpenInstallFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpViaInternet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpEvroRixHelpforCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpEvroRixManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpQuickStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpMediaPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTutorials = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTutorialsConjugateDiskCam = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpRegistration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSendEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpCheckForUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAboutEvroRix = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsSimulation = New System.Windows.Forms.ToolStrip()
        Me.tlsVCRStop = New System.Windows.Forms.ToolStripButton()
        Me.tlsVCRZero = New System.Windows.Forms.ToolStripButton()
        Me.tlsVCRBack = New System.Windows.Forms.ToolStripButton()
        Me.tlsVCRPlay = New System.Windows.Forms.ToolStripButton()
        Me.tlsVCRForward = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandard = New System.Windows.Forms.ToolStrip()
        Me.tlsStandardNew = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardOpen = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardSave = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardSaveAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsStandardPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsStandardBuild = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardEdit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsStandardOpenChartWindow = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardOpenMachineLayoutWindow = New System.Windows.Forms.ToolStripButton()
        Me.tlsView = New System.Windows.Forms.ToolStrip()
        Me.tlsLastView = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsZoomToFit = New System.Windows.Forms.ToolStripButton()
        Me.tlsZoomArea = New System.Windows.Forms.ToolStripButton()
        Me.tlsZoomInOut = New System.Windows.Forms.ToolStripButton()
        Me.tlsRotateTheView = New System.Windows.Forms.ToolStripButton()
        Me.tlsPan = New System.Windows.Forms.ToolStripButton()
        Me.tlsDrive = New System.Windows.Forms.ToolStripButton()
        Me.tlsStandardViews = New System.Windows.Forms.ToolStrip()
        Me.tlsFront = New System.Windows.Forms.ToolStripButton()
        Me.tlsBack = New System.Windows.Forms.ToolStripButton()
        Me.tlsRight = New System.Windows.Forms.ToolStripButton()
        Me.tlsLeft = New System.Windows.Forms.ToolStripButton()
        Me.tlsTop = New System.Windows.Forms.ToolStripButton()
        Me.tlsBottom = New System.Windows.Forms.ToolStripButton()
        Me.tlsIsometric = New System.Windows.Forms.ToolStripButton()
        Me.tlsNormalToCutter = New System.Windows.Forms.ToolStripButton()
        Me.tlsIndex = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsIndexUp = New System.Windows.Forms.ToolStripButton()
        Me.tlsIndexDown = New System.Windows.Forms.ToolStripButton()
        Me.tlsIndexLeft = New System.Windows.Forms.ToolStripButton()
        Me.tlsIndexRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.tlsInsert = New System.Windows.Forms.ToolStrip()
        Me.tlsAddCylinder = New System.Windows.Forms.ToolStripButton()
        Me.tlsAddCube = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsInsertPath = New System.Windows.Forms.ToolStripButton()
        Me.tlsInsertSegment = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.mnuToolsCreateDXF = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SegmentGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SegmentGridMenuRightClick.SuspendLayout()
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu.SuspendLayout()
        Me.tlsSimulation.SuspendLayout()
        Me.tlsStandard.SuspendLayout()
        Me.tlsView.SuspendLayout()
        Me.tlsStandardViews.SuspendLayout()
        Me.tlsInsert.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 678)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1058, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(254, 17)
        Me.ToolStripStatusLabel1.Text = "Add a blank or open a component or assembly"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1058, 509)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1058, 678)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MainMenu)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tlsSimulation)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tlsStandard)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tlsView)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tlsStandardViews)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tlsInsert)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboActivePart)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdData)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1058, 509)
        Me.SplitContainer1.SplitterDistance = 227
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 0
        '
        'cboActivePart
        '
        Me.cboActivePart.Dock = System.Windows.Forms.DockStyle.Right
        Me.cboActivePart.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboActivePart.FormattingEnabled = True
        Me.cboActivePart.Location = New System.Drawing.Point(53, 0)
        Me.cboActivePart.Name = "cboActivePart"
        Me.cboActivePart.Size = New System.Drawing.Size(174, 24)
        Me.cboActivePart.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboActivePart, "Component Selector, use this to switch between cam blanks and paths.")
        '
        'grdData
        '
        Me.grdData.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdData.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.Location = New System.Drawing.Point(0, 0)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(227, 509)
        Me.grdData.TabIndex = 0
        Me.grdData.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grdData, "Property Grid, displays Options, Blank and Path properties.")
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SegmentGrid)
        Me.SplitContainer2.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnSwap)
        Me.SplitContainer2.Panel2.Controls.Add(Me.picScreen)
        Me.SplitContainer2.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer2.Size = New System.Drawing.Size(825, 509)
        Me.SplitContainer2.SplitterDistance = 103
        Me.SplitContainer2.TabIndex = 1
        '
        'SegmentGrid
        '
        Me.SegmentGrid.AllowUserToAddRows = False
        Me.SegmentGrid.AllowUserToDeleteRows = False
        Me.SegmentGrid.AllowUserToResizeRows = False
        Me.SegmentGrid.BackgroundColor = System.Drawing.Color.White
        Me.SegmentGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SegmentGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SegmentGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.SegmentGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SegmentGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Start_Angle, Me.End_Angle, Me.StartOffset, Me.EndOffset, Me.StartArmAngle, Me.EndArmAngle, Me.MotionType, Me.Configure, Me.Precision, Me.segColor})
        Me.SegmentGrid.ContextMenuStrip = Me.SegmentGridMenuRightClick
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SegmentGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.SegmentGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SegmentGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SegmentGrid.Location = New System.Drawing.Point(0, 0)
        Me.SegmentGrid.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.SegmentGrid.Name = "SegmentGrid"
        Me.SegmentGrid.RowHeadersVisible = False
        Me.SegmentGrid.Size = New System.Drawing.Size(825, 103)
        Me.SegmentGrid.TabIndex = 0
        Me.SegmentGrid.TabStop = False
        Me.ToolTip1.SetToolTip(Me.SegmentGrid, "Segment Grid, displays path segment information")
        '
        'Start_Angle
        '
        Me.Start_Angle.HeaderText = "Start_Angle"
        Me.Start_Angle.Name = "Start_Angle"
        Me.Start_Angle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'End_Angle
        '
        Me.End_Angle.DividerWidth = 2
        Me.End_Angle.HeaderText = "End_Angle"
        Me.End_Angle.Name = "End_Angle"
        Me.End_Angle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StartOffset
        '
        Me.StartOffset.HeaderText = "Start_Offset"
        Me.StartOffset.Name = "StartOffset"
        Me.StartOffset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'EndOffset
        '
        Me.EndOffset.DividerWidth = 2
        Me.EndOffset.HeaderText = "End_Offset"
        Me.EndOffset.Name = "EndOffset"
        Me.EndOffset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StartArmAngle
        '
        Me.StartArmAngle.HeaderText = "Start_Arm_Angle"
        Me.StartArmAngle.Name = "StartArmAngle"
        '
        'EndArmAngle
        '
        Me.EndArmAngle.HeaderText = "End_Arm_Angle"
        Me.EndArmAngle.Name = "EndArmAngle"
        '
        'MotionType
        '
        Me.MotionType.HeaderText = "Motion_Type"
        Me.MotionType.Items.AddRange(New Object() {"By_Pass", "Dwell", "Cycloidal", "Harmonic", "Modified_Sine", "Modified_Trapezoid", "Cycloidal_Harmonic", "Harmonic_Cycloidal", "Constant_Velocity", "Terminal_Velocity", "Polynomial_8th_Power_rise", "Polynomial_8th_Power_fall", "Polynomial_345", "Polynomial_4567", "Polynomial_3456_rise", "Polynomial_3456_fall", "Constant_Acceleration", "Double_Harmonic_Rise", "Double_Harmonic_Fall", "User_Points"})
        Me.MotionType.MinimumWidth = 50
        Me.MotionType.Name = "MotionType"
        Me.MotionType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MotionType.Width = 150
        '
        'Configure
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Configure.DefaultCellStyle = DataGridViewCellStyle3
        Me.Configure.HeaderText = "Configure"
        Me.Configure.Name = "Configure"
        Me.Configure.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Configure.Text = "Edit"
        Me.Configure.Width = 80
        '
        'Precision
        '
        Me.Precision.HeaderText = "Precision"
        Me.Precision.Items.AddRange(New Object() {"0.1 Degree", "0.2 Degree", "0.5 Degree", "1.0 Degree", "2.0 Degrees"})
        Me.Precision.Name = "Precision"
        Me.Precision.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'segColor
        '
        Me.segColor.HeaderText = "Color"
        Me.segColor.MaxDropDownItems = 12
        Me.segColor.Name = "segColor"
        '
        'SegmentGridMenuRightClick
        '
        Me.SegmentGridMenuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSegmentGridCopy, Me.mnuSegmentGridPaste, Me.mnuSegementGridInsertSegment, Me.mnuSegementGridDeleteSegment})
        Me.SegmentGridMenuRightClick.Name = "DataGridMenuRightClick"
        Me.SegmentGridMenuRightClick.Size = New System.Drawing.Size(158, 92)
        '
        'mnuSegmentGridCopy
        '
        Me.mnuSegmentGridCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuSegmentGridCopy.Name = "mnuSegmentGridCopy"
        Me.mnuSegmentGridCopy.Size = New System.Drawing.Size(157, 22)
        Me.mnuSegmentGridCopy.Text = "Copy"
        '
        'mnuSegmentGridPaste
        '
        Me.mnuSegmentGridPaste.Name = "mnuSegmentGridPaste"
        Me.mnuSegmentGridPaste.Size = New System.Drawing.Size(157, 22)
        Me.mnuSegmentGridPaste.Text = "Paste"
        '
        'mnuSegementGridInsertSegment
        '
        Me.mnuSegementGridInsertSegment.Name = "mnuSegementGridInsertSegment"
        Me.mnuSegementGridInsertSegment.Size = New System.Drawing.Size(157, 22)
        Me.mnuSegementGridInsertSegment.Text = "Insert Segment"
        '
        'mnuSegementGridDeleteSegment
        '
        Me.mnuSegementGridDeleteSegment.Name = "mnuSegementGridDeleteSegment"
        Me.mnuSegementGridDeleteSegment.Size = New System.Drawing.Size(157, 22)
        Me.mnuSegementGridDeleteSegment.Text = "Delete Segment"
        '
        'btnSwap
        '
        Me.btnSwap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSwap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwap.Image = CType(resources.GetObject("btnSwap.Image"), System.Drawing.Image)
        Me.btnSwap.Location = New System.Drawing.Point(3, 3)
        Me.btnSwap.Name = "btnSwap"
        Me.btnSwap.Size = New System.Drawing.Size(22, 27)
        Me.btnSwap.TabIndex = 5
        Me.btnSwap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnSwap, "Swap between the cam blank and the cam path")
        Me.btnSwap.UseVisualStyleBackColor = False
        Me.btnSwap.Visible = False
        '
        'picScreen
        '
        Me.picScreen.BackColor = System.Drawing.Color.CadetBlue
        Me.picScreen.BackgroundImage = CType(resources.GetObject("picScreen.BackgroundImage"), System.Drawing.Image)
        Me.picScreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picScreen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picScreen.ErrorImage = Nothing
        Me.picScreen.InitialImage = Nothing
        Me.picScreen.Location = New System.Drawing.Point(0, 0)
        Me.picScreen.Name = "picScreen"
        Me.picScreen.Size = New System.Drawing.Size(825, 402)
        Me.picScreen.TabIndex = 0
        Me.picScreen.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picScreen, "Display Area")
        '
        'MainMenu
        '
        Me.MainMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.MainMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuCAD, Me.mnuFabrication, Me.mnuView, Me.mnuInsert, Me.mnuSampleCams, Me.mnuTools, Me.mnuHelp})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(1058, 24)
        Me.MainMenu.TabIndex = 1
        Me.MainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.ToolStripSeparator3, Me.mnuFileOpenComponents, Me.mnuFileOpenAssembly, Me.mnuFileAddCam, Me.ToolStripSeparator4, Me.mnuAddPathFromFile, Me.ToolStripSeparator17, Me.mnuFileSavePathAs, Me.ToolStripSeparator15, Me.mnuFileSaveComponent, Me.mnuFileSaveComponentAs, Me.ToolStripSeparator16, Me.mnuFileSaveAll, Me.mnuFileSaveAllAs, Me.mnuFileSaveAssemblyAs, Me.ToolStripSeparator5, Me.mnuFilePrintForm, Me.ToolStripSeparator7, Me.mnuFile800x600, Me.mnuFileCaptureToFile, Me.mnuFileCaptureToClipBoard, Me.mnuFileCaptureToPaint, Me.mnuFileEmptyClipBoard, Me.mnuFileAnimation, Me.ToolStripSeparator35, Me.mnuFileConvertEvroRixFiles, Me.ToolStripSeparator18, Me.mnuFileRecentFiles, Me.ToolStripSeparator8, Me.mnuFileExit})
        Me.mnuFile.Enabled = False
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileNew.Text = "New"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileOpenComponents
        '
        Me.mnuFileOpenComponents.Name = "mnuFileOpenComponents"
        Me.mnuFileOpenComponents.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileOpenComponents.Text = "Open Components..."
        '
        'mnuFileOpenAssembly
        '
        Me.mnuFileOpenAssembly.Name = "mnuFileOpenAssembly"
        Me.mnuFileOpenAssembly.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileOpenAssembly.Text = "Open Assemblies..."
        '
        'mnuFileAddCam
        '
        Me.mnuFileAddCam.Name = "mnuFileAddCam"
        Me.mnuFileAddCam.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileAddCam.Text = "Add existing cam to assembly"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(313, 6)
        '
        'mnuAddPathFromFile
        '
        Me.mnuAddPathFromFile.Name = "mnuAddPathFromFile"
        Me.mnuAddPathFromFile.Size = New System.Drawing.Size(316, 22)
        Me.mnuAddPathFromFile.Text = "Add Path From File..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileSavePathAs
        '
        Me.mnuFileSavePathAs.Name = "mnuFileSavePathAs"
        Me.mnuFileSavePathAs.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSavePathAs.Text = "Save Path As..."
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileSaveComponent
        '
        Me.mnuFileSaveComponent.Name = "mnuFileSaveComponent"
        Me.mnuFileSaveComponent.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSaveComponent.Text = "Save Component..."
        '
        'mnuFileSaveComponentAs
        '
        Me.mnuFileSaveComponentAs.Name = "mnuFileSaveComponentAs"
        Me.mnuFileSaveComponentAs.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSaveComponentAs.Text = "Save Component As..."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileSaveAll
        '
        Me.mnuFileSaveAll.Name = "mnuFileSaveAll"
        Me.mnuFileSaveAll.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSaveAll.Text = "Save All..."
        '
        'mnuFileSaveAllAs
        '
        Me.mnuFileSaveAllAs.Name = "mnuFileSaveAllAs"
        Me.mnuFileSaveAllAs.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSaveAllAs.Text = "Save All As..."
        '
        'mnuFileSaveAssemblyAs
        '
        Me.mnuFileSaveAssemblyAs.Name = "mnuFileSaveAssemblyAs"
        Me.mnuFileSaveAssemblyAs.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileSaveAssemblyAs.Text = "Save Assembly As..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFilePrintForm
        '
        Me.mnuFilePrintForm.Name = "mnuFilePrintForm"
        Me.mnuFilePrintForm.Size = New System.Drawing.Size(316, 22)
        Me.mnuFilePrintForm.Text = "Print the EvroRix Window"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFile800x600
        '
        Me.mnuFile800x600.Name = "mnuFile800x600"
        Me.mnuFile800x600.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
        Me.mnuFile800x600.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile800x600.Text = "mnu800x600"
        Me.mnuFile800x600.Visible = False
        '
        'mnuFileCaptureToFile
        '
        Me.mnuFileCaptureToFile.Name = "mnuFileCaptureToFile"
        Me.mnuFileCaptureToFile.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileCaptureToFile.Text = "Capture EvroRix screen to a file"
        '
        'mnuFileCaptureToClipBoard
        '
        Me.mnuFileCaptureToClipBoard.Name = "mnuFileCaptureToClipBoard"
        Me.mnuFileCaptureToClipBoard.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileCaptureToClipBoard.Text = "Capture EvroRix screen to the clip board"
        '
        'mnuFileCaptureToPaint
        '
        Me.mnuFileCaptureToPaint.Name = "mnuFileCaptureToPaint"
        Me.mnuFileCaptureToPaint.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileCaptureToPaint.Text = "Capture EvroRix screen and open in bit map editor"
        '
        'mnuFileEmptyClipBoard
        '
        Me.mnuFileEmptyClipBoard.Name = "mnuFileEmptyClipBoard"
        Me.mnuFileEmptyClipBoard.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileEmptyClipBoard.Text = "Empty Clipboard"
        '
        'mnuFileAnimation
        '
        Me.mnuFileAnimation.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileAVI1, Me.mnuFileAVI2, Me.mnuFileAVI5, Me.mnuFileAVI10})
        Me.mnuFileAnimation.Name = "mnuFileAnimation"
        Me.mnuFileAnimation.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileAnimation.Text = "Create Jpegs for animation"
        '
        'mnuFileAVI1
        '
        Me.mnuFileAVI1.Name = "mnuFileAVI1"
        Me.mnuFileAVI1.Size = New System.Drawing.Size(156, 22)
        Me.mnuFileAVI1.Text = "every 1 degree"
        '
        'mnuFileAVI2
        '
        Me.mnuFileAVI2.Name = "mnuFileAVI2"
        Me.mnuFileAVI2.Size = New System.Drawing.Size(156, 22)
        Me.mnuFileAVI2.Text = "every 2 degrees"
        '
        'mnuFileAVI5
        '
        Me.mnuFileAVI5.Name = "mnuFileAVI5"
        Me.mnuFileAVI5.Size = New System.Drawing.Size(156, 22)
        Me.mnuFileAVI5.Text = "every 5 degrees"
        '
        'mnuFileAVI10
        '
        Me.mnuFileAVI10.Name = "mnuFileAVI10"
        Me.mnuFileAVI10.Size = New System.Drawing.Size(156, 22)
        Me.mnuFileAVI10.Text = "every 10 degrees"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileConvertEvroRixFiles
        '
        Me.mnuFileConvertEvroRixFiles.Name = "mnuFileConvertEvroRixFiles"
        Me.mnuFileConvertEvroRixFiles.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileConvertEvroRixFiles.Text = "Convert EvroRix File..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileRecentFiles
        '
        Me.mnuFileRecentFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewRecentFilesItem0, Me.mnuNewRecentFilesItem1, Me.mnuNewRecentFilesItem2, Me.mnuNewRecentFilesItem3, Me.mnuNewRecentFilesItem4, Me.mnuNewRecentFilesItem5, Me.mnuNewRecentFilesItem6, Me.mnuNewRecentFilesItem7, Me.mnuNewRecentFilesItem8, Me.mnuNewRecentFilesItem9})
        Me.mnuFileRecentFiles.Name = "mnuFileRecentFiles"
        Me.mnuFileRecentFiles.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileRecentFiles.Text = "Recent Files"
        '
        'mnuNewRecentFilesItem0
        '
        Me.mnuNewRecentFilesItem0.Name = "mnuNewRecentFilesItem0"
        Me.mnuNewRecentFilesItem0.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem0.Text = "<empty>"
        '
        'mnuNewRecentFilesItem1
        '
        Me.mnuNewRecentFilesItem1.Name = "mnuNewRecentFilesItem1"
        Me.mnuNewRecentFilesItem1.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem1.Text = "<empty>"
        '
        'mnuNewRecentFilesItem2
        '
        Me.mnuNewRecentFilesItem2.Name = "mnuNewRecentFilesItem2"
        Me.mnuNewRecentFilesItem2.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem2.Text = "<empty>"
        '
        'mnuNewRecentFilesItem3
        '
        Me.mnuNewRecentFilesItem3.Name = "mnuNewRecentFilesItem3"
        Me.mnuNewRecentFilesItem3.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem3.Text = "<empty>"
        '
        'mnuNewRecentFilesItem4
        '
        Me.mnuNewRecentFilesItem4.Name = "mnuNewRecentFilesItem4"
        Me.mnuNewRecentFilesItem4.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem4.Text = "<empty>"
        '
        'mnuNewRecentFilesItem5
        '
        Me.mnuNewRecentFilesItem5.Name = "mnuNewRecentFilesItem5"
        Me.mnuNewRecentFilesItem5.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem5.Text = "<empty>"
        '
        'mnuNewRecentFilesItem6
        '
        Me.mnuNewRecentFilesItem6.Name = "mnuNewRecentFilesItem6"
        Me.mnuNewRecentFilesItem6.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem6.Text = "<empty>"
        '
        'mnuNewRecentFilesItem7
        '
        Me.mnuNewRecentFilesItem7.Name = "mnuNewRecentFilesItem7"
        Me.mnuNewRecentFilesItem7.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem7.Text = "<empty>"
        '
        'mnuNewRecentFilesItem8
        '
        Me.mnuNewRecentFilesItem8.Name = "mnuNewRecentFilesItem8"
        Me.mnuNewRecentFilesItem8.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem8.Text = "<empty>"
        '
        'mnuNewRecentFilesItem9
        '
        Me.mnuNewRecentFilesItem9.Name = "mnuNewRecentFilesItem9"
        Me.mnuNewRecentFilesItem9.Size = New System.Drawing.Size(114, 22)
        Me.mnuNewRecentFilesItem9.Text = "<empty>"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(316, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditRemoveSegment, Me.mnuEditRemovePath, Me.mnuEditRemoveCamBlank})
        Me.mnuEdit.Enabled = False
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditRemoveSegment
        '
        Me.mnuEditRemoveSegment.Name = "mnuEditRemoveSegment"
        Me.mnuEditRemoveSegment.Size = New System.Drawing.Size(168, 22)
        Me.mnuEditRemoveSegment.Text = "Remove Segment"
        '
        'mnuEditRemovePath
        '
        Me.mnuEditRemovePath.Name = "mnuEditRemovePath"
        Me.mnuEditRemovePath.Size = New System.Drawing.Size(168, 22)
        Me.mnuEditRemovePath.Text = "Remove Path"
        '
        'mnuEditRemoveCamBlank
        '
        Me.mnuEditRemoveCamBlank.Name = "mnuEditRemoveCamBlank"
        Me.mnuEditRemoveCamBlank.Size = New System.Drawing.Size(168, 22)
        Me.mnuEditRemoveCamBlank.Text = "Remove Cam Blank"
        '
        'mnuCAD
        '
        Me.mnuCAD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCADToolsCreateModels, Me.mnuCADQuickCreate, Me.ToolStripSeparator9, Me.mnuCADInsertSegmentList, Me.ToolStripSeparator32, Me.mnuCADEditModels, Me.ToolStripSeparator10, Me.mnuCadComponentTemplateFile, Me.mnuCadAssemblyTemplateFile})
        Me.mnuCAD.Enabled = False
        Me.mnuCAD.Name = "mnuCAD"
        Me.mnuCAD.Size = New System.Drawing.Size(41, 20)
        Me.mnuCAD.Text = "&CAD"
        '
        'mnuCADToolsCreateModels
        '
        Me.mnuCADToolsCreateModels.Name = "mnuCADToolsCreateModels"
        Me.mnuCADToolsCreateModels.Size = New System.Drawing.Size(244, 22)
        Me.mnuCADToolsCreateModels.Text = "Create CAD Models and Assembly..."
        '
        'mnuCADQuickCreate
        '
        Me.mnuCADQuickCreate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCADQuickCreateSS, Me.mnuCADQuickCreateSegments, Me.mnuCADQuickCreateAll})
        Me.mnuCADQuickCreate.Name = "mnuCADQuickCreate"
        Me.mnuCADQuickCreate.Size = New System.Drawing.Size(244, 22)
        Me.mnuCADQuickCreate.Text = "Quick Create"
        '
        'mnuCADQuickCreateSS
        '
        Me.mnuCADQuickCreateSS.Name = "mnuCADQuickCreateSS"
        Me.mnuCADQuickCreateSS.Size = New System.Drawing.Size(214, 22)
        Me.mnuCADQuickCreateSS.Text = "Single Surface"
        '
        'mnuCADQuickCreateSegments
        '
        Me.mnuCADQuickCreateSegments.Name = "mnuCADQuickCreateSegments"
        Me.mnuCADQuickCreateSegments.Size = New System.Drawing.Size(214, 22)
        Me.mnuCADQuickCreateSegments.Text = "Segments"
        '
        'mnuCADQuickCreateAll
        '
        Me.mnuCADQuickCreateAll.Name = "mnuCADQuickCreateAll"
        Me.mnuCADQuickCreateAll.Size = New System.Drawing.Size(214, 22)
        Me.mnuCADQuickCreateAll.Text = "Single Surface and Segments"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(241, 6)
        '
        'mnuCADInsertSegmentList
        '
        Me.mnuCADInsertSegmentList.Name = "mnuCADInsertSegmentList"
        Me.mnuCADInsertSegmentList.Size = New System.Drawing.Size(244, 22)
        Me.mnuCADInsertSegmentList.Text = "Insert Segment List into Drawing..."
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(241, 6)
        '
        'mnuCADEditModels
        '
        Me.mnuCADEditModels.Name = "mnuCADEditModels"
        Me.mnuCADEditModels.Size = New System.Drawing.Size(244, 22)
        Me.mnuCADEditModels.Text = "Edit CAD Models..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(241, 6)
        '
        'mnuCadComponentTemplateFile
        '
        Me.mnuCadComponentTemplateFile.Name = "mnuCadComponentTemplateFile"
        Me.mnuCadComponentTemplateFile.Size = New System.Drawing.Size(244, 22)
        Me.mnuCadComponentTemplateFile.Text = "Component Template File..."
        '
        'mnuCadAssemblyTemplateFile
        '
        Me.mnuCadAssemblyTemplateFile.Name = "mnuCadAssemblyTemplateFile"
        Me.mnuCadAssemblyTemplateFile.Size = New System.Drawing.Size(244, 22)
        Me.mnuCadAssemblyTemplateFile.Text = "Assembly Template File..."
        '
        'mnuFabrication
        '
        Me.mnuFabrication.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFabricationActivateFabrication, Me.ToolStripSeparator24, Me.mnuFabricationProcessNCFile, Me.ToolStripSeparator31, Me.mnuFabricationSimulate, Me.ToolStripSeparator33, Me.mnuFabricationSaveAsDefaultFabrication, Me.mnuFabricationOpenDefaultFabrication, Me.mnuFabricationSaveFabricationAs, Me.mnuFabricationOpenSavedFabrication})
        Me.mnuFabrication.Enabled = False
        Me.mnuFabrication.Name = "mnuFabrication"
        Me.mnuFabrication.Size = New System.Drawing.Size(71, 20)
        Me.mnuFabrication.Text = "Fabrication"
        '
        'mnuFabricationActivateFabrication
        '
        Me.mnuFabricationActivateFabrication.Name = "mnuFabricationActivateFabrication"
        Me.mnuFabricationActivateFabrication.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationActivateFabrication.Text = "Activate Fabrication"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(243, 6)
        '
        'mnuFabricationProcessNCFile
        '
        Me.mnuFabricationProcessNCFile.Name = "mnuFabricationProcessNCFile"
        Me.mnuFabricationProcessNCFile.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationProcessNCFile.Text = "Process NC File"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(243, 6)
        '
        'mnuFabricationSimulate
        '
        Me.mnuFabricationSimulate.Name = "mnuFabricationSimulate"
        Me.mnuFabricationSimulate.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationSimulate.Text = "Simulate Fabrication..."
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(243, 6)
        '
        'mnuFabricationSaveAsDefaultFabrication
        '
        Me.mnuFabricationSaveAsDefaultFabrication.Name = "mnuFabricationSaveAsDefaultFabrication"
        Me.mnuFabricationSaveAsDefaultFabrication.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationSaveAsDefaultFabrication.Text = "Save as Default Fabrication Settings"
        Me.mnuFabricationSaveAsDefaultFabrication.ToolTipText = "Save as Default Fabrication Settings"
        '
        'mnuFabricationOpenDefaultFabrication
        '
        Me.mnuFabricationOpenDefaultFabrication.Name = "mnuFabricationOpenDefaultFabrication"
        Me.mnuFabricationOpenDefaultFabrication.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationOpenDefaultFabrication.Text = "Open Default Fabrication Settings"
        Me.mnuFabricationOpenDefaultFabrication.ToolTipText = "Open Default Fabrication Settings"
        '
        'mnuFabricationSaveFabricationAs
        '
        Me.mnuFabricationSaveFabricationAs.Name = "mnuFabricationSaveFabricationAs"
        Me.mnuFabricationSaveFabricationAs.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationSaveFabricationAs.Text = "Save Fabrication Settings as..."
        Me.mnuFabricationSaveFabricationAs.ToolTipText = "Save Fabrication Settings as"
        '
        'mnuFabricationOpenSavedFabrication
        '
        Me.mnuFabricationOpenSavedFabrication.Name = "mnuFabricationOpenSavedFabrication"
        Me.mnuFabricationOpenSavedFabrication.Size = New System.Drawing.Size(246, 22)
        Me.mnuFabricationOpenSavedFabrication.Text = "Open Saved Fabrication Settings..."
        Me.mnuFabricationOpenSavedFabrication.ToolTipText = "Open Saved Fabrication Settings"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewRedrawFitAll, Me.mnuViewSetDriveAngleto0, Me.ToolStripSeparator23, Me.mnuViewShowXYReadout, Me.ToolStripSeparator21, Me.mnuViewCollapseGrid, Me.mnuExpandGrid, Me.ToolStripSeparator22, Me.mnuViewToolbars, Me.ToolStripSeparator20, Me.mnuViewOpenChartWindow, Me.mnuViewOpenMachineLayoutWindow})
        Me.mnuView.Enabled = False
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(42, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewRedrawFitAll
        '
        Me.mnuViewRedrawFitAll.Name = "mnuViewRedrawFitAll"
        Me.mnuViewRedrawFitAll.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewRedrawFitAll.Text = "&Redraw - fit all"
        '
        'mnuViewSetDriveAngleto0
        '
        Me.mnuViewSetDriveAngleto0.Name = "mnuViewSetDriveAngleto0"
        Me.mnuViewSetDriveAngleto0.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewSetDriveAngleto0.Text = "Set Drive Angle to 0"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(218, 6)
        '
        'mnuViewShowXYReadout
        '
        Me.mnuViewShowXYReadout.Name = "mnuViewShowXYReadout"
        Me.mnuViewShowXYReadout.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewShowXYReadout.Text = "Show XY Readouts"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(218, 6)
        '
        'mnuViewCollapseGrid
        '
        Me.mnuViewCollapseGrid.Name = "mnuViewCollapseGrid"
        Me.mnuViewCollapseGrid.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuViewCollapseGrid.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewCollapseGrid.Text = "Collapse Grid"
        '
        'mnuExpandGrid
        '
        Me.mnuExpandGrid.Name = "mnuExpandGrid"
        Me.mnuExpandGrid.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuExpandGrid.Size = New System.Drawing.Size(221, 22)
        Me.mnuExpandGrid.Text = "Expand Grid"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(218, 6)
        '
        'mnuViewToolbars
        '
        Me.mnuViewToolbars.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewToolbarsStandard, Me.mnuViewToolbarsView, Me.mnuViewToolbarsStandardViews, Me.mnuViewToolbarsSimulation, Me.mnuViewToolbarsInsert})
        Me.mnuViewToolbars.Name = "mnuViewToolbars"
        Me.mnuViewToolbars.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewToolbars.Text = "Toolbars"
        '
        'mnuViewToolbarsStandard
        '
        Me.mnuViewToolbarsStandard.Checked = True
        Me.mnuViewToolbarsStandard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbarsStandard.Name = "mnuViewToolbarsStandard"
        Me.mnuViewToolbarsStandard.Size = New System.Drawing.Size(148, 22)
        Me.mnuViewToolbarsStandard.Text = "Standard"
        '
        'mnuViewToolbarsView
        '
        Me.mnuViewToolbarsView.Checked = True
        Me.mnuViewToolbarsView.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbarsView.Name = "mnuViewToolbarsView"
        Me.mnuViewToolbarsView.Size = New System.Drawing.Size(148, 22)
        Me.mnuViewToolbarsView.Text = "View"
        '
        'mnuViewToolbarsStandardViews
        '
        Me.mnuViewToolbarsStandardViews.Checked = True
        Me.mnuViewToolbarsStandardViews.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbarsStandardViews.Name = "mnuViewToolbarsStandardViews"
        Me.mnuViewToolbarsStandardViews.Size = New System.Drawing.Size(148, 22)
        Me.mnuViewToolbarsStandardViews.Text = "Standard Views"
        '
        'mnuViewToolbarsSimulation
        '
        Me.mnuViewToolbarsSimulation.Checked = True
        Me.mnuViewToolbarsSimulation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbarsSimulation.Name = "mnuViewToolbarsSimulation"
        Me.mnuViewToolbarsSimulation.Size = New System.Drawing.Size(148, 22)
        Me.mnuViewToolbarsSimulation.Text = "Simulation"
        '
        'mnuViewToolbarsInsert
        '
        Me.mnuViewToolbarsInsert.Checked = True
        Me.mnuViewToolbarsInsert.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbarsInsert.Name = "mnuViewToolbarsInsert"
        Me.mnuViewToolbarsInsert.Size = New System.Drawing.Size(148, 22)
        Me.mnuViewToolbarsInsert.Text = "Insert"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(218, 6)
        '
        'mnuViewOpenChartWindow
        '
        Me.mnuViewOpenChartWindow.Name = "mnuViewOpenChartWindow"
        Me.mnuViewOpenChartWindow.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewOpenChartWindow.Text = "Open Chart Window "
        '
        'mnuViewOpenMachineLayoutWindow
        '
        Me.mnuViewOpenMachineLayoutWindow.Name = "mnuViewOpenMachineLayoutWindow"
        Me.mnuViewOpenMachineLayoutWindow.Size = New System.Drawing.Size(221, 22)
        Me.mnuViewOpenMachineLayoutWindow.Text = "Open Machine Layout Window"
        '
        'mnuInsert
        '
        Me.mnuInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertBlankCylinder, Me.mnuInsertBlankCube, Me.ToolStripSeparator11, Me.mnuInsertNewPath, Me.ToolStripSeparator34, Me.mnuInsertSegment})
        Me.mnuInsert.Enabled = False
        Me.mnuInsert.Name = "mnuInsert"
        Me.mnuInsert.Size = New System.Drawing.Size(45, 20)
        Me.mnuInsert.Text = "&Insert"
        '
        'mnuInsertBlankCylinder
        '
        Me.mnuInsertBlankCylinder.Name = "mnuInsertBlankCylinder"
        Me.mnuInsertBlankCylinder.Size = New System.Drawing.Size(233, 22)
        Me.mnuInsertBlankCylinder.Text = "Insert New Cylinder into Assembly"
        '
        'mnuInsertBlankCube
        '
        Me.mnuInsertBlankCube.Name = "mnuInsertBlankCube"
        Me.mnuInsertBlankCube.Size = New System.Drawing.Size(233, 22)
        Me.mnuInsertBlankCube.Text = "Insert New Cube into Assembly"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(230, 6)
        '
        'mnuInsertNewPath
        '
        Me.mnuInsertNewPath.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertPathCylinderSurface, Me.mnuInsertPathTopSurface, Me.mnuInsertPathBottomSurface, Me.mnuInsertPathUpperSurface, Me.mnuInsertPathLowerSurface})
        Me.mnuInsertNewPath.Name = "mnuInsertNewPath"
        Me.mnuInsertNewPath.Size = New System.Drawing.Size(233, 22)
        Me.mnuInsertNewPath.Text = "Insert New Path into Active Blank"
        '
        'mnuInsertPathCylinderSurface
        '
        Me.mnuInsertPathCylinderSurface.Name = "mnuInsertPathCylinderSurface"
        Me.mnuInsertPathCylinderSurface.Size = New System.Drawing.Size(151, 22)
        Me.mnuInsertPathCylinderSurface.Text = "Cylinder Surface"
        '
        'mnuInsertPathTopSurface
        '
        Me.mnuInsertPathTopSurface.Name = "mnuInsertPathTopSurface"
        Me.mnuInsertPathTopSurface.Size = New System.Drawing.Size(151, 22)
        Me.mnuInsertPathTopSurface.Text = "Top Surface"
        '
        'mnuInsertPathBottomSurface
        '
        Me.mnuInsertPathBottomSurface.Name = "mnuInsertPathBottomSurface"
        Me.mnuInsertPathBottomSurface.Size = New System.Drawing.Size(151, 22)
        Me.mnuInsertPathBottomSurface.Text = "Bottom Surface"
        '
        'mnuInsertPathUpperSurface
        '
        Me.mnuInsertPathUpperSurface.Name = "mnuInsertPathUpperSurface"
        Me.mnuInsertPathUpperSurface.Size = New System.Drawing.Size(151, 22)
        Me.mnuInsertPathUpperSurface.Text = "Upper Surface"
        '
        'mnuInsertPathLowerSurface
        '
        Me.mnuInsertPathLowerSurface.Name = "mnuInsertPathLowerSurface"
        Me.mnuInsertPathLowerSurface.Size = New System.Drawing.Size(151, 22)
        Me.mnuInsertPathLowerSurface.Text = "Lower Surface"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(230, 6)
        '
        'mnuInsertSegment
        '
        Me.mnuInsertSegment.Name = "mnuInsertSegment"
        Me.mnuInsertSegment.Size = New System.Drawing.Size(233, 22)
        Me.mnuInsertSegment.Text = "Insert Segment into Active Path"
        '
        'mnuSampleCams
        '
        Me.mnuSampleCams.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsNoDwell, Me.mnuSampleCamsSingleDwell, Me.mnuSampleCamsDRRD, Me.mnuSampleCamsOccilatingArm, Me.mnuSampleCamsConstantVelocity, Me.mnuSamplesTerminal, Me.mnuSampleCamsDoubleFollower, Me.ConjugateToolStripMenuItem, Me.UserInputToolStripMenuItem})
        Me.mnuSampleCams.Enabled = False
        Me.mnuSampleCams.Name = "mnuSampleCams"
        Me.mnuSampleCams.Size = New System.Drawing.Size(83, 20)
        Me.mnuSampleCams.Text = "Sample Cams"
        '
        'mnuSampleCamsNoDwell
        '
        Me.mnuSampleCamsNoDwell.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsNoDwellDisk, Me.mnuSampleCamsNoDwellCylindrical, Me.mnuSampleCamsNoDwellLinear})
        Me.mnuSampleCamsNoDwell.Name = "mnuSampleCamsNoDwell"
        Me.mnuSampleCamsNoDwell.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsNoDwell.Text = "No Dwell"
        '
        'mnuSampleCamsNoDwellDisk
        '
        Me.mnuSampleCamsNoDwellDisk.Name = "mnuSampleCamsNoDwellDisk"
        Me.mnuSampleCamsNoDwellDisk.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsNoDwellDisk.Text = "Disk"
        '
        'mnuSampleCamsNoDwellCylindrical
        '
        Me.mnuSampleCamsNoDwellCylindrical.Name = "mnuSampleCamsNoDwellCylindrical"
        Me.mnuSampleCamsNoDwellCylindrical.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsNoDwellCylindrical.Text = "Cylindrical"
        '
        'mnuSampleCamsNoDwellLinear
        '
        Me.mnuSampleCamsNoDwellLinear.Name = "mnuSampleCamsNoDwellLinear"
        Me.mnuSampleCamsNoDwellLinear.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsNoDwellLinear.Text = "Linear"
        '
        'mnuSampleCamsSingleDwell
        '
        Me.mnuSampleCamsSingleDwell.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsSingleDwellDisk, Me.mnuSampleCamsSingleDwellCylindrical, Me.mnuSampleCamsSingleDwellLinear})
        Me.mnuSampleCamsSingleDwell.Name = "mnuSampleCamsSingleDwell"
        Me.mnuSampleCamsSingleDwell.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsSingleDwell.Text = "Single Dwell"
        '
        'mnuSampleCamsSingleDwellDisk
        '
        Me.mnuSampleCamsSingleDwellDisk.Name = "mnuSampleCamsSingleDwellDisk"
        Me.mnuSampleCamsSingleDwellDisk.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsSingleDwellDisk.Text = "Disk"
        '
        'mnuSampleCamsSingleDwellCylindrical
        '
        Me.mnuSampleCamsSingleDwellCylindrical.Name = "mnuSampleCamsSingleDwellCylindrical"
        Me.mnuSampleCamsSingleDwellCylindrical.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsSingleDwellCylindrical.Text = "Cylindrical"
        '
        'mnuSampleCamsSingleDwellLinear
        '
        Me.mnuSampleCamsSingleDwellLinear.Name = "mnuSampleCamsSingleDwellLinear"
        Me.mnuSampleCamsSingleDwellLinear.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsSingleDwellLinear.Text = "Linear"
        '
        'mnuSampleCamsDRRD
        '
        Me.mnuSampleCamsDRRD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsDRDRDisk, Me.mnuSampleCamsDRDRCylindrical, Me.mnuSampleCamsDRDRLinear})
        Me.mnuSampleCamsDRRD.Name = "mnuSampleCamsDRRD"
        Me.mnuSampleCamsDRRD.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsDRRD.Text = "Dwell-Rise-Dwell-Return"
        '
        'mnuSampleCamsDRDRDisk
        '
        Me.mnuSampleCamsDRDRDisk.Name = "mnuSampleCamsDRDRDisk"
        Me.mnuSampleCamsDRDRDisk.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsDRDRDisk.Text = "Disk"
        '
        'mnuSampleCamsDRDRCylindrical
        '
        Me.mnuSampleCamsDRDRCylindrical.Name = "mnuSampleCamsDRDRCylindrical"
        Me.mnuSampleCamsDRDRCylindrical.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsDRDRCylindrical.Text = "Cylindrical"
        '
        'mnuSampleCamsDRDRLinear
        '
        Me.mnuSampleCamsDRDRLinear.Name = "mnuSampleCamsDRDRLinear"
        Me.mnuSampleCamsDRDRLinear.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsDRDRLinear.Text = "Linear"
        '
        'mnuSampleCamsOccilatingArm
        '
        Me.mnuSampleCamsOccilatingArm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsOscillatingArmDisk, Me.mnuSampleCamsOscillatingArmCylindrical, Me.mnuSampleCamsOscillatingArmLinear})
        Me.mnuSampleCamsOccilatingArm.Name = "mnuSampleCamsOccilatingArm"
        Me.mnuSampleCamsOccilatingArm.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsOccilatingArm.Text = "Oscillating Arm"
        '
        'mnuSampleCamsOscillatingArmDisk
        '
        Me.mnuSampleCamsOscillatingArmDisk.Name = "mnuSampleCamsOscillatingArmDisk"
        Me.mnuSampleCamsOscillatingArmDisk.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsOscillatingArmDisk.Text = "Disk"
        '
        'mnuSampleCamsOscillatingArmCylindrical
        '
        Me.mnuSampleCamsOscillatingArmCylindrical.Name = "mnuSampleCamsOscillatingArmCylindrical"
        Me.mnuSampleCamsOscillatingArmCylindrical.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsOscillatingArmCylindrical.Text = "Cylindrical"
        '
        'mnuSampleCamsOscillatingArmLinear
        '
        Me.mnuSampleCamsOscillatingArmLinear.Name = "mnuSampleCamsOscillatingArmLinear"
        Me.mnuSampleCamsOscillatingArmLinear.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsOscillatingArmLinear.Text = "Linear"
        '
        'mnuSampleCamsConstantVelocity
        '
        Me.mnuSampleCamsConstantVelocity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsConstantVelocityTranslating, Me.mnuSampleCamsConstantVelocityOccilating})
        Me.mnuSampleCamsConstantVelocity.Name = "mnuSampleCamsConstantVelocity"
        Me.mnuSampleCamsConstantVelocity.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsConstantVelocity.Text = "Constant Velocity"
        '
        'mnuSampleCamsConstantVelocityTranslating
        '
        Me.mnuSampleCamsConstantVelocityTranslating.Name = "mnuSampleCamsConstantVelocityTranslating"
        Me.mnuSampleCamsConstantVelocityTranslating.Size = New System.Drawing.Size(126, 22)
        Me.mnuSampleCamsConstantVelocityTranslating.Text = "Translating"
        '
        'mnuSampleCamsConstantVelocityOccilating
        '
        Me.mnuSampleCamsConstantVelocityOccilating.Name = "mnuSampleCamsConstantVelocityOccilating"
        Me.mnuSampleCamsConstantVelocityOccilating.Size = New System.Drawing.Size(126, 22)
        Me.mnuSampleCamsConstantVelocityOccilating.Text = "Oscillating"
        '
        'mnuSamplesTerminal
        '
        Me.mnuSamplesTerminal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSamplesTerminalDisk, Me.mnuSamplesTerminalCylinder, Me.mnuSamplesTerminalLinear})
        Me.mnuSamplesTerminal.Name = "mnuSamplesTerminal"
        Me.mnuSamplesTerminal.Size = New System.Drawing.Size(188, 22)
        Me.mnuSamplesTerminal.Text = "Terminal Velocity"
        '
        'mnuSamplesTerminalDisk
        '
        Me.mnuSamplesTerminalDisk.Name = "mnuSamplesTerminalDisk"
        Me.mnuSamplesTerminalDisk.Size = New System.Drawing.Size(111, 22)
        Me.mnuSamplesTerminalDisk.Text = "Disk"
        '
        'mnuSamplesTerminalCylinder
        '
        Me.mnuSamplesTerminalCylinder.Name = "mnuSamplesTerminalCylinder"
        Me.mnuSamplesTerminalCylinder.Size = New System.Drawing.Size(111, 22)
        Me.mnuSamplesTerminalCylinder.Text = "Cylinder"
        '
        'mnuSamplesTerminalLinear
        '
        Me.mnuSamplesTerminalLinear.Name = "mnuSamplesTerminalLinear"
        Me.mnuSamplesTerminalLinear.Size = New System.Drawing.Size(111, 22)
        Me.mnuSamplesTerminalLinear.Text = "Linear"
        '
        'mnuSampleCamsDoubleFollower
        '
        Me.mnuSampleCamsDoubleFollower.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsDoubleFollowerC, Me.CylindricalToolStripMenuItem})
        Me.mnuSampleCamsDoubleFollower.Name = "mnuSampleCamsDoubleFollower"
        Me.mnuSampleCamsDoubleFollower.Size = New System.Drawing.Size(188, 22)
        Me.mnuSampleCamsDoubleFollower.Text = "Double Follower"
        '
        'mnuSampleCamsDoubleFollowerC
        '
        Me.mnuSampleCamsDoubleFollowerC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsDoubleFollowerDiskTranslating})
        Me.mnuSampleCamsDoubleFollowerC.Name = "mnuSampleCamsDoubleFollowerC"
        Me.mnuSampleCamsDoubleFollowerC.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsDoubleFollowerC.Text = "Disk"
        '
        'mnuSampleCamsDoubleFollowerDiskTranslating
        '
        Me.mnuSampleCamsDoubleFollowerDiskTranslating.Name = "mnuSampleCamsDoubleFollowerDiskTranslating"
        Me.mnuSampleCamsDoubleFollowerDiskTranslating.Size = New System.Drawing.Size(126, 22)
        Me.mnuSampleCamsDoubleFollowerDiskTranslating.Text = "Translating"
        '
        'CylindricalToolStripMenuItem
        '
        Me.CylindricalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsDoubleFollowerCylindricalTranslating, Me.mnuSampleCamsDoubleFollowerCylindricalOscillating})
        Me.CylindricalToolStripMenuItem.Name = "CylindricalToolStripMenuItem"
        Me.CylindricalToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.CylindricalToolStripMenuItem.Text = "Cylindrical"
        '
        'mnuSampleCamsDoubleFollowerCylindricalTranslating
        '
        Me.mnuSampleCamsDoubleFollowerCylindricalTranslating.Name = "mnuSampleCamsDoubleFollowerCylindricalTranslating"
        Me.mnuSampleCamsDoubleFollowerCylindricalTranslating.Size = New System.Drawing.Size(126, 22)
        Me.mnuSampleCamsDoubleFollowerCylindricalTranslating.Text = "Translating"
        '
        'mnuSampleCamsDoubleFollowerCylindricalOscillating
        '
        Me.mnuSampleCamsDoubleFollowerCylindricalOscillating.Name = "mnuSampleCamsDoubleFollowerCylindricalOscillating"
        Me.mnuSampleCamsDoubleFollowerCylindricalOscillating.Size = New System.Drawing.Size(126, 22)
        Me.mnuSampleCamsDoubleFollowerCylindricalOscillating.Text = "Ocsillating"
        '
        'ConjugateToolStripMenuItem
        '
        Me.ConjugateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsConjugateDisk01})
        Me.ConjugateToolStripMenuItem.Name = "ConjugateToolStripMenuItem"
        Me.ConjugateToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ConjugateToolStripMenuItem.Text = "Conjugate"
        '
        'mnuSampleCamsConjugateDisk01
        '
        Me.mnuSampleCamsConjugateDisk01.Name = "mnuSampleCamsConjugateDisk01"
        Me.mnuSampleCamsConjugateDisk01.Size = New System.Drawing.Size(95, 22)
        Me.mnuSampleCamsConjugateDisk01.Text = "Disk"
        '
        'UserInputToolStripMenuItem
        '
        Me.UserInputToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSampleCamsUserInput01})
        Me.UserInputToolStripMenuItem.Name = "UserInputToolStripMenuItem"
        Me.UserInputToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.UserInputToolStripMenuItem.Text = "User Input"
        '
        'mnuSampleCamsUserInput01
        '
        Me.mnuSampleCamsUserInput01.Name = "mnuSampleCamsUserInput01"
        Me.mnuSampleCamsUserInput01.Size = New System.Drawing.Size(121, 22)
        Me.mnuSampleCamsUserInput01.Text = "Cylindrical"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsCopyHubTopSide, Me.mnuToolsCopyHubBottomSide, Me.mnuToolsPasteHubToTopSide, Me.mnuToolsPasteHubToBottomSide, Me.mnuToolsSwapHubSides, Me.ToolStripSeparator19, Me.mnuToolsAnimationSpeed, Me.mnuToolsReverseAnimationDirection, Me.ToolStripSeparator25, Me.mnuToolsCreateDataSheet, Me.mnuToolsCreateDXF, Me.mnuToolsCreateXYFile, Me.mnuToolsCreateDisplament, Me.ToolStripSeparator6, Me.mnuToolsOpenInstallFolder, Me.ToolStripSeparator36, Me.mnuToolsOptions})
        Me.mnuTools.Enabled = False
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(45, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsCopyHubTopSide
        '
        Me.mnuToolsCopyHubTopSide.Name = "mnuToolsCopyHubTopSide"
        Me.mnuToolsCopyHubTopSide.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCopyHubTopSide.Text = "Copy Hub Top Side"
        '
        'mnuToolsCopyHubBottomSide
        '
        Me.mnuToolsCopyHubBottomSide.Name = "mnuToolsCopyHubBottomSide"
        Me.mnuToolsCopyHubBottomSide.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCopyHubBottomSide.Text = "Copy Hub Bottom Side"
        '
        'mnuToolsPasteHubToTopSide
        '
        Me.mnuToolsPasteHubToTopSide.Name = "mnuToolsPasteHubToTopSide"
        Me.mnuToolsPasteHubToTopSide.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsPasteHubToTopSide.Text = "Paste Hub to Top Side"
        '
        'mnuToolsPasteHubToBottomSide
        '
        Me.mnuToolsPasteHubToBottomSide.Name = "mnuToolsPasteHubToBottomSide"
        Me.mnuToolsPasteHubToBottomSide.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsPasteHubToBottomSide.Text = "Paste Hub to Bottom Side"
        '
        'mnuToolsSwapHubSides
        '
        Me.mnuToolsSwapHubSides.Name = "mnuToolsSwapHubSides"
        Me.mnuToolsSwapHubSides.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsSwapHubSides.Text = "Swap Hub Sides"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsAnimationSpeed
        '
        Me.mnuToolsAnimationSpeed.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsAnimationSpeedVeryFast, Me.mnuToolsAnimationSpeedFast, Me.mnuToolsAnimationSpeedMedium, Me.mnuToolsAnimationSpeedSlow, Me.mnuToolsAnimationSpeedVerySlow})
        Me.mnuToolsAnimationSpeed.Name = "mnuToolsAnimationSpeed"
        Me.mnuToolsAnimationSpeed.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsAnimationSpeed.Text = "Animation Speed"
        '
        'mnuToolsAnimationSpeedVeryFast
        '
        Me.mnuToolsAnimationSpeedVeryFast.Name = "mnuToolsAnimationSpeedVeryFast"
        Me.mnuToolsAnimationSpeedVeryFast.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsAnimationSpeedVeryFast.Text = "Very Fast"
        '
        'mnuToolsAnimationSpeedFast
        '
        Me.mnuToolsAnimationSpeedFast.Name = "mnuToolsAnimationSpeedFast"
        Me.mnuToolsAnimationSpeedFast.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsAnimationSpeedFast.Text = "Fast"
        '
        'mnuToolsAnimationSpeedMedium
        '
        Me.mnuToolsAnimationSpeedMedium.Name = "mnuToolsAnimationSpeedMedium"
        Me.mnuToolsAnimationSpeedMedium.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsAnimationSpeedMedium.Text = "Medium"
        '
        'mnuToolsAnimationSpeedSlow
        '
        Me.mnuToolsAnimationSpeedSlow.Name = "mnuToolsAnimationSpeedSlow"
        Me.mnuToolsAnimationSpeedSlow.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsAnimationSpeedSlow.Text = "Slow"
        '
        'mnuToolsAnimationSpeedVerySlow
        '
        Me.mnuToolsAnimationSpeedVerySlow.Name = "mnuToolsAnimationSpeedVerySlow"
        Me.mnuToolsAnimationSpeedVerySlow.Size = New System.Drawing.Size(121, 22)
        Me.mnuToolsAnimationSpeedVerySlow.Text = "Very Slow"
        '
        'mnuToolsReverseAnimationDirection
        '
        Me.mnuToolsReverseAnimationDirection.Name = "mnuToolsReverseAnimationDirection"
        Me.mnuToolsReverseAnimationDirection.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsReverseAnimationDirection.Text = "Reverse Animation Direction"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsCreateDataSheet
        '
        Me.mnuToolsCreateDataSheet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsCreateNewSheetUsingExcel, Me.mnuToolsCreateNewDataTextFile})
        Me.mnuToolsCreateDataSheet.Name = "mnuToolsCreateDataSheet"
        Me.mnuToolsCreateDataSheet.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCreateDataSheet.Text = "Create Data Sheet"
        '
        'mnuToolsCreateNewSheetUsingExcel
        '
        Me.mnuToolsCreateNewSheetUsingExcel.Name = "mnuToolsCreateNewSheetUsingExcel"
        Me.mnuToolsCreateNewSheetUsingExcel.Size = New System.Drawing.Size(152, 22)
        Me.mnuToolsCreateNewSheetUsingExcel.Text = "Excel File"
        '
        'mnuToolsCreateNewDataTextFile
        '
        Me.mnuToolsCreateNewDataTextFile.Name = "mnuToolsCreateNewDataTextFile"
        Me.mnuToolsCreateNewDataTextFile.Size = New System.Drawing.Size(152, 22)
        Me.mnuToolsCreateNewDataTextFile.Text = "Text File"
        '
        'mnuToolsCreateXYFile
        '
        Me.mnuToolsCreateXYFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsCreateExcelXYFile, Me.mnuToolsCreateTextXYFile})
        Me.mnuToolsCreateXYFile.Name = "mnuToolsCreateXYFile"
        Me.mnuToolsCreateXYFile.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCreateXYFile.Text = "Create XY or XYZ File"
        '
        'mnuToolsCreateExcelXYFile
        '
        Me.mnuToolsCreateExcelXYFile.Name = "mnuToolsCreateExcelXYFile"
        Me.mnuToolsCreateExcelXYFile.Size = New System.Drawing.Size(152, 22)
        Me.mnuToolsCreateExcelXYFile.Text = "Excel File"
        '
        'mnuToolsCreateTextXYFile
        '
        Me.mnuToolsCreateTextXYFile.Name = "mnuToolsCreateTextXYFile"
        Me.mnuToolsCreateTextXYFile.Size = New System.Drawing.Size(152, 22)
        Me.mnuToolsCreateTextXYFile.Text = "Text File"
        '
        'mnuToolsCreateDisplament
        '
        Me.mnuToolsCreateDisplament.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsCreateDisplamentText})
        Me.mnuToolsCreateDisplament.Name = "mnuToolsCreateDisplament"
        Me.mnuToolsCreateDisplament.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCreateDisplament.Text = "Create Displament File"
        '
        'mnuToolsCreateDisplamentText
        '
        Me.mnuToolsCreateDisplamentText.Name = "mnuToolsCreateDisplamentText"
        Me.mnuToolsCreateDisplamentText.Size = New System.Drawing.Size(114, 22)
        Me.mnuToolsCreateDisplamentText.Text = "Text File"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsOpenInstallFolder
        '
        Me.mnuToolsOpenInstallFolder.Name = "mnuToolsOpenInstallFolder"
        Me.mnuToolsOpenInstallFolder.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsOpenInstallFolder.Text = "Open install folder using Explorer"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsOptions.Text = "Options..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpHelp, Me.mnuHelpViaInternet, Me.mnuHelpEvroRixHelpforCAD, Me.ToolStripSeparator26, Me.mnuHelpEvroRixManual, Me.mnuHelpQuickStart, Me.mnuHelpMediaPage, Me.mnuHelpTutorials, Me.ToolStripSeparator27, Me.mnuHelpRegistration, Me.mnuHelpSendEmail, Me.mnuHelpLicense, Me.ToolStripSeparator28, Me.mnuHelpCheckForUpdate, Me.ToolStripSeparator29, Me.mnuHelpAboutEvroRix})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(41, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Enabled = False
        Me.mnuHelpHelp.Name = "mnuHelpHelp"
        Me.mnuHelpHelp.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpHelp.Text = "BraleNex Help Topics"
        Me.mnuHelpHelp.Visible = False
        '
        'mnuHelpViaInternet
        '
        Me.mnuHelpViaInternet.Name = "mnuHelpViaInternet"
        Me.mnuHelpViaInternet.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpViaInternet.Text = "BraleNex Help Topics via Internet"
        '
        'mnuHelpEvroRixHelpforCAD
        '
        Me.mnuHelpEvroRixHelpforCAD.Enabled = False
        Me.mnuHelpEvroRixHelpforCAD.Name = "mnuHelpEvroRixHelpforCAD"
        Me.mnuHelpEvroRixHelpforCAD.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpEvroRixHelpforCAD.Text = "BraleNex Help for CAD"
        Me.mnuHelpEvroRixHelpforCAD.Visible = False
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(275, 6)
        '
        'mnuHelpEvroRixManual
        '
        Me.mnuHelpEvroRixManual.Name = "mnuHelpEvroRixManual"
        Me.mnuHelpEvroRixManual.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpEvroRixManual.Text = "BraleNex Manual (PDF)"
        '
        'mnuHelpQuickStart
        '
        Me.mnuHelpQuickStart.Name = "mnuHelpQuickStart"
        Me.mnuHelpQuickStart.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpQuickStart.Text = "BraleNex Quick Start  Guide (PDF)"
        '
        'mnuHelpMediaPage
        '
        Me.mnuHelpMediaPage.Name = "mnuHelpMediaPage"
        Me.mnuHelpMediaPage.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpMediaPage.Text = "Oblavio Media Page ( video demos)"
        '
        'mnuHelpTutorials
        '
        Me.mnuHelpTutorials.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTutorialsConjugateDiskCam})
        Me.mnuHelpTutorials.Name = "mnuHelpTutorials"
        Me.mnuHelpTutorials.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpTutorials.Text = "Tutorials"
        '
        'mnuHelpTutorialsConjugateDiskCam
        '
        Me.mnuHelpTutorialsConjugateDiskCam.Name = "mnuHelpTutorialsConjugateDiskCam"
        Me.mnuHelpTutorialsConjugateDiskCam.Size = New System.Drawing.Size(170, 22)
        Me.mnuHelpTutorialsConjugateDiskCam.Text = "Conjugate Disk Cam"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(275, 6)
        '
        'mnuHelpRegistration
        '
        Me.mnuHelpRegistration.Name = "mnuHelpRegistration"
        Me.mnuHelpRegistration.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpRegistration.Text = "Registration..."
        '
        'mnuHelpSendEmail
        '
        Me.mnuHelpSendEmail.Name = "mnuHelpSendEmail"
        Me.mnuHelpSendEmail.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpSendEmail.Text = "Create an Email with registration information"
        Me.mnuHelpSendEmail.Visible = False
        '
        'mnuHelpLicense
        '
        Me.mnuHelpLicense.Name = "mnuHelpLicense"
        Me.mnuHelpLicense.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpLicense.Text = "View License Agreement"
        Me.mnuHelpLicense.Visible = False
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(275, 6)
        Me.ToolStripSeparator28.Visible = False
        '
        'mnuHelpCheckForUpdate
        '
        Me.mnuHelpCheckForUpdate.Name = "mnuHelpCheckForUpdate"
        Me.mnuHelpCheckForUpdate.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpCheckForUpdate.Text = "Check for updates"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(275, 6)
        '
        'mnuHelpAboutEvroRix
        '
        Me.mnuHelpAboutEvroRix.Name = "mnuHelpAboutEvroRix"
        Me.mnuHelpAboutEvroRix.Size = New System.Drawing.Size(278, 22)
        Me.mnuHelpAboutEvroRix.Text = "About BraleNex..."
        '
        'tlsSimulation
        '
        Me.tlsSimulation.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsSimulation.Enabled = False
        Me.tlsSimulation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsVCRStop, Me.tlsVCRZero, Me.tlsVCRBack, Me.tlsVCRPlay, Me.tlsVCRForward})
        Me.tlsSimulation.Location = New System.Drawing.Point(3, 24)
        Me.tlsSimulation.Name = "tlsSimulation"
        Me.tlsSimulation.Size = New System.Drawing.Size(147, 29)
        Me.tlsSimulation.TabIndex = 35
        Me.tlsSimulation.Text = "ToolStrip1"
        '
        'tlsVCRStop
        '
        Me.tlsVCRStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsVCRStop.Image = CType(resources.GetObject("tlsVCRStop.Image"), System.Drawing.Image)
        Me.tlsVCRStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsVCRStop.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsVCRStop.Name = "tlsVCRStop"
        Me.tlsVCRStop.Size = New System.Drawing.Size(27, 26)
        Me.tlsVCRStop.Text = "Stop"
        '
        'tlsVCRZero
        '
        Me.tlsVCRZero.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsVCRZero.Image = CType(resources.GetObject("tlsVCRZero.Image"), System.Drawing.Image)
        Me.tlsVCRZero.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsVCRZero.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsVCRZero.Name = "tlsVCRZero"
        Me.tlsVCRZero.Size = New System.Drawing.Size(27, 26)
        Me.tlsVCRZero.Text = "Reset to 0"
        '
        'tlsVCRBack
        '
        Me.tlsVCRBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsVCRBack.Image = CType(resources.GetObject("tlsVCRBack.Image"), System.Drawing.Image)
        Me.tlsVCRBack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsVCRBack.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsVCRBack.Name = "tlsVCRBack"
        Me.tlsVCRBack.Size = New System.Drawing.Size(27, 26)
        Me.tlsVCRBack.Text = "Back"
        '
        'tlsVCRPlay
        '
        Me.tlsVCRPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsVCRPlay.Image = CType(resources.GetObject("tlsVCRPlay.Image"), System.Drawing.Image)
        Me.tlsVCRPlay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsVCRPlay.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsVCRPlay.Name = "tlsVCRPlay"
        Me.tlsVCRPlay.Size = New System.Drawing.Size(27, 26)
        Me.tlsVCRPlay.Text = "Play"
        '
        'tlsVCRForward
        '
        Me.tlsVCRForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsVCRForward.Image = CType(resources.GetObject("tlsVCRForward.Image"), System.Drawing.Image)
        Me.tlsVCRForward.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsVCRForward.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsVCRForward.Name = "tlsVCRForward"
        Me.tlsVCRForward.Size = New System.Drawing.Size(27, 26)
        Me.tlsVCRForward.Text = "Foward"
        '
        'tlsStandard
        '
        Me.tlsStandard.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsStandard.Enabled = False
        Me.tlsStandard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsStandardNew, Me.tlsStandardOpen, Me.tlsStandardSave, Me.tlsStandardSaveAll, Me.ToolStripSeparator30, Me.tlsStandardPrint, Me.ToolStripSeparator14, Me.tlsStandardBuild, Me.tlsStandardEdit, Me.ToolStripSeparator13, Me.tlsStandardOpenChartWindow, Me.tlsStandardOpenMachineLayoutWindow})
        Me.tlsStandard.Location = New System.Drawing.Point(3, 53)
        Me.tlsStandard.Name = "tlsStandard"
        Me.tlsStandard.Size = New System.Drawing.Size(273, 29)
        Me.tlsStandard.TabIndex = 34
        '
        'tlsStandardNew
        '
        Me.tlsStandardNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardNew.Image = CType(resources.GetObject("tlsStandardNew.Image"), System.Drawing.Image)
        Me.tlsStandardNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardNew.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardNew.Name = "tlsStandardNew"
        Me.tlsStandardNew.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardNew.Text = "New"
        '
        'tlsStandardOpen
        '
        Me.tlsStandardOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardOpen.Image = CType(resources.GetObject("tlsStandardOpen.Image"), System.Drawing.Image)
        Me.tlsStandardOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardOpen.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardOpen.Name = "tlsStandardOpen"
        Me.tlsStandardOpen.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardOpen.Text = "Open"
        Me.tlsStandardOpen.ToolTipText = "Open components or assemblies"
        '
        'tlsStandardSave
        '
        Me.tlsStandardSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardSave.Image = CType(resources.GetObject("tlsStandardSave.Image"), System.Drawing.Image)
        Me.tlsStandardSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardSave.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardSave.Name = "tlsStandardSave"
        Me.tlsStandardSave.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardSave.Text = "Save Active Component"
        '
        'tlsStandardSaveAll
        '
        Me.tlsStandardSaveAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardSaveAll.Image = CType(resources.GetObject("tlsStandardSaveAll.Image"), System.Drawing.Image)
        Me.tlsStandardSaveAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardSaveAll.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardSaveAll.Name = "tlsStandardSaveAll"
        Me.tlsStandardSaveAll.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardSaveAll.Text = "Save All"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(6, 29)
        '
        'tlsStandardPrint
        '
        Me.tlsStandardPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardPrint.Image = CType(resources.GetObject("tlsStandardPrint.Image"), System.Drawing.Image)
        Me.tlsStandardPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardPrint.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardPrint.Name = "tlsStandardPrint"
        Me.tlsStandardPrint.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardPrint.Text = "Print the EvroRix Window"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 29)
        '
        'tlsStandardBuild
        '
        Me.tlsStandardBuild.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardBuild.Image = CType(resources.GetObject("tlsStandardBuild.Image"), System.Drawing.Image)
        Me.tlsStandardBuild.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardBuild.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardBuild.Name = "tlsStandardBuild"
        Me.tlsStandardBuild.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardBuild.Text = "Create CAD Models and Assembly"
        '
        'tlsStandardEdit
        '
        Me.tlsStandardEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardEdit.Image = CType(resources.GetObject("tlsStandardEdit.Image"), System.Drawing.Image)
        Me.tlsStandardEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardEdit.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardEdit.Name = "tlsStandardEdit"
        Me.tlsStandardEdit.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardEdit.Text = "Edit CAD Models"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 29)
        '
        'tlsStandardOpenChartWindow
        '
        Me.tlsStandardOpenChartWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardOpenChartWindow.Image = CType(resources.GetObject("tlsStandardOpenChartWindow.Image"), System.Drawing.Image)
        Me.tlsStandardOpenChartWindow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardOpenChartWindow.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardOpenChartWindow.Name = "tlsStandardOpenChartWindow"
        Me.tlsStandardOpenChartWindow.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardOpenChartWindow.Text = "Open Chart Window"
        '
        'tlsStandardOpenMachineLayoutWindow
        '
        Me.tlsStandardOpenMachineLayoutWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsStandardOpenMachineLayoutWindow.Image = CType(resources.GetObject("tlsStandardOpenMachineLayoutWindow.Image"), System.Drawing.Image)
        Me.tlsStandardOpenMachineLayoutWindow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsStandardOpenMachineLayoutWindow.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsStandardOpenMachineLayoutWindow.Name = "tlsStandardOpenMachineLayoutWindow"
        Me.tlsStandardOpenMachineLayoutWindow.Size = New System.Drawing.Size(27, 26)
        Me.tlsStandardOpenMachineLayoutWindow.Text = "Open Machine Layout"
        '
        'tlsView
        '
        Me.tlsView.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsView.Enabled = False
        Me.tlsView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsLastView, Me.ToolStripSeparator2, Me.tlsZoomToFit, Me.tlsZoomArea, Me.tlsZoomInOut, Me.tlsRotateTheView, Me.tlsPan, Me.tlsDrive})
        Me.tlsView.Location = New System.Drawing.Point(3, 82)
        Me.tlsView.Name = "tlsView"
        Me.tlsView.Size = New System.Drawing.Size(207, 29)
        Me.tlsView.TabIndex = 33
        Me.tlsView.Text = "ToolStrip1"
        '
        'tlsLastView
        '
        Me.tlsLastView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsLastView.Image = CType(resources.GetObject("tlsLastView.Image"), System.Drawing.Image)
        Me.tlsLastView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsLastView.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsLastView.Name = "tlsLastView"
        Me.tlsLastView.Size = New System.Drawing.Size(27, 26)
        Me.tlsLastView.Text = "Last View"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 29)
        '
        'tlsZoomToFit
        '
        Me.tlsZoomToFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsZoomToFit.Image = CType(resources.GetObject("tlsZoomToFit.Image"), System.Drawing.Image)
        Me.tlsZoomToFit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsZoomToFit.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsZoomToFit.Name = "tlsZoomToFit"
        Me.tlsZoomToFit.Size = New System.Drawing.Size(27, 26)
        Me.tlsZoomToFit.Text = "Zoom To Fit"
        '
        'tlsZoomArea
        '
        Me.tlsZoomArea.CheckOnClick = True
        Me.tlsZoomArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsZoomArea.Image = CType(resources.GetObject("tlsZoomArea.Image"), System.Drawing.Image)
        Me.tlsZoomArea.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsZoomArea.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsZoomArea.Name = "tlsZoomArea"
        Me.tlsZoomArea.Size = New System.Drawing.Size(27, 26)
        Me.tlsZoomArea.Text = "Zoom Area"
        '
        'tlsZoomInOut
        '
        Me.tlsZoomInOut.CheckOnClick = True
        Me.tlsZoomInOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsZoomInOut.Image = CType(resources.GetObject("tlsZoomInOut.Image"), System.Drawing.Image)
        Me.tlsZoomInOut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsZoomInOut.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsZoomInOut.Name = "tlsZoomInOut"
        Me.tlsZoomInOut.Size = New System.Drawing.Size(27, 26)
        Me.tlsZoomInOut.Text = "Zoom In Out"
        '
        'tlsRotateTheView
        '
        Me.tlsRotateTheView.CheckOnClick = True
        Me.tlsRotateTheView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsRotateTheView.Image = CType(resources.GetObject("tlsRotateTheView.Image"), System.Drawing.Image)
        Me.tlsRotateTheView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsRotateTheView.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsRotateTheView.Name = "tlsRotateTheView"
        Me.tlsRotateTheView.Size = New System.Drawing.Size(27, 26)
        Me.tlsRotateTheView.Text = "Rotate The View"
        '
        'tlsPan
        '
        Me.tlsPan.CheckOnClick = True
        Me.tlsPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsPan.Image = CType(resources.GetObject("tlsPan.Image"), System.Drawing.Image)
        Me.tlsPan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsPan.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsPan.Name = "tlsPan"
        Me.tlsPan.Size = New System.Drawing.Size(27, 26)
        Me.tlsPan.Text = "Pan"
        '
        'tlsDrive
        '
        Me.tlsDrive.CheckOnClick = True
        Me.tlsDrive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsDrive.Image = CType(resources.GetObject("tlsDrive.Image"), System.Drawing.Image)
        Me.tlsDrive.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsDrive.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsDrive.Name = "tlsDrive"
        Me.tlsDrive.Size = New System.Drawing.Size(27, 26)
        Me.tlsDrive.Text = "Drive"
        '
        'tlsStandardViews
        '
        Me.tlsStandardViews.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsStandardViews.Enabled = False
        Me.tlsStandardViews.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsFront, Me.tlsBack, Me.tlsRight, Me.tlsLeft, Me.tlsTop, Me.tlsBottom, Me.tlsIsometric, Me.tlsNormalToCutter, Me.tlsIndex, Me.tlsIndexUp, Me.tlsIndexDown, Me.tlsIndexLeft, Me.tlsIndexRight, Me.ToolStripButton1, Me.ToolStripButton2})
        Me.tlsStandardViews.Location = New System.Drawing.Point(3, 111)
        Me.tlsStandardViews.Name = "tlsStandardViews"
        Me.tlsStandardViews.Size = New System.Drawing.Size(369, 29)
        Me.tlsStandardViews.TabIndex = 32
        '
        'tlsFront
        '
        Me.tlsFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsFront.Image = CType(resources.GetObject("tlsFront.Image"), System.Drawing.Image)
        Me.tlsFront.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsFront.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsFront.Name = "tlsFront"
        Me.tlsFront.Size = New System.Drawing.Size(27, 26)
        Me.tlsFront.Text = "Front"
        '
        'tlsBack
        '
        Me.tlsBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsBack.Image = CType(resources.GetObject("tlsBack.Image"), System.Drawing.Image)
        Me.tlsBack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsBack.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsBack.Name = "tlsBack"
        Me.tlsBack.Size = New System.Drawing.Size(27, 26)
        Me.tlsBack.Text = "Back"
        '
        'tlsRight
        '
        Me.tlsRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsRight.Image = CType(resources.GetObject("tlsRight.Image"), System.Drawing.Image)
        Me.tlsRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsRight.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsRight.Name = "tlsRight"
        Me.tlsRight.Size = New System.Drawing.Size(27, 26)
        Me.tlsRight.Text = "Right"
        '
        'tlsLeft
        '
        Me.tlsLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsLeft.Image = CType(resources.GetObject("tlsLeft.Image"), System.Drawing.Image)
        Me.tlsLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsLeft.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsLeft.Name = "tlsLeft"
        Me.tlsLeft.Size = New System.Drawing.Size(27, 26)
        Me.tlsLeft.Text = "Left"
        '
        'tlsTop
        '
        Me.tlsTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsTop.Image = CType(resources.GetObject("tlsTop.Image"), System.Drawing.Image)
        Me.tlsTop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsTop.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsTop.Name = "tlsTop"
        Me.tlsTop.Size = New System.Drawing.Size(27, 26)
        Me.tlsTop.Text = "Top"
        '
        'tlsBottom
        '
        Me.tlsBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsBottom.Image = CType(resources.GetObject("tlsBottom.Image"), System.Drawing.Image)
        Me.tlsBottom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsBottom.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsBottom.Name = "tlsBottom"
        Me.tlsBottom.Size = New System.Drawing.Size(27, 26)
        Me.tlsBottom.Text = "Bottom"
        '
        'tlsIsometric
        '
        Me.tlsIsometric.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsIsometric.Image = CType(resources.GetObject("tlsIsometric.Image"), System.Drawing.Image)
        Me.tlsIsometric.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsIsometric.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsIsometric.Name = "tlsIsometric"
        Me.tlsIsometric.Size = New System.Drawing.Size(27, 26)
        Me.tlsIsometric.Text = "Isometric"
        '
        'tlsNormalToCutter
        '
        Me.tlsNormalToCutter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsNormalToCutter.Image = CType(resources.GetObject("tlsNormalToCutter.Image"), System.Drawing.Image)
        Me.tlsNormalToCutter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsNormalToCutter.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsNormalToCutter.Name = "tlsNormalToCutter"
        Me.tlsNormalToCutter.Size = New System.Drawing.Size(27, 26)
        Me.tlsNormalToCutter.Text = "Normal To Cutter"
        Me.tlsNormalToCutter.Visible = False
        '
        'tlsIndex
        '
        Me.tlsIndex.Name = "tlsIndex"
        Me.tlsIndex.Size = New System.Drawing.Size(6, 29)
        '
        'tlsIndexUp
        '
        Me.tlsIndexUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsIndexUp.Image = CType(resources.GetObject("tlsIndexUp.Image"), System.Drawing.Image)
        Me.tlsIndexUp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsIndexUp.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsIndexUp.Name = "tlsIndexUp"
        Me.tlsIndexUp.Size = New System.Drawing.Size(27, 26)
        Me.tlsIndexUp.Text = "Index Up"
        '
        'tlsIndexDown
        '
        Me.tlsIndexDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsIndexDown.Image = CType(resources.GetObject("tlsIndexDown.Image"), System.Drawing.Image)
        Me.tlsIndexDown.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsIndexDown.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsIndexDown.Name = "tlsIndexDown"
        Me.tlsIndexDown.Size = New System.Drawing.Size(27, 26)
        Me.tlsIndexDown.Text = "Index Down"
        '
        'tlsIndexLeft
        '
        Me.tlsIndexLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsIndexLeft.Image = CType(resources.GetObject("tlsIndexLeft.Image"), System.Drawing.Image)
        Me.tlsIndexLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsIndexLeft.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsIndexLeft.Name = "tlsIndexLeft"
        Me.tlsIndexLeft.Size = New System.Drawing.Size(27, 26)
        Me.tlsIndexLeft.Text = "Index Left"
        '
        'tlsIndexRight
        '
        Me.tlsIndexRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsIndexRight.Image = CType(resources.GetObject("tlsIndexRight.Image"), System.Drawing.Image)
        Me.tlsIndexRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsIndexRight.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsIndexRight.Name = "tlsIndexRight"
        Me.tlsIndexRight.Size = New System.Drawing.Size(27, 26)
        Me.tlsIndexRight.Text = "Index Right"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(27, 26)
        Me.ToolStripButton1.Text = "Z+"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(27, 26)
        Me.ToolStripButton2.Text = "Z-"
        '
        'tlsInsert
        '
        Me.tlsInsert.Dock = System.Windows.Forms.DockStyle.None
        Me.tlsInsert.Enabled = False
        Me.tlsInsert.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsAddCylinder, Me.tlsAddCube, Me.ToolStripSeparator12, Me.tlsInsertPath, Me.tlsInsertSegment})
        Me.tlsInsert.Location = New System.Drawing.Point(24, 140)
        Me.tlsInsert.Name = "tlsInsert"
        Me.tlsInsert.Size = New System.Drawing.Size(126, 29)
        Me.tlsInsert.TabIndex = 0
        '
        'tlsAddCylinder
        '
        Me.tlsAddCylinder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsAddCylinder.Image = CType(resources.GetObject("tlsAddCylinder.Image"), System.Drawing.Image)
        Me.tlsAddCylinder.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsAddCylinder.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsAddCylinder.Name = "tlsAddCylinder"
        Me.tlsAddCylinder.Size = New System.Drawing.Size(27, 26)
        Me.tlsAddCylinder.Text = "Add New Cylinder"
        Me.tlsAddCylinder.ToolTipText = "Add New Cylinder to Assembly"
        '
        'tlsAddCube
        '
        Me.tlsAddCube.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsAddCube.Image = CType(resources.GetObject("tlsAddCube.Image"), System.Drawing.Image)
        Me.tlsAddCube.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsAddCube.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsAddCube.Name = "tlsAddCube"
        Me.tlsAddCube.Size = New System.Drawing.Size(27, 26)
        Me.tlsAddCube.Text = "Add New Cube to Assembly"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 29)
        '
        'tlsInsertPath
        '
        Me.tlsInsertPath.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsInsertPath.Image = CType(resources.GetObject("tlsInsertPath.Image"), System.Drawing.Image)
        Me.tlsInsertPath.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsInsertPath.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsInsertPath.Name = "tlsInsertPath"
        Me.tlsInsertPath.Size = New System.Drawing.Size(27, 26)
        Me.tlsInsertPath.Text = "Insert Path"
        Me.tlsInsertPath.ToolTipText = "Insert New Path"
        '
        'tlsInsertSegment
        '
        Me.tlsInsertSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsInsertSegment.Image = CType(resources.GetObject("tlsInsertSegment.Image"), System.Drawing.Image)
        Me.tlsInsertSegment.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlsInsertSegment.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlsInsertSegment.Name = "tlsInsertSegment"
        Me.tlsInsertSegment.Size = New System.Drawing.Size(27, 26)
        Me.tlsInsertSegment.Text = "Add Segment"
        Me.tlsInsertSegment.ToolTipText = "Add Segment to Current Path"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuToolsCreateDXF
        '
        Me.mnuToolsCreateDXF.Name = "mnuToolsCreateDXF"
        Me.mnuToolsCreateDXF.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsCreateDXF.Text = "Create DXF File"
        '
        'frmBraleNex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1058, 700)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MainMenuStrip = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmBraleNex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BraleNex"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.SegmentGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SegmentGridMenuRightClick.ResumeLayout(False)
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.tlsSimulation.ResumeLayout(False)
        Me.tlsSimulation.PerformLayout()
        Me.tlsStandard.ResumeLayout(False)
        Me.tlsStandard.PerformLayout()
        Me.tlsView.ResumeLayout(False)
        Me.tlsView.PerformLayout()
        Me.tlsStandardViews.ResumeLayout(False)
        Me.tlsStandardViews.PerformLayout()
        Me.tlsInsert.ResumeLayout(False)
        Me.tlsInsert.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
