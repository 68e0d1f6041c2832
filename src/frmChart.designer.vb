<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChart))
        Me.mnuChart = New System.Windows.Forms.MenuStrip()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsPrintTheChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsCaptureTheChartWindowToAFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCaptureTheChartWindowToTheClipBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsEmptyClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtChart4 = New System.Windows.Forms.TextBox()
        Me.txtChart3 = New System.Windows.Forms.TextBox()
        Me.txtChart2 = New System.Windows.Forms.TextBox()
        Me.txtChart1 = New System.Windows.Forms.TextBox()
        Me.cboPic4 = New System.Windows.Forms.ComboBox()
        Me.cboPic3 = New System.Windows.Forms.ComboBox()
        Me.cboPic2 = New System.Windows.Forms.ComboBox()
        Me.cboPic1 = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCamAngle = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnSlider4 = New System.Windows.Forms.Button()
        Me.btnSlider3 = New System.Windows.Forms.Button()
        Me.btnSlider2 = New System.Windows.Forms.Button()
        Me.btnSlider1 = New System.Windows.Forms.Button()
        Me.lblPic4A1 = New System.Windows.Forms.Label()
        Me.lblPic4Vn = New System.Windows.Forms.Label()
        Me.lblPic4Vp = New System.Windows.Forms.Label()
        Me.lblPic4A4 = New System.Windows.Forms.Label()
        Me.lblPic4A3 = New System.Windows.Forms.Label()
        Me.lblPic4A2 = New System.Windows.Forms.Label()
        Me.lblPic4A5 = New System.Windows.Forms.Label()
        Me.lblPic3A1 = New System.Windows.Forms.Label()
        Me.lblPic3Vn = New System.Windows.Forms.Label()
        Me.lblPic3Vp = New System.Windows.Forms.Label()
        Me.lblPic3A4 = New System.Windows.Forms.Label()
        Me.lblPic3A3 = New System.Windows.Forms.Label()
        Me.lblPic3A2 = New System.Windows.Forms.Label()
        Me.lblPic3A5 = New System.Windows.Forms.Label()
        Me.lblPic2A1 = New System.Windows.Forms.Label()
        Me.lblPic2Vn = New System.Windows.Forms.Label()
        Me.lblPic2Vp = New System.Windows.Forms.Label()
        Me.lblPic2A4 = New System.Windows.Forms.Label()
        Me.lblPic2A3 = New System.Windows.Forms.Label()
        Me.lblPic2A2 = New System.Windows.Forms.Label()
        Me.lblPic2A5 = New System.Windows.Forms.Label()
        Me.lblPic1A1 = New System.Windows.Forms.Label()
        Me.lblPic1Vn = New System.Windows.Forms.Label()
        Me.lblPic1Vp = New System.Windows.Forms.Label()
        Me.lblPic1A4 = New System.Windows.Forms.Label()
        Me.lblPic1A3 = New System.Windows.Forms.Label()
        Me.lblPic1A2 = New System.Windows.Forms.Label()
        Me.lblPic1A5 = New System.Windows.Forms.Label()
        Me.pic4 = New System.Windows.Forms.PictureBox()
        Me.pic3 = New System.Windows.Forms.PictureBox()
        Me.pic2 = New System.Windows.Forms.PictureBox()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.mnuChart.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.pic4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuChart
        '
        Me.mnuChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTools})
        Me.mnuChart.Location = New System.Drawing.Point(0, 0)
        Me.mnuChart.Name = "mnuChart"
        Me.mnuChart.Padding = New System.Windows.Forms.Padding(6, 2, 0, 6)
        Me.mnuChart.Size = New System.Drawing.Size(883, 27)
        Me.mnuChart.TabIndex = 2
        Me.mnuChart.Text = "MenuStrip1"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsPrintTheChart, Me.mnuToolsSeparator1, Me.mnuToolsCaptureTheChartWindowToAFile, Me.mnuToolsCaptureTheChartWindowToTheClipBoard, Me.mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor, Me.mnuToolsEmptyClipboard, Me.mnuToolsSeparator2, Me.mnuToolsClose})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(37, 19)
        Me.mnuTools.Text = "File"
        '
        'mnuToolsPrintTheChart
        '
        Me.mnuToolsPrintTheChart.Name = "mnuToolsPrintTheChart"
        Me.mnuToolsPrintTheChart.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsPrintTheChart.Text = "Print the Chart Window"
        '
        'mnuToolsSeparator1
        '
        Me.mnuToolsSeparator1.Name = "mnuToolsSeparator1"
        Me.mnuToolsSeparator1.Size = New System.Drawing.Size(354, 6)
        '
        'mnuToolsCaptureTheChartWindowToAFile
        '
        Me.mnuToolsCaptureTheChartWindowToAFile.Name = "mnuToolsCaptureTheChartWindowToAFile"
        Me.mnuToolsCaptureTheChartWindowToAFile.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsCaptureTheChartWindowToAFile.Text = "Capture the Chart window to a file"
        '
        'mnuToolsCaptureTheChartWindowToTheClipBoard
        '
        Me.mnuToolsCaptureTheChartWindowToTheClipBoard.Name = "mnuToolsCaptureTheChartWindowToTheClipBoard"
        Me.mnuToolsCaptureTheChartWindowToTheClipBoard.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsCaptureTheChartWindowToTheClipBoard.Text = "Capture the Chart window to the Clipboard"
        '
        'mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor
        '
        Me.mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor.Name = "mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor"
        Me.mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor.Text = "Capture the Chart window and open in bit map editor"
        '
        'mnuToolsEmptyClipboard
        '
        Me.mnuToolsEmptyClipboard.Name = "mnuToolsEmptyClipboard"
        Me.mnuToolsEmptyClipboard.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsEmptyClipboard.Text = "Empty Clipboard"
        '
        'mnuToolsSeparator2
        '
        Me.mnuToolsSeparator2.Name = "mnuToolsSeparator2"
        Me.mnuToolsSeparator2.Size = New System.Drawing.Size(354, 6)
        '
        'mnuToolsClose
        '
        Me.mnuToolsClose.Name = "mnuToolsClose"
        Me.mnuToolsClose.Size = New System.Drawing.Size(357, 22)
        Me.mnuToolsClose.Text = "Close the Chart window"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtChart4)
        Me.Panel2.Controls.Add(Me.txtChart3)
        Me.Panel2.Controls.Add(Me.txtChart2)
        Me.Panel2.Controls.Add(Me.txtChart1)
        Me.Panel2.Controls.Add(Me.cboPic4)
        Me.Panel2.Controls.Add(Me.cboPic3)
        Me.Panel2.Controls.Add(Me.cboPic2)
        Me.Panel2.Controls.Add(Me.cboPic1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(170, 643)
        Me.Panel2.TabIndex = 3
        '
        'txtChart4
        '
        Me.txtChart4.Location = New System.Drawing.Point(12, 549)
        Me.txtChart4.Multiline = True
        Me.txtChart4.Name = "txtChart4"
        Me.txtChart4.Size = New System.Drawing.Size(138, 39)
        Me.txtChart4.TabIndex = 17
        '
        'txtChart3
        '
        Me.txtChart3.Location = New System.Drawing.Point(12, 390)
        Me.txtChart3.Multiline = True
        Me.txtChart3.Name = "txtChart3"
        Me.txtChart3.Size = New System.Drawing.Size(138, 39)
        Me.txtChart3.TabIndex = 16
        '
        'txtChart2
        '
        Me.txtChart2.Location = New System.Drawing.Point(12, 234)
        Me.txtChart2.Multiline = True
        Me.txtChart2.Name = "txtChart2"
        Me.txtChart2.Size = New System.Drawing.Size(138, 39)
        Me.txtChart2.TabIndex = 15
        '
        'txtChart1
        '
        Me.txtChart1.Location = New System.Drawing.Point(12, 73)
        Me.txtChart1.Multiline = True
        Me.txtChart1.Name = "txtChart1"
        Me.txtChart1.Size = New System.Drawing.Size(138, 39)
        Me.txtChart1.TabIndex = 14
        '
        'cboPic4
        '
        Me.cboPic4.FormattingEnabled = True
        Me.cboPic4.Items.AddRange(New Object() {"Displacement", "Velocity", "Acceleration", "Pressure Angle", "Torque", "Normal Force", "Radius of Curvature", "Stress Contact", "Pulse (Jerk)"})
        Me.cboPic4.Location = New System.Drawing.Point(12, 522)
        Me.cboPic4.Name = "cboPic4"
        Me.cboPic4.Size = New System.Drawing.Size(138, 21)
        Me.cboPic4.TabIndex = 13
        Me.cboPic4.Text = "Pulse (Jerk)"
        '
        'cboPic3
        '
        Me.cboPic3.FormattingEnabled = True
        Me.cboPic3.Items.AddRange(New Object() {"Displacement", "Velocity", "Acceleration", "Pressure Angle", "Torque", "Normal Force", "Radius of Curvature", "Stress Contact", "Pulse (Jerk)"})
        Me.cboPic3.Location = New System.Drawing.Point(12, 363)
        Me.cboPic3.Name = "cboPic3"
        Me.cboPic3.Size = New System.Drawing.Size(138, 21)
        Me.cboPic3.TabIndex = 12
        Me.cboPic3.Text = "Acceleration"
        '
        'cboPic2
        '
        Me.cboPic2.FormattingEnabled = True
        Me.cboPic2.Items.AddRange(New Object() {"Displacement", "Velocity", "Acceleration", "Pressure Angle", "Torque", "Normal Force", "Radius of Curvature", "Stress Contact", "Pulse (Jerk)"})
        Me.cboPic2.Location = New System.Drawing.Point(12, 207)
        Me.cboPic2.Name = "cboPic2"
        Me.cboPic2.Size = New System.Drawing.Size(138, 21)
        Me.cboPic2.TabIndex = 11
        Me.cboPic2.Text = "Velocity"
        '
        'cboPic1
        '
        Me.cboPic1.FormattingEnabled = True
        Me.cboPic1.Items.AddRange(New Object() {"Displacement", "Velocity", "Acceleration", "Pressure Angle", "Torque", "Normal Force", "Radius of Curvature", "Stress Contact", "Pulse (Jerk)", "LAYOUT"})
        Me.cboPic1.Location = New System.Drawing.Point(12, 46)
        Me.cboPic1.Name = "cboPic1"
        Me.cboPic1.Size = New System.Drawing.Size(138, 21)
        Me.cboPic1.TabIndex = 10
        Me.cboPic1.Text = "Displacement"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.txtCamAngle)
        Me.Panel3.Controls.Add(Me.btnClose)
        Me.Panel3.Controls.Add(Me.btnRefresh)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(774, 27)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(109, 643)
        Me.Panel3.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 497)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Cam angle:"
        '
        'txtCamAngle
        '
        Me.txtCamAngle.Location = New System.Drawing.Point(17, 513)
        Me.txtCamAngle.Name = "txtCamAngle"
        Me.txtCamAngle.Size = New System.Drawing.Size(70, 20)
        Me.txtCamAngle.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(17, 596)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 25)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(17, 549)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(71, 25)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnSlider4)
        Me.Panel4.Controls.Add(Me.btnSlider3)
        Me.Panel4.Controls.Add(Me.btnSlider2)
        Me.Panel4.Controls.Add(Me.btnSlider1)
        Me.Panel4.Controls.Add(Me.lblPic4A1)
        Me.Panel4.Controls.Add(Me.lblPic4Vn)
        Me.Panel4.Controls.Add(Me.lblPic4Vp)
        Me.Panel4.Controls.Add(Me.lblPic4A4)
        Me.Panel4.Controls.Add(Me.lblPic4A3)
        Me.Panel4.Controls.Add(Me.lblPic4A2)
        Me.Panel4.Controls.Add(Me.lblPic4A5)
        Me.Panel4.Controls.Add(Me.lblPic3A1)
        Me.Panel4.Controls.Add(Me.lblPic3Vn)
        Me.Panel4.Controls.Add(Me.lblPic3Vp)
        Me.Panel4.Controls.Add(Me.lblPic3A4)
        Me.Panel4.Controls.Add(Me.lblPic3A3)
        Me.Panel4.Controls.Add(Me.lblPic3A2)
        Me.Panel4.Controls.Add(Me.lblPic3A5)
        Me.Panel4.Controls.Add(Me.lblPic2A1)
        Me.Panel4.Controls.Add(Me.lblPic2Vn)
        Me.Panel4.Controls.Add(Me.lblPic2Vp)
        Me.Panel4.Controls.Add(Me.lblPic2A4)
        Me.Panel4.Controls.Add(Me.lblPic2A3)
        Me.Panel4.Controls.Add(Me.lblPic2A2)
        Me.Panel4.Controls.Add(Me.lblPic2A5)
        Me.Panel4.Controls.Add(Me.lblPic1A1)
        Me.Panel4.Controls.Add(Me.lblPic1Vn)
        Me.Panel4.Controls.Add(Me.lblPic1Vp)
        Me.Panel4.Controls.Add(Me.lblPic1A4)
        Me.Panel4.Controls.Add(Me.lblPic1A3)
        Me.Panel4.Controls.Add(Me.lblPic1A2)
        Me.Panel4.Controls.Add(Me.lblPic1A5)
        Me.Panel4.Controls.Add(Me.pic4)
        Me.Panel4.Controls.Add(Me.pic3)
        Me.Panel4.Controls.Add(Me.pic2)
        Me.Panel4.Controls.Add(Me.pic1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(170, 27)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(604, 643)
        Me.Panel4.TabIndex = 5
        '
        'btnSlider4
        '
        Me.btnSlider4.AllowDrop = True
        Me.btnSlider4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSlider4.BackColor = System.Drawing.Color.Fuchsia
        Me.btnSlider4.Enabled = False
        Me.btnSlider4.FlatAppearance.BorderSize = 0
        Me.btnSlider4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlider4.Location = New System.Drawing.Point(119, 485)
        Me.btnSlider4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlider4.Name = "btnSlider4"
        Me.btnSlider4.Size = New System.Drawing.Size(1, 110)
        Me.btnSlider4.TabIndex = 71
        Me.btnSlider4.TabStop = False
        Me.btnSlider4.UseVisualStyleBackColor = False
        '
        'btnSlider3
        '
        Me.btnSlider3.AllowDrop = True
        Me.btnSlider3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSlider3.BackColor = System.Drawing.Color.Fuchsia
        Me.btnSlider3.Enabled = False
        Me.btnSlider3.FlatAppearance.BorderSize = 0
        Me.btnSlider3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlider3.Location = New System.Drawing.Point(119, 326)
        Me.btnSlider3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlider3.Name = "btnSlider3"
        Me.btnSlider3.Size = New System.Drawing.Size(1, 110)
        Me.btnSlider3.TabIndex = 70
        Me.btnSlider3.TabStop = False
        Me.btnSlider3.UseVisualStyleBackColor = False
        '
        'btnSlider2
        '
        Me.btnSlider2.AllowDrop = True
        Me.btnSlider2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSlider2.BackColor = System.Drawing.Color.Fuchsia
        Me.btnSlider2.Enabled = False
        Me.btnSlider2.FlatAppearance.BorderSize = 0
        Me.btnSlider2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlider2.Location = New System.Drawing.Point(119, 167)
        Me.btnSlider2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlider2.Name = "btnSlider2"
        Me.btnSlider2.Size = New System.Drawing.Size(1, 110)
        Me.btnSlider2.TabIndex = 69
        Me.btnSlider2.TabStop = False
        Me.btnSlider2.UseVisualStyleBackColor = False
        '
        'btnSlider1
        '
        Me.btnSlider1.AllowDrop = True
        Me.btnSlider1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSlider1.BackColor = System.Drawing.Color.Fuchsia
        Me.btnSlider1.Enabled = False
        Me.btnSlider1.FlatAppearance.BorderSize = 0
        Me.btnSlider1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlider1.Location = New System.Drawing.Point(119, 7)
        Me.btnSlider1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlider1.Name = "btnSlider1"
        Me.btnSlider1.Size = New System.Drawing.Size(1, 110)
        Me.btnSlider1.TabIndex = 68
        Me.btnSlider1.TabStop = False
        Me.btnSlider1.UseVisualStyleBackColor = False
        '
        'lblPic4A1
        '
        Me.lblPic4A1.AutoSize = True
        Me.lblPic4A1.BackColor = System.Drawing.Color.White
        Me.lblPic4A1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4A1.Location = New System.Drawing.Point(78, 606)
        Me.lblPic4A1.Name = "lblPic4A1"
        Me.lblPic4A1.Size = New System.Drawing.Size(24, 15)
        Me.lblPic4A1.TabIndex = 67
        Me.lblPic4A1.Text = "0.0"
        '
        'lblPic4Vn
        '
        Me.lblPic4Vn.BackColor = System.Drawing.Color.White
        Me.lblPic4Vn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4Vn.Location = New System.Drawing.Point(6, 596)
        Me.lblPic4Vn.Name = "lblPic4Vn"
        Me.lblPic4Vn.Size = New System.Drawing.Size(72, 15)
        Me.lblPic4Vn.TabIndex = 66
        Me.lblPic4Vn.Text = "-1.000"
        Me.lblPic4Vn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic4Vp
        '
        Me.lblPic4Vp.BackColor = System.Drawing.Color.White
        Me.lblPic4Vp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4Vp.Location = New System.Drawing.Point(6, 487)
        Me.lblPic4Vp.Name = "lblPic4Vp"
        Me.lblPic4Vp.Size = New System.Drawing.Size(72, 15)
        Me.lblPic4Vp.TabIndex = 65
        Me.lblPic4Vp.Text = "1.000"
        Me.lblPic4Vp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic4A4
        '
        Me.lblPic4A4.AutoSize = True
        Me.lblPic4A4.BackColor = System.Drawing.Color.White
        Me.lblPic4A4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4A4.Location = New System.Drawing.Point(428, 606)
        Me.lblPic4A4.Name = "lblPic4A4"
        Me.lblPic4A4.Size = New System.Drawing.Size(38, 15)
        Me.lblPic4A4.TabIndex = 64
        Me.lblPic4A4.Text = "270.0"
        '
        'lblPic4A3
        '
        Me.lblPic4A3.AutoSize = True
        Me.lblPic4A3.BackColor = System.Drawing.Color.White
        Me.lblPic4A3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4A3.Location = New System.Drawing.Point(307, 606)
        Me.lblPic4A3.Name = "lblPic4A3"
        Me.lblPic4A3.Size = New System.Drawing.Size(38, 15)
        Me.lblPic4A3.TabIndex = 63
        Me.lblPic4A3.Text = "180.0"
        '
        'lblPic4A2
        '
        Me.lblPic4A2.AutoSize = True
        Me.lblPic4A2.BackColor = System.Drawing.Color.White
        Me.lblPic4A2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4A2.Location = New System.Drawing.Point(190, 606)
        Me.lblPic4A2.Name = "lblPic4A2"
        Me.lblPic4A2.Size = New System.Drawing.Size(31, 15)
        Me.lblPic4A2.TabIndex = 62
        Me.lblPic4A2.Text = "90.0"
        '
        'lblPic4A5
        '
        Me.lblPic4A5.AutoSize = True
        Me.lblPic4A5.BackColor = System.Drawing.Color.White
        Me.lblPic4A5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic4A5.Location = New System.Drawing.Point(545, 606)
        Me.lblPic4A5.Name = "lblPic4A5"
        Me.lblPic4A5.Size = New System.Drawing.Size(38, 15)
        Me.lblPic4A5.TabIndex = 61
        Me.lblPic4A5.Text = "360.0"
        '
        'lblPic3A1
        '
        Me.lblPic3A1.AutoSize = True
        Me.lblPic3A1.BackColor = System.Drawing.Color.White
        Me.lblPic3A1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3A1.Location = New System.Drawing.Point(78, 447)
        Me.lblPic3A1.Name = "lblPic3A1"
        Me.lblPic3A1.Size = New System.Drawing.Size(24, 15)
        Me.lblPic3A1.TabIndex = 60
        Me.lblPic3A1.Text = "0.0"
        '
        'lblPic3Vn
        '
        Me.lblPic3Vn.BackColor = System.Drawing.Color.White
        Me.lblPic3Vn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3Vn.Location = New System.Drawing.Point(24, 437)
        Me.lblPic3Vn.Name = "lblPic3Vn"
        Me.lblPic3Vn.Size = New System.Drawing.Size(50, 15)
        Me.lblPic3Vn.TabIndex = 59
        Me.lblPic3Vn.Text = "-1.000"
        Me.lblPic3Vn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic3Vp
        '
        Me.lblPic3Vp.BackColor = System.Drawing.Color.White
        Me.lblPic3Vp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3Vp.Location = New System.Drawing.Point(28, 328)
        Me.lblPic3Vp.Name = "lblPic3Vp"
        Me.lblPic3Vp.Size = New System.Drawing.Size(50, 15)
        Me.lblPic3Vp.TabIndex = 58
        Me.lblPic3Vp.Text = "1.000"
        Me.lblPic3Vp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic3A4
        '
        Me.lblPic3A4.AutoSize = True
        Me.lblPic3A4.BackColor = System.Drawing.Color.White
        Me.lblPic3A4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3A4.Location = New System.Drawing.Point(428, 447)
        Me.lblPic3A4.Name = "lblPic3A4"
        Me.lblPic3A4.Size = New System.Drawing.Size(38, 15)
        Me.lblPic3A4.TabIndex = 57
        Me.lblPic3A4.Text = "270.0"
        '
        'lblPic3A3
        '
        Me.lblPic3A3.AutoSize = True
        Me.lblPic3A3.BackColor = System.Drawing.Color.White
        Me.lblPic3A3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3A3.Location = New System.Drawing.Point(307, 447)
        Me.lblPic3A3.Name = "lblPic3A3"
        Me.lblPic3A3.Size = New System.Drawing.Size(38, 15)
        Me.lblPic3A3.TabIndex = 56
        Me.lblPic3A3.Text = "180.0"
        '
        'lblPic3A2
        '
        Me.lblPic3A2.AutoSize = True
        Me.lblPic3A2.BackColor = System.Drawing.Color.White
        Me.lblPic3A2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3A2.Location = New System.Drawing.Point(190, 447)
        Me.lblPic3A2.Name = "lblPic3A2"
        Me.lblPic3A2.Size = New System.Drawing.Size(31, 15)
        Me.lblPic3A2.TabIndex = 55
        Me.lblPic3A2.Text = "90.0"
        '
        'lblPic3A5
        '
        Me.lblPic3A5.AutoSize = True
        Me.lblPic3A5.BackColor = System.Drawing.Color.White
        Me.lblPic3A5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic3A5.Location = New System.Drawing.Point(545, 447)
        Me.lblPic3A5.Name = "lblPic3A5"
        Me.lblPic3A5.Size = New System.Drawing.Size(38, 15)
        Me.lblPic3A5.TabIndex = 54
        Me.lblPic3A5.Text = "360.0"
        '
        'lblPic2A1
        '
        Me.lblPic2A1.AutoSize = True
        Me.lblPic2A1.BackColor = System.Drawing.Color.White
        Me.lblPic2A1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2A1.Location = New System.Drawing.Point(78, 288)
        Me.lblPic2A1.Name = "lblPic2A1"
        Me.lblPic2A1.Size = New System.Drawing.Size(24, 15)
        Me.lblPic2A1.TabIndex = 53
        Me.lblPic2A1.Text = "0.0"
        '
        'lblPic2Vn
        '
        Me.lblPic2Vn.BackColor = System.Drawing.Color.White
        Me.lblPic2Vn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2Vn.Location = New System.Drawing.Point(24, 278)
        Me.lblPic2Vn.Name = "lblPic2Vn"
        Me.lblPic2Vn.Size = New System.Drawing.Size(50, 15)
        Me.lblPic2Vn.TabIndex = 52
        Me.lblPic2Vn.Text = "-1.000"
        Me.lblPic2Vn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic2Vp
        '
        Me.lblPic2Vp.BackColor = System.Drawing.Color.White
        Me.lblPic2Vp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2Vp.Location = New System.Drawing.Point(28, 169)
        Me.lblPic2Vp.Name = "lblPic2Vp"
        Me.lblPic2Vp.Size = New System.Drawing.Size(50, 15)
        Me.lblPic2Vp.TabIndex = 51
        Me.lblPic2Vp.Text = "1.000"
        Me.lblPic2Vp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic2A4
        '
        Me.lblPic2A4.AutoSize = True
        Me.lblPic2A4.BackColor = System.Drawing.Color.White
        Me.lblPic2A4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2A4.Location = New System.Drawing.Point(428, 288)
        Me.lblPic2A4.Name = "lblPic2A4"
        Me.lblPic2A4.Size = New System.Drawing.Size(38, 15)
        Me.lblPic2A4.TabIndex = 50
        Me.lblPic2A4.Text = "270.0"
        '
        'lblPic2A3
        '
        Me.lblPic2A3.AutoSize = True
        Me.lblPic2A3.BackColor = System.Drawing.Color.White
        Me.lblPic2A3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2A3.Location = New System.Drawing.Point(307, 288)
        Me.lblPic2A3.Name = "lblPic2A3"
        Me.lblPic2A3.Size = New System.Drawing.Size(38, 15)
        Me.lblPic2A3.TabIndex = 49
        Me.lblPic2A3.Text = "180.0"
        '
        'lblPic2A2
        '
        Me.lblPic2A2.AutoSize = True
        Me.lblPic2A2.BackColor = System.Drawing.Color.White
        Me.lblPic2A2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2A2.Location = New System.Drawing.Point(190, 288)
        Me.lblPic2A2.Name = "lblPic2A2"
        Me.lblPic2A2.Size = New System.Drawing.Size(31, 15)
        Me.lblPic2A2.TabIndex = 48
        Me.lblPic2A2.Text = "90.0"
        '
        'lblPic2A5
        '
        Me.lblPic2A5.AutoSize = True
        Me.lblPic2A5.BackColor = System.Drawing.Color.White
        Me.lblPic2A5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic2A5.Location = New System.Drawing.Point(545, 288)
        Me.lblPic2A5.Name = "lblPic2A5"
        Me.lblPic2A5.Size = New System.Drawing.Size(38, 15)
        Me.lblPic2A5.TabIndex = 47
        Me.lblPic2A5.Text = "360.0"
        '
        'lblPic1A1
        '
        Me.lblPic1A1.AutoSize = True
        Me.lblPic1A1.BackColor = System.Drawing.Color.White
        Me.lblPic1A1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1A1.Location = New System.Drawing.Point(78, 128)
        Me.lblPic1A1.Name = "lblPic1A1"
        Me.lblPic1A1.Size = New System.Drawing.Size(24, 15)
        Me.lblPic1A1.TabIndex = 46
        Me.lblPic1A1.Text = "0.0"
        '
        'lblPic1Vn
        '
        Me.lblPic1Vn.BackColor = System.Drawing.Color.White
        Me.lblPic1Vn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1Vn.Location = New System.Drawing.Point(24, 118)
        Me.lblPic1Vn.Name = "lblPic1Vn"
        Me.lblPic1Vn.Size = New System.Drawing.Size(50, 15)
        Me.lblPic1Vn.TabIndex = 45
        Me.lblPic1Vn.Text = "-1.000"
        Me.lblPic1Vn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic1Vp
        '
        Me.lblPic1Vp.BackColor = System.Drawing.Color.White
        Me.lblPic1Vp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1Vp.Location = New System.Drawing.Point(28, 9)
        Me.lblPic1Vp.Name = "lblPic1Vp"
        Me.lblPic1Vp.Size = New System.Drawing.Size(50, 15)
        Me.lblPic1Vp.TabIndex = 44
        Me.lblPic1Vp.Text = "1.000"
        Me.lblPic1Vp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPic1A4
        '
        Me.lblPic1A4.AutoSize = True
        Me.lblPic1A4.BackColor = System.Drawing.Color.White
        Me.lblPic1A4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1A4.Location = New System.Drawing.Point(428, 128)
        Me.lblPic1A4.Name = "lblPic1A4"
        Me.lblPic1A4.Size = New System.Drawing.Size(38, 15)
        Me.lblPic1A4.TabIndex = 43
        Me.lblPic1A4.Text = "270.0"
        '
        'lblPic1A3
        '
        Me.lblPic1A3.AutoSize = True
        Me.lblPic1A3.BackColor = System.Drawing.Color.White
        Me.lblPic1A3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1A3.Location = New System.Drawing.Point(307, 128)
        Me.lblPic1A3.Name = "lblPic1A3"
        Me.lblPic1A3.Size = New System.Drawing.Size(38, 15)
        Me.lblPic1A3.TabIndex = 42
        Me.lblPic1A3.Text = "180.0"
        '
        'lblPic1A2
        '
        Me.lblPic1A2.AutoSize = True
        Me.lblPic1A2.BackColor = System.Drawing.Color.White
        Me.lblPic1A2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1A2.Location = New System.Drawing.Point(190, 128)
        Me.lblPic1A2.Name = "lblPic1A2"
        Me.lblPic1A2.Size = New System.Drawing.Size(31, 15)
        Me.lblPic1A2.TabIndex = 41
        Me.lblPic1A2.Text = "90.0"
        '
        'lblPic1A5
        '
        Me.lblPic1A5.AutoSize = True
        Me.lblPic1A5.BackColor = System.Drawing.Color.White
        Me.lblPic1A5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPic1A5.Location = New System.Drawing.Point(545, 128)
        Me.lblPic1A5.Name = "lblPic1A5"
        Me.lblPic1A5.Size = New System.Drawing.Size(38, 15)
        Me.lblPic1A5.TabIndex = 40
        Me.lblPic1A5.Text = "360.0"
        '
        'pic4
        '
        Me.pic4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic4.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pic4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pic4.Image = CType(resources.GetObject("pic4.Image"), System.Drawing.Image)
        Me.pic4.Location = New System.Drawing.Point(0, 480)
        Me.pic4.Margin = New System.Windows.Forms.Padding(6)
        Me.pic4.MaximumSize = New System.Drawing.Size(600, 160)
        Me.pic4.MinimumSize = New System.Drawing.Size(600, 160)
        Me.pic4.Name = "pic4"
        Me.pic4.Size = New System.Drawing.Size(600, 160)
        Me.pic4.TabIndex = 39
        Me.pic4.TabStop = False
        '
        'pic3
        '
        Me.pic3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic3.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pic3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pic3.Image = CType(resources.GetObject("pic3.Image"), System.Drawing.Image)
        Me.pic3.Location = New System.Drawing.Point(0, 320)
        Me.pic3.Margin = New System.Windows.Forms.Padding(6)
        Me.pic3.MaximumSize = New System.Drawing.Size(600, 160)
        Me.pic3.MinimumSize = New System.Drawing.Size(600, 160)
        Me.pic3.Name = "pic3"
        Me.pic3.Size = New System.Drawing.Size(600, 160)
        Me.pic3.TabIndex = 38
        Me.pic3.TabStop = False
        '
        'pic2
        '
        Me.pic2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic2.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pic2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pic2.Image = CType(resources.GetObject("pic2.Image"), System.Drawing.Image)
        Me.pic2.Location = New System.Drawing.Point(0, 160)
        Me.pic2.Margin = New System.Windows.Forms.Padding(6)
        Me.pic2.MaximumSize = New System.Drawing.Size(600, 160)
        Me.pic2.MinimumSize = New System.Drawing.Size(600, 160)
        Me.pic2.Name = "pic2"
        Me.pic2.Size = New System.Drawing.Size(600, 160)
        Me.pic2.TabIndex = 37
        Me.pic2.TabStop = False
        '
        'pic1
        '
        Me.pic1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pic1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pic1.Image = CType(resources.GetObject("pic1.Image"), System.Drawing.Image)
        Me.pic1.Location = New System.Drawing.Point(0, 0)
        Me.pic1.Margin = New System.Windows.Forms.Padding(6)
        Me.pic1.MaximumSize = New System.Drawing.Size(600, 160)
        Me.pic1.MinimumSize = New System.Drawing.Size(600, 160)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(600, 160)
        Me.pic1.TabIndex = 36
        Me.pic1.TabStop = False
        '
        'frmChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(883, 670)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.mnuChart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmChart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BraleNex - Chart"
        Me.mnuChart.ResumeLayout(False)
        Me.mnuChart.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.pic4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuChart As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtChart4 As System.Windows.Forms.TextBox
    Friend WithEvents txtChart3 As System.Windows.Forms.TextBox
    Friend WithEvents txtChart2 As System.Windows.Forms.TextBox
    Friend WithEvents txtChart1 As System.Windows.Forms.TextBox
    Friend WithEvents cboPic4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboPic3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboPic2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboPic1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnSlider4 As System.Windows.Forms.Button
    Friend WithEvents btnSlider3 As System.Windows.Forms.Button
    Friend WithEvents btnSlider2 As System.Windows.Forms.Button
    Friend WithEvents btnSlider1 As System.Windows.Forms.Button
    Friend WithEvents lblPic4A1 As System.Windows.Forms.Label
    Friend WithEvents lblPic4Vn As System.Windows.Forms.Label
    Friend WithEvents lblPic4Vp As System.Windows.Forms.Label
    Friend WithEvents lblPic4A4 As System.Windows.Forms.Label
    Friend WithEvents lblPic4A3 As System.Windows.Forms.Label
    Friend WithEvents lblPic4A2 As System.Windows.Forms.Label
    Friend WithEvents lblPic4A5 As System.Windows.Forms.Label
    Friend WithEvents lblPic3A1 As System.Windows.Forms.Label
    Friend WithEvents lblPic3Vn As System.Windows.Forms.Label
    Friend WithEvents lblPic3Vp As System.Windows.Forms.Label
    Friend WithEvents lblPic3A4 As System.Windows.Forms.Label
    Friend WithEvents lblPic3A3 As System.Windows.Forms.Label
    Friend WithEvents lblPic3A2 As System.Windows.Forms.Label
    Friend WithEvents lblPic3A5 As System.Windows.Forms.Label
    Friend WithEvents lblPic2A1 As System.Windows.Forms.Label
    Friend WithEvents lblPic2Vn As System.Windows.Forms.Label
    Friend WithEvents lblPic2Vp As System.Windows.Forms.Label
    Friend WithEvents lblPic2A4 As System.Windows.Forms.Label
    Friend WithEvents lblPic2A3 As System.Windows.Forms.Label
    Friend WithEvents lblPic2A2 As System.Windows.Forms.Label
    Friend WithEvents lblPic2A5 As System.Windows.Forms.Label
    Friend WithEvents lblPic1A1 As System.Windows.Forms.Label
    Friend WithEvents lblPic1Vn As System.Windows.Forms.Label
    Friend WithEvents lblPic1Vp As System.Windows.Forms.Label
    Friend WithEvents lblPic1A4 As System.Windows.Forms.Label
    Friend WithEvents lblPic1A3 As System.Windows.Forms.Label
    Friend WithEvents lblPic1A2 As System.Windows.Forms.Label
    Friend WithEvents lblPic1A5 As System.Windows.Forms.Label
    Friend WithEvents pic4 As System.Windows.Forms.PictureBox
    Friend WithEvents pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuToolsPrintTheChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCaptureTheChartWindowToAFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCaptureTheChartWindowToTheClipBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCaptureTheChartWindowAndOpenInBitMapEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsEmptyClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCamAngle As System.Windows.Forms.TextBox
End Class
