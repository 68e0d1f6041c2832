<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSimulation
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStep = New System.Windows.Forms.Button()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lstNC = New System.Windows.Forms.ListBox()
        Me.tmrPlay = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(4, 4)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(60, 23)
        Me.btnOpen.TabIndex = 0
        Me.btnOpen.Text = "&Open..."
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(68, 4)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(50, 23)
        Me.btnStart.TabIndex = 1
        Me.btnStart.Text = "|<"
        '
        'btnStep
        '
        Me.btnStep.Location = New System.Drawing.Point(122, 4)
        Me.btnStep.Name = "btnStep"
        Me.btnStep.Size = New System.Drawing.Size(50, 23)
        Me.btnStep.TabIndex = 2
        Me.btnStep.Text = "Step"
        '
        'btnPlay
        '
        Me.btnPlay.Location = New System.Drawing.Point(176, 4)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(50, 23)
        Me.btnPlay.TabIndex = 3
        Me.btnPlay.Text = "Play"
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(230, 4)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(50, 23)
        Me.btnStop.TabIndex = 4
        Me.btnStop.Text = "Stop"
        '
        'lstNC
        '
        Me.lstNC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstNC.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lstNC.HorizontalScrollbar = True
        Me.lstNC.IntegralHeight = False
        Me.lstNC.Location = New System.Drawing.Point(4, 32)
        Me.lstNC.Name = "lstNC"
        Me.lstNC.Size = New System.Drawing.Size(312, 364)
        Me.lstNC.TabIndex = 5
        '
        'tmrPlay
        '
        Me.tmrPlay.Interval = 20
        '
        'frmSimulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 400)
        Me.Controls.Add(Me.lstNC)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnStep)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnOpen)
        Me.Name = "frmSimulation"
        Me.Text = "Simulation"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStep As System.Windows.Forms.Button
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents lstNC As System.Windows.Forms.ListBox
    Friend WithEvents tmrPlay As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
