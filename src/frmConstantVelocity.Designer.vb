<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConstantVelocity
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConstantVelocity))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdData = New System.Windows.Forms.PropertyGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintThisWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileCaptureThisWindowToAFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCaptureThisWindowToTheClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCaptureThisWindowAndOpenInABitMapEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileEmptyClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mneFileCloseTheConfigureTerminalVelocityWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btnSlider1 = New System.Windows.Forms.Button()
        Me.Pic1 = New System.Windows.Forms.PictureBox()
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtChart1 = New System.Windows.Forms.TextBox()
        Me.cboPic1 = New System.Windows.Forms.ComboBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdData)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 444)
        Me.SplitContainer1.SplitterDistance = 325
        Me.SplitContainer1.TabIndex = 0
        '
        'grdData
        '
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdData.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.Location = New System.Drawing.Point(0, 24)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(325, 420)
        Me.grdData.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(325, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilePrintThisWindow, Me.ToolStripSeparator1, Me.mnuFileCaptureThisWindowToAFile, Me.mnuFileCaptureThisWindowToTheClipboard, Me.mnuFileCaptureThisWindowAndOpenInABitMapEditor, Me.mnuFileEmptyClipboard, Me.ToolStripSeparator2, Me.mneFileCloseTheConfigureTerminalVelocityWindow})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuFilePrintThisWindow
        '
        Me.mnuFilePrintThisWindow.Name = "mnuFilePrintThisWindow"
        Me.mnuFilePrintThisWindow.Size = New System.Drawing.Size(336, 22)
        Me.mnuFilePrintThisWindow.Text = "Print this window"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(333, 6)
        '
        'mnuFileCaptureThisWindowToAFile
        '
        Me.mnuFileCaptureThisWindowToAFile.Name = "mnuFileCaptureThisWindowToAFile"
        Me.mnuFileCaptureThisWindowToAFile.Size = New System.Drawing.Size(336, 22)
        Me.mnuFileCaptureThisWindowToAFile.Text = "Capture this window to a file"
        '
        'mnuFileCaptureThisWindowToTheClipboard
        '
        Me.mnuFileCaptureThisWindowToTheClipboard.Name = "mnuFileCaptureThisWindowToTheClipboard"
        Me.mnuFileCaptureThisWindowToTheClipboard.Size = New System.Drawing.Size(336, 22)
        Me.mnuFileCaptureThisWindowToTheClipboard.Text = "Capture this window to the Clipboard"
        '
        'mnuFileCaptureThisWindowAndOpenInABitMapEditor
        '
        Me.mnuFileCaptureThisWindowAndOpenInABitMapEditor.Name = "mnuFileCaptureThisWindowAndOpenInABitMapEditor"
        Me.mnuFileCaptureThisWindowAndOpenInABitMapEditor.Size = New System.Drawing.Size(336, 22)
        Me.mnuFileCaptureThisWindowAndOpenInABitMapEditor.Text = "Capture this window and open in a bit map editor"
        '
        'mnuFileEmptyClipboard
        '
        Me.mnuFileEmptyClipboard.Name = "mnuFileEmptyClipboard"
        Me.mnuFileEmptyClipboard.Size = New System.Drawing.Size(336, 22)
        Me.mnuFileEmptyClipboard.Text = "Empty Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(333, 6)
        '
        'mneFileCloseTheConfigureTerminalVelocityWindow
        '
        Me.mneFileCloseTheConfigureTerminalVelocityWindow.Name = "mneFileCloseTheConfigureTerminalVelocityWindow"
        Me.mneFileCloseTheConfigureTerminalVelocityWindow.Size = New System.Drawing.Size(336, 22)
        Me.mneFileCloseTheConfigureTerminalVelocityWindow.Text = "Close the Configure Terminal Velocity Window"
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnSlider1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Pic1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnRestore)
        Me.SplitContainer2.Panel2.Controls.Add(Me.OK_Button)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Cancel_Button)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtChart1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cboPic1)
        Me.SplitContainer2.Size = New System.Drawing.Size(455, 444)
        Me.SplitContainer2.SplitterDistance = 341
        Me.SplitContainer2.TabIndex = 0
        '
        'btnSlider1
        '
        Me.btnSlider1.AllowDrop = True
        Me.btnSlider1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSlider1.BackColor = System.Drawing.Color.Fuchsia
        Me.btnSlider1.Enabled = False
        Me.btnSlider1.FlatAppearance.BorderSize = 0
        Me.btnSlider1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlider1.Location = New System.Drawing.Point(169, 115)
        Me.btnSlider1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSlider1.Name = "btnSlider1"
        Me.btnSlider1.Size = New System.Drawing.Size(1, 148)
        Me.btnSlider1.TabIndex = 69
        Me.btnSlider1.TabStop = False
        Me.btnSlider1.UseVisualStyleBackColor = False
        '
        'Pic1
        '
        Me.Pic1.BackColor = System.Drawing.Color.White
        Me.Pic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pic1.Location = New System.Drawing.Point(0, 0)
        Me.Pic1.Margin = New System.Windows.Forms.Padding(0)
        Me.Pic1.Name = "Pic1"
        Me.Pic1.Size = New System.Drawing.Size(455, 341)
        Me.Pic1.TabIndex = 0
        Me.Pic1.TabStop = False
        '
        'btnRestore
        '
        Me.btnRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestore.Location = New System.Drawing.Point(376, 6)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(67, 23)
        Me.btnRestore.TabIndex = 13
        Me.btnRestore.Text = "&Restore"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(376, 64)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(376, 35)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Chart Type:"
        '
        'txtChart1
        '
        Me.txtChart1.Location = New System.Drawing.Point(23, 48)
        Me.txtChart1.Multiline = True
        Me.txtChart1.Name = "txtChart1"
        Me.txtChart1.Size = New System.Drawing.Size(204, 38)
        Me.txtChart1.TabIndex = 12
        '
        'cboPic1
        '
        Me.cboPic1.FormattingEnabled = True
        Me.cboPic1.Items.AddRange(New Object() {"Displacement", "Velocity", "Acceleration", "Pressure Angle", "Torque", "Normal Force", "Radius of Curvature", "Stress Contact", "Pulse (Jerk)"})
        Me.cboPic1.Location = New System.Drawing.Point(23, 21)
        Me.cboPic1.Name = "cboPic1"
        Me.cboPic1.Size = New System.Drawing.Size(204, 21)
        Me.cboPic1.TabIndex = 11
        Me.cboPic1.Text = "Displacement"
        '
        'frmConstantVelocity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 444)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmConstantVelocity"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Constant Velocity"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents grdData As System.Windows.Forms.PropertyGrid
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents cboPic1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnSlider1 As System.Windows.Forms.Button
    Friend WithEvents txtChart1 As System.Windows.Forms.TextBox
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrintThisWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileCaptureThisWindowToAFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCaptureThisWindowToTheClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCaptureThisWindowAndOpenInABitMapEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileEmptyClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mneFileCloseTheConfigureTerminalVelocityWindow As System.Windows.Forms.ToolStripMenuItem
End Class
