<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReconnect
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReconnect))
        Me.btnCancelConnection = New System.Windows.Forms.Button()
        Me.btnConnectNow = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblfixed = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancelConnection
        '
        Me.btnCancelConnection.Location = New System.Drawing.Point(116, 74)
        Me.btnCancelConnection.Name = "btnCancelConnection"
        Me.btnCancelConnection.Size = New System.Drawing.Size(109, 23)
        Me.btnCancelConnection.TabIndex = 0
        Me.btnCancelConnection.Text = "&Cancel Connection"
        Me.btnCancelConnection.UseVisualStyleBackColor = True
        '
        'btnConnectNow
        '
        Me.btnConnectNow.Location = New System.Drawing.Point(8, 74)
        Me.btnConnectNow.Name = "btnConnectNow"
        Me.btnConnectNow.Size = New System.Drawing.Size(102, 23)
        Me.btnConnectNow.TabIndex = 0
        Me.btnConnectNow.Text = "Connect &Now"
        Me.btnConnectNow.UseVisualStyleBackColor = True
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(85, 12)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(135, 13)
        Me.lblMsg.TabIndex = 1
        Me.lblMsg.Text = "Connection to (local) failed!"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(58, 38)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lblfixed
        '
        Me.lblfixed.AutoSize = True
        Me.lblfixed.Location = New System.Drawing.Point(85, 37)
        Me.lblfixed.Name = "lblfixed"
        Me.lblfixed.Size = New System.Drawing.Size(213, 13)
        Me.lblfixed.TabIndex = 1
        Me.lblfixed.Text = "Reconnect to this server After 20 second... "
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmReconnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 106)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblfixed)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnConnectNow)
        Me.Controls.Add(Me.btnCancelConnection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReconnect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reconnect..."
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancelConnection As System.Windows.Forms.Button
    Friend WithEvents btnConnectNow As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblfixed As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
