<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayer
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayer))
        Me.TimerOnlineplay = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.pnlOnlinePlay = New System.Windows.Forms.Panel
        Me.chkAutoFreq = New System.Windows.Forms.CheckBox
        Me.lblHStatus = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tb = New System.Windows.Forms.TrackBar
        Me.lvlVolume = New System.Windows.Forms.Label
        Me.lblFrec = New System.Windows.Forms.Label
        Me.tbarVoice = New System.Windows.Forms.TrackBar
        Me.lblPP = New System.Windows.Forms.Label
        Me.sldFreq = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBufferSize = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblHFrec = New System.Windows.Forms.Label
        Me.lblWP = New System.Windows.Forms.Label
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlOnlinePlay.SuspendLayout()
        CType(Me.tb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarVoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerOnlineplay
        '
        Me.TimerOnlineplay.Enabled = True
        Me.TimerOnlineplay.Interval = 300
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlOnlinePlay)
        Me.SplitContainer1.Size = New System.Drawing.Size(378, 169)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 4
        '
        'pnlOnlinePlay
        '
        Me.pnlOnlinePlay.Controls.Add(Me.chkAutoFreq)
        Me.pnlOnlinePlay.Controls.Add(Me.lblHStatus)
        Me.pnlOnlinePlay.Controls.Add(Me.Label3)
        Me.pnlOnlinePlay.Controls.Add(Me.tb)
        Me.pnlOnlinePlay.Controls.Add(Me.lvlVolume)
        Me.pnlOnlinePlay.Controls.Add(Me.lblFrec)
        Me.pnlOnlinePlay.Controls.Add(Me.tbarVoice)
        Me.pnlOnlinePlay.Controls.Add(Me.lblPP)
        Me.pnlOnlinePlay.Controls.Add(Me.sldFreq)
        Me.pnlOnlinePlay.Controls.Add(Me.Label1)
        Me.pnlOnlinePlay.Controls.Add(Me.lblBufferSize)
        Me.pnlOnlinePlay.Controls.Add(Me.Label2)
        Me.pnlOnlinePlay.Controls.Add(Me.lblStatus)
        Me.pnlOnlinePlay.Controls.Add(Me.lblHFrec)
        Me.pnlOnlinePlay.Controls.Add(Me.lblWP)
        Me.pnlOnlinePlay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOnlinePlay.Location = New System.Drawing.Point(0, 0)
        Me.pnlOnlinePlay.Name = "pnlOnlinePlay"
        Me.pnlOnlinePlay.Size = New System.Drawing.Size(378, 169)
        Me.pnlOnlinePlay.TabIndex = 0
        '
        'chkAutoFreq
        '
        Me.chkAutoFreq.AutoSize = True
        Me.chkAutoFreq.Checked = True
        Me.chkAutoFreq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoFreq.Location = New System.Drawing.Point(12, 38)
        Me.chkAutoFreq.Name = "chkAutoFreq"
        Me.chkAutoFreq.Size = New System.Drawing.Size(136, 17)
        Me.chkAutoFreq.TabIndex = 21
        Me.chkAutoFreq.Text = "Auto choose frequency"
        Me.chkAutoFreq.UseVisualStyleBackColor = True
        '
        'lblHStatus
        '
        Me.lblHStatus.AutoSize = True
        Me.lblHStatus.Location = New System.Drawing.Point(9, 144)
        Me.lblHStatus.Name = "lblHStatus"
        Me.lblHStatus.Size = New System.Drawing.Size(43, 13)
        Me.lblHStatus.TabIndex = 15
        Me.lblHStatus.Text = "Stratus:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Write Position:"
        '
        'tb
        '
        Me.tb.Location = New System.Drawing.Point(5, 13)
        Me.tb.Maximum = 24000000
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(362, 42)
        Me.tb.TabIndex = 4
        Me.tb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lvlVolume
        '
        Me.lvlVolume.AutoSize = True
        Me.lvlVolume.Location = New System.Drawing.Point(175, 131)
        Me.lvlVolume.Name = "lvlVolume"
        Me.lvlVolume.Size = New System.Drawing.Size(45, 13)
        Me.lvlVolume.TabIndex = 12
        Me.lvlVolume.Text = "Volume:"
        '
        'lblFrec
        '
        Me.lblFrec.AutoSize = True
        Me.lblFrec.Location = New System.Drawing.Point(259, 100)
        Me.lblFrec.Name = "lblFrec"
        Me.lblFrec.Size = New System.Drawing.Size(0, 13)
        Me.lblFrec.TabIndex = 16
        '
        'tbarVoice
        '
        Me.tbarVoice.Location = New System.Drawing.Point(262, 115)
        Me.tbarVoice.Maximum = 0
        Me.tbarVoice.Minimum = -3000
        Me.tbarVoice.Name = "tbarVoice"
        Me.tbarVoice.Size = New System.Drawing.Size(104, 42)
        Me.tbarVoice.SmallChange = 10
        Me.tbarVoice.TabIndex = 6
        Me.tbarVoice.TickFrequency = 100
        Me.tbarVoice.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'lblPP
        '
        Me.lblPP.AutoSize = True
        Me.lblPP.Location = New System.Drawing.Point(84, 87)
        Me.lblPP.Name = "lblPP"
        Me.lblPP.Size = New System.Drawing.Size(0, 13)
        Me.lblPP.TabIndex = 14
        '
        'sldFreq
        '
        Me.sldFreq.Location = New System.Drawing.Point(262, 65)
        Me.sldFreq.Maximum = 10000
        Me.sldFreq.Minimum = 1000
        Me.sldFreq.Name = "sldFreq"
        Me.sldFreq.Size = New System.Drawing.Size(104, 42)
        Me.sldFreq.TabIndex = 5
        Me.sldFreq.TickFrequency = 200
        Me.sldFreq.Value = 7500
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Buffer size:"
        '
        'lblBufferSize
        '
        Me.lblBufferSize.AutoSize = True
        Me.lblBufferSize.Location = New System.Drawing.Point(84, 65)
        Me.lblBufferSize.Name = "lblBufferSize"
        Me.lblBufferSize.Size = New System.Drawing.Size(0, 13)
        Me.lblBufferSize.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Play Position:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(84, 144)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 17
        '
        'lblHFrec
        '
        Me.lblHFrec.AutoSize = True
        Me.lblHFrec.Location = New System.Drawing.Point(175, 78)
        Me.lblHFrec.Name = "lblHFrec"
        Me.lblHFrec.Size = New System.Drawing.Size(57, 13)
        Me.lblHFrec.TabIndex = 9
        Me.lblHFrec.Text = "frequency:"
        '
        'lblWP
        '
        Me.lblWP.AutoSize = True
        Me.lblWP.Location = New System.Drawing.Point(84, 109)
        Me.lblWP.Name = "lblWP"
        Me.lblWP.Size = New System.Drawing.Size(0, 13)
        Me.lblWP.TabIndex = 8
        '
        'frmPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 169)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlayer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Online Player"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlOnlinePlay.ResumeLayout(False)
        Me.pnlOnlinePlay.PerformLayout()
        CType(Me.tb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarVoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerOnlineplay As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlOnlinePlay As System.Windows.Forms.Panel
    Friend WithEvents lblHStatus As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tb As System.Windows.Forms.TrackBar
    Friend WithEvents lvlVolume As System.Windows.Forms.Label
    Friend WithEvents lblFrec As System.Windows.Forms.Label
    Friend WithEvents tbarVoice As System.Windows.Forms.TrackBar
    Friend WithEvents lblPP As System.Windows.Forms.Label
    Friend WithEvents sldFreq As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBufferSize As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblHFrec As System.Windows.Forms.Label
    Friend WithEvents lblWP As System.Windows.Forms.Label
    Friend WithEvents chkAutoFreq As System.Windows.Forms.CheckBox
End Class
