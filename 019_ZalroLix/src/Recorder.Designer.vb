<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Recorder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ExpandablePanel1 = New System.Windows.Forms.Panel
        Me.picExpand = New System.Windows.Forms.PictureBox
        Me.picState = New System.Windows.Forms.PictureBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.pnlCards = New System.Windows.Forms.Panel
        Me.ExpandablePanel1.SuspendLayout()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExpandablePanel1
        '
        Me.ExpandablePanel1.Controls.Add(Me.picExpand)
        Me.ExpandablePanel1.Controls.Add(Me.picState)
        Me.ExpandablePanel1.Controls.Add(Me.txtServerName)
        Me.ExpandablePanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandablePanel1.Location = New System.Drawing.Point(0, 0)
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Size = New System.Drawing.Size(600, 26)
        Me.ExpandablePanel1.TabIndex = 0
        '
        'picExpand
        '
        Me.picExpand.Image = My.Resources.Resources.expand
        Me.picExpand.Location = New System.Drawing.Point(4, 4)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(19, 17)
        Me.picExpand.TabIndex = 0
        Me.picExpand.TabStop = False
        '
        'picState
        '
        Me.picState.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picState.Location = New System.Drawing.Point(29, 1)
        Me.picState.Name = "picState"
        Me.picState.Size = New System.Drawing.Size(25, 24)
        Me.picState.TabIndex = 1
        Me.picState.TabStop = False
        '
        'txtServerName
        '
        Me.txtServerName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtServerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtServerName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtServerName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtServerName.Location = New System.Drawing.Point(60, 6)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.ReadOnly = True
        Me.txtServerName.Size = New System.Drawing.Size(300, 14)
        Me.txtServerName.TabIndex = 2
        '
        'pnlCards
        '
        Me.pnlCards.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCards.Location = New System.Drawing.Point(0, 26)
        Me.pnlCards.Name = "pnlCards"
        Me.pnlCards.Padding = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.pnlCards.Size = New System.Drawing.Size(600, 0)
        Me.pnlCards.TabIndex = 1
        '
        'Recorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlCards)
        Me.Controls.Add(Me.ExpandablePanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "Recorder"
        Me.Size = New System.Drawing.Size(600, 26)
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ExpandablePanel1.PerformLayout()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExpandablePanel1 As System.Windows.Forms.Panel
    Friend WithEvents picExpand As System.Windows.Forms.PictureBox
    Friend WithEvents picState As System.Windows.Forms.PictureBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents pnlCards As System.Windows.Forms.Panel

End Class
