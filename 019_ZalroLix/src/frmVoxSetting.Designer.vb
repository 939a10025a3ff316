<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoxSetting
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
        Me.lblVoxAvg = New System.Windows.Forms.Label
        Me.lblVoxSensitivity = New System.Windows.Forms.Label
        Me.lblSilenceTimeOut = New System.Windows.Forms.Label
        Me.nudVoxAvg = New System.Windows.Forms.NumericUpDown
        Me.nudVoxSensitivity = New System.Windows.Forms.NumericUpDown
        Me.nudSilenceTimeOut = New System.Windows.Forms.NumericUpDown
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblResult = New System.Windows.Forms.Label
        CType(Me.nudVoxAvg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVoxSensitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSilenceTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVoxAvg
        '
        Me.lblVoxAvg.AutoSize = True
        Me.lblVoxAvg.Location = New System.Drawing.Point(12, 14)
        Me.lblVoxAvg.Name = "lblVoxAvg"
        Me.lblVoxAvg.Text = "Vox average"
        '
        'lblVoxSensitivity
        '
        Me.lblVoxSensitivity.AutoSize = True
        Me.lblVoxSensitivity.Location = New System.Drawing.Point(12, 42)
        Me.lblVoxSensitivity.Name = "lblVoxSensitivity"
        Me.lblVoxSensitivity.Text = "Vox sensitivity"
        '
        'lblSilenceTimeOut
        '
        Me.lblSilenceTimeOut.AutoSize = True
        Me.lblSilenceTimeOut.Location = New System.Drawing.Point(12, 70)
        Me.lblSilenceTimeOut.Name = "lblSilenceTimeOut"
        Me.lblSilenceTimeOut.Text = "Silence time-out"
        '
        'nudVoxAvg
        '
        Me.nudVoxAvg.Location = New System.Drawing.Point(130, 12)
        Me.nudVoxAvg.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudVoxAvg.Name = "nudVoxAvg"
        Me.nudVoxAvg.Size = New System.Drawing.Size(80, 21)
        '
        'nudVoxSensitivity
        '
        Me.nudVoxSensitivity.Location = New System.Drawing.Point(130, 40)
        Me.nudVoxSensitivity.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudVoxSensitivity.Name = "nudVoxSensitivity"
        Me.nudVoxSensitivity.Size = New System.Drawing.Size(80, 21)
        '
        'nudSilenceTimeOut
        '
        Me.nudSilenceTimeOut.Location = New System.Drawing.Point(130, 68)
        Me.nudSilenceTimeOut.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSilenceTimeOut.Name = "nudSilenceTimeOut"
        Me.nudSilenceTimeOut.Size = New System.Drawing.Size(80, 21)
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(54, 100)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.Text = "Apply"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(135, 100)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(12, 132)
        Me.lblResult.Name = "lblResult"
        '
        'frmVoxSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(226, 156)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblVoxAvg, Me.lblVoxSensitivity, Me.lblSilenceTimeOut, Me.nudVoxAvg, Me.nudVoxSensitivity, Me.nudSilenceTimeOut, Me.btnApply, Me.btnClose, Me.lblResult})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVoxSetting"
        Me.Text = "Vox Setting"
        CType(Me.nudVoxAvg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVoxSensitivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSilenceTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVoxAvg As System.Windows.Forms.Label
    Friend WithEvents lblVoxSensitivity As System.Windows.Forms.Label
    Friend WithEvents lblSilenceTimeOut As System.Windows.Forms.Label
    Friend WithEvents nudVoxAvg As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudVoxSensitivity As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSilenceTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
End Class
