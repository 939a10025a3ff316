<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewHDLC
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFrames = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtFrames
        '
        Me.txtFrames.BackColor = System.Drawing.Color.OldLace
        Me.txtFrames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFrames.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.txtFrames.Multiline = True
        Me.txtFrames.Name = "txtFrames"
        Me.txtFrames.ReadOnly = True
        Me.txtFrames.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFrames.WordWrap = False
        '
        'frmViewHDLC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 300)
        Me.Controls.Add(Me.txtFrames)
        Me.Name = "frmViewHDLC"
        Me.Text = "HDLC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFrames As System.Windows.Forms.TextBox
End Class
