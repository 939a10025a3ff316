<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePass
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtNewPass2 = New System.Windows.Forms.TextBox
        Me.txtOldPass = New System.Windows.Forms.TextBox
        Me.lblPass = New System.Windows.Forms.Label
        Me.lblOldPass = New System.Windows.Forms.Label
        Me.lblConPass = New System.Windows.Forms.Label
        Me.txtNewPass = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(282, 98)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(191, 98)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&OK"
        '
        'txtNewPass2
        '
        Me.txtNewPass2.Location = New System.Drawing.Point(154, 63)
        Me.txtNewPass2.Name = "txtNewPass2"
        Me.txtNewPass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPass2.Size = New System.Drawing.Size(215, 20)
        Me.txtNewPass2.TabIndex = 9
        '
        'txtOldPass
        '
        Me.txtOldPass.Location = New System.Drawing.Point(154, 9)
        Me.txtOldPass.Name = "txtOldPass"
        Me.txtOldPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPass.Size = New System.Drawing.Size(215, 20)
        Me.txtOldPass.TabIndex = 7
        '
        'lblPass
        '
        Me.lblPass.Location = New System.Drawing.Point(12, 35)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(81, 23)
        Me.lblPass.TabIndex = 10
        Me.lblPass.Text = "&New Password:"
        Me.lblPass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOldPass
        '
        Me.lblOldPass.Location = New System.Drawing.Point(12, 6)
        Me.lblOldPass.Name = "lblOldPass"
        Me.lblOldPass.Size = New System.Drawing.Size(81, 25)
        Me.lblOldPass.TabIndex = 8
        Me.lblOldPass.Text = "&Old Password:"
        Me.lblOldPass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblConPass
        '
        Me.lblConPass.Location = New System.Drawing.Point(12, 63)
        Me.lblConPass.Name = "lblConPass"
        Me.lblConPass.Size = New System.Drawing.Size(128, 23)
        Me.lblConPass.TabIndex = 10
        Me.lblConPass.Text = "&Conform New Password:"
        Me.lblConPass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewPass
        '
        Me.txtNewPass.Location = New System.Drawing.Point(154, 37)
        Me.txtNewPass.Name = "txtNewPass"
        Me.txtNewPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPass.Size = New System.Drawing.Size(215, 20)
        Me.txtNewPass.TabIndex = 9
        '
        'frmChangePass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(381, 131)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNewPass)
        Me.Controls.Add(Me.txtNewPass2)
        Me.Controls.Add(Me.txtOldPass)
        Me.Controls.Add(Me.lblConPass)
        Me.Controls.Add(Me.lblPass)
        Me.Controls.Add(Me.lblOldPass)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePass"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change TelsacontactManager Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtNewPass2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOldPass As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents lblOldPass As System.Windows.Forms.Label
    Friend WithEvents lblConPass As System.Windows.Forms.Label
    Friend WithEvents txtNewPass As System.Windows.Forms.TextBox
End Class
