<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertSegmentList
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertSegmentList))
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.chkArmAngles = New System.Windows.Forms.CheckBox
		Me.lblNumberOfSegments = New System.Windows.Forms.Label
		Me.lblPathNum = New System.Windows.Forms.Label
		Me.chkIncludeTerminal = New System.Windows.Forms.CheckBox
		Me.cboPartList = New System.Windows.Forms.ComboBox
		Me.chkIncludeConstant = New System.Windows.Forms.CheckBox
		Me.optInsertAsTable = New System.Windows.Forms.RadioButton
		Me.optInsertAsText = New System.Windows.Forms.RadioButton
		Me.numNumberOfSegments = New System.Windows.Forms.NumericUpDown
		Me.numPathNumber = New System.Windows.Forms.NumericUpDown
		Me.Label2 = New System.Windows.Forms.Label
		Me.cboListOptions = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblActiveCADDocType = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
		Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
		Me.btnGetCurrent = New System.Windows.Forms.Button
		Me.btnCreateTable = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.Panel1.SuspendLayout()
		CType(Me.numNumberOfSegments, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numPathNumber, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer2.Panel1.SuspendLayout()
		Me.SplitContainer2.Panel2.SuspendLayout()
		Me.SplitContainer2.SuspendLayout()
		Me.SuspendLayout()
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 392)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(456, 22)
		Me.StatusStrip1.TabIndex = 0
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'Panel1
		'
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Controls.Add(Me.chkArmAngles)
		Me.Panel1.Controls.Add(Me.lblNumberOfSegments)
		Me.Panel1.Controls.Add(Me.lblPathNum)
		Me.Panel1.Controls.Add(Me.chkIncludeTerminal)
		Me.Panel1.Controls.Add(Me.cboPartList)
		Me.Panel1.Controls.Add(Me.chkIncludeConstant)
		Me.Panel1.Controls.Add(Me.optInsertAsTable)
		Me.Panel1.Controls.Add(Me.optInsertAsText)
		Me.Panel1.Controls.Add(Me.numNumberOfSegments)
		Me.Panel1.Controls.Add(Me.numPathNumber)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.cboListOptions)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Controls.Add(Me.lblActiveCADDocType)
		Me.Panel1.Location = New System.Drawing.Point(12, 25)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(420, 279)
		Me.Panel1.TabIndex = 1
		'
		'chkArmAngles
		'
		Me.chkArmAngles.AutoSize = True
		Me.chkArmAngles.Location = New System.Drawing.Point(25, 227)
		Me.chkArmAngles.Name = "chkArmAngles"
		Me.chkArmAngles.Size = New System.Drawing.Size(245, 17)
		Me.chkArmAngles.TabIndex = 13
		Me.chkArmAngles.Text = "Include Arm Angles ( for oscillating cam paths )"
		Me.chkArmAngles.UseVisualStyleBackColor = True
		'
		'lblNumberOfSegments
		'
		Me.lblNumberOfSegments.AutoSize = True
		Me.lblNumberOfSegments.Location = New System.Drawing.Point(22, 119)
		Me.lblNumberOfSegments.Name = "lblNumberOfSegments"
		Me.lblNumberOfSegments.Size = New System.Drawing.Size(109, 13)
		Me.lblNumberOfSegments.TabIndex = 12
		Me.lblNumberOfSegments.Text = "Number of Segments:"
		'
		'lblPathNum
		'
		Me.lblPathNum.AutoSize = True
		Me.lblPathNum.Location = New System.Drawing.Point(22, 56)
		Me.lblPathNum.Name = "lblPathNum"
		Me.lblPathNum.Size = New System.Drawing.Size(72, 13)
		Me.lblPathNum.TabIndex = 11
		Me.lblPathNum.Text = "Path Number:"
		'
		'chkIncludeTerminal
		'
		Me.chkIncludeTerminal.AutoSize = True
		Me.chkIncludeTerminal.Location = New System.Drawing.Point(25, 181)
		Me.chkIncludeTerminal.Name = "chkIncludeTerminal"
		Me.chkIncludeTerminal.Size = New System.Drawing.Size(199, 17)
		Me.chkIncludeTerminal.TabIndex = 10
		Me.chkIncludeTerminal.Text = "Include Terminal Velocity Information"
		Me.chkIncludeTerminal.UseVisualStyleBackColor = True
		'
		'cboPartList
		'
		Me.cboPartList.FormattingEnabled = True
		Me.cboPartList.Location = New System.Drawing.Point(369, 48)
		Me.cboPartList.Name = "cboPartList"
		Me.cboPartList.Size = New System.Drawing.Size(274, 21)
		Me.cboPartList.TabIndex = 1
		Me.cboPartList.Visible = False
		'
		'chkIncludeConstant
		'
		Me.chkIncludeConstant.AutoSize = True
		Me.chkIncludeConstant.Location = New System.Drawing.Point(25, 204)
		Me.chkIncludeConstant.Name = "chkIncludeConstant"
		Me.chkIncludeConstant.Size = New System.Drawing.Size(201, 17)
		Me.chkIncludeConstant.TabIndex = 9
		Me.chkIncludeConstant.Text = "Include Constant Velocity Information"
		Me.chkIncludeConstant.UseVisualStyleBackColor = True
		'
		'optInsertAsTable
		'
		Me.optInsertAsTable.AutoSize = True
		Me.optInsertAsTable.Location = New System.Drawing.Point(369, 124)
		Me.optInsertAsTable.Name = "optInsertAsTable"
		Me.optInsertAsTable.Size = New System.Drawing.Size(91, 17)
		Me.optInsertAsTable.TabIndex = 8
		Me.optInsertAsTable.TabStop = True
		Me.optInsertAsTable.Text = "Insert as table"
		Me.optInsertAsTable.UseVisualStyleBackColor = True
		Me.optInsertAsTable.Visible = False
		'
		'optInsertAsText
		'
		Me.optInsertAsText.AutoSize = True
		Me.optInsertAsText.Location = New System.Drawing.Point(369, 147)
		Me.optInsertAsText.Name = "optInsertAsText"
		Me.optInsertAsText.Size = New System.Drawing.Size(85, 17)
		Me.optInsertAsText.TabIndex = 7
		Me.optInsertAsText.TabStop = True
		Me.optInsertAsText.Text = "Insert as text"
		Me.optInsertAsText.UseVisualStyleBackColor = True
		Me.optInsertAsText.Visible = False
		'
		'numNumberOfSegments
		'
		Me.numNumberOfSegments.Location = New System.Drawing.Point(25, 135)
		Me.numNumberOfSegments.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.numNumberOfSegments.Name = "numNumberOfSegments"
		Me.numNumberOfSegments.Size = New System.Drawing.Size(51, 20)
		Me.numNumberOfSegments.TabIndex = 6
		Me.numNumberOfSegments.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'numPathNumber
		'
		Me.numPathNumber.Location = New System.Drawing.Point(25, 72)
		Me.numPathNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.numPathNumber.Name = "numPathNumber"
		Me.numPathNumber.Size = New System.Drawing.Size(52, 20)
		Me.numPathNumber.TabIndex = 5
		Me.numPathNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(369, 72)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(132, 13)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Segment list insert options:"
		Me.Label2.Visible = False
		'
		'cboListOptions
		'
		Me.cboListOptions.FormattingEnabled = True
		Me.cboListOptions.Location = New System.Drawing.Point(372, 88)
		Me.cboListOptions.Name = "cboListOptions"
		Me.cboListOptions.Size = New System.Drawing.Size(271, 21)
		Me.cboListOptions.TabIndex = 3
		Me.cboListOptions.Visible = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(369, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(203, 13)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "List of referenced part files in the drawing:"
		Me.Label1.Visible = False
		'
		'lblActiveCADDocType
		'
		Me.lblActiveCADDocType.AutoSize = True
		Me.lblActiveCADDocType.Location = New System.Drawing.Point(22, 24)
		Me.lblActiveCADDocType.Name = "lblActiveCADDocType"
		Me.lblActiveCADDocType.Size = New System.Drawing.Size(195, 13)
		Me.lblActiveCADDocType.TabIndex = 0
		Me.lblActiveCADDocType.Text = "The active CAD document is a ???? file"
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.SplitContainer1)
		Me.Panel2.Location = New System.Drawing.Point(12, 326)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(420, 38)
		Me.Panel2.TabIndex = 2
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
		Me.SplitContainer1.Size = New System.Drawing.Size(420, 38)
		Me.SplitContainer1.SplitterDistance = 308
		Me.SplitContainer1.TabIndex = 0
		'
		'SplitContainer2
		'
		Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer2.Name = "SplitContainer2"
		'
		'SplitContainer2.Panel1
		'
		Me.SplitContainer2.Panel1.Controls.Add(Me.btnGetCurrent)
		'
		'SplitContainer2.Panel2
		'
		Me.SplitContainer2.Panel2.Controls.Add(Me.btnCreateTable)
		Me.SplitContainer2.Size = New System.Drawing.Size(308, 38)
		Me.SplitContainer2.SplitterDistance = 152
		Me.SplitContainer2.TabIndex = 2
		'
		'btnGetCurrent
		'
		Me.btnGetCurrent.Dock = System.Windows.Forms.DockStyle.Fill
		Me.btnGetCurrent.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.btnGetCurrent.Location = New System.Drawing.Point(0, 0)
		Me.btnGetCurrent.Name = "btnGetCurrent"
		Me.btnGetCurrent.Padding = New System.Windows.Forms.Padding(3)
		Me.btnGetCurrent.Size = New System.Drawing.Size(152, 38)
		Me.btnGetCurrent.TabIndex = 3
		Me.btnGetCurrent.Text = "Get Active Path Settings"
		'
		'btnCreateTable
		'
		Me.btnCreateTable.Dock = System.Windows.Forms.DockStyle.Fill
		Me.btnCreateTable.Enabled = False
		Me.btnCreateTable.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.btnCreateTable.Location = New System.Drawing.Point(0, 0)
		Me.btnCreateTable.Name = "btnCreateTable"
		Me.btnCreateTable.Padding = New System.Windows.Forms.Padding(3)
		Me.btnCreateTable.Size = New System.Drawing.Size(152, 38)
		Me.btnCreateTable.TabIndex = 1
		Me.btnCreateTable.Text = "Create Table in CAD"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.btnCancel.Location = New System.Drawing.Point(0, 0)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Padding = New System.Windows.Forms.Padding(3)
		Me.btnCancel.Size = New System.Drawing.Size(108, 38)
		Me.btnCancel.TabIndex = 2
		Me.btnCancel.Text = "Close"
		'
		'frmInsertSegmentList
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(456, 414)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.StatusStrip1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmInsertSegmentList"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Insert Segment List"
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		CType(Me.numNumberOfSegments, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.numPathNumber, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.ResumeLayout(False)
		Me.SplitContainer2.Panel1.ResumeLayout(False)
		Me.SplitContainer2.Panel2.ResumeLayout(False)
		CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer2.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents lblActiveCADDocType As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents cboListOptions As System.Windows.Forms.ComboBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cboPartList As System.Windows.Forms.ComboBox
	Friend WithEvents btnCreateTable As System.Windows.Forms.Button
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents btnGetCurrent As System.Windows.Forms.Button
	Friend WithEvents numNumberOfSegments As System.Windows.Forms.NumericUpDown
	Friend WithEvents numPathNumber As System.Windows.Forms.NumericUpDown
	Friend WithEvents optInsertAsTable As System.Windows.Forms.RadioButton
	Friend WithEvents optInsertAsText As System.Windows.Forms.RadioButton
	Friend WithEvents chkIncludeTerminal As System.Windows.Forms.CheckBox
	Friend WithEvents chkIncludeConstant As System.Windows.Forms.CheckBox
    Friend WithEvents lblNumberOfSegments As System.Windows.Forms.Label
    Friend WithEvents lblPathNum As System.Windows.Forms.Label
    Friend WithEvents chkArmAngles As System.Windows.Forms.CheckBox
End Class
