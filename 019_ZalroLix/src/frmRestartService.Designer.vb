<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRestartService
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblNorvivexOfflineProcessServiceName = New System.Windows.Forms.Label()
        Me.lblMsg2 = New System.Windows.Forms.Label()
        Me.btnRestartNow = New System.Windows.Forms.Button()
        Me.btnRestartLater = New System.Windows.Forms.Button()
        Me.lblNorvivexArchiveServer = New System.Windows.Forms.Label()
        Me.btnDontAskLater = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(304, 9)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(154, 13)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "برای اعمال تغییرات باید سرویس"
        '
        'lblNorvivexOfflineProcessServiceName
        '
        Me.lblNorvivexOfflineProcessServiceName.AutoSize = True
        Me.lblNorvivexOfflineProcessServiceName.Location = New System.Drawing.Point(189, 10)
        Me.lblNorvivexOfflineProcessServiceName.Name = "lblNorvivexOfflineProcessServiceName"
        Me.lblNorvivexOfflineProcessServiceName.Size = New System.Drawing.Size(109, 13)
        Me.lblNorvivexOfflineProcessServiceName.TabIndex = 1
        Me.lblNorvivexOfflineProcessServiceName.Text = "[NorvivexOfflineProcess]"
        '
        'lblMsg2
        '
        Me.lblMsg2.AutoSize = True
        Me.lblMsg2.Location = New System.Drawing.Point(22, 10)
        Me.lblMsg2.Name = "lblMsg2"
        Me.lblMsg2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblMsg2.Size = New System.Drawing.Size(161, 13)
        Me.lblMsg2.TabIndex = 2
        Me.lblMsg2.Text = "Restart شود. آیا مطمئن هستید؟"
        '
        'btnRestartNow
        '
        Me.btnRestartNow.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnRestartNow.Location = New System.Drawing.Point(373, 54)
        Me.btnRestartNow.Name = "btnRestartNow"
        Me.btnRestartNow.Size = New System.Drawing.Size(75, 23)
        Me.btnRestartNow.TabIndex = 3
        Me.btnRestartNow.Text = "&Restart Now"
        Me.btnRestartNow.UseVisualStyleBackColor = True
        '
        'btnRestartLater
        '
        Me.btnRestartLater.Location = New System.Drawing.Point(244, 54)
        Me.btnRestartLater.Name = "btnRestartLater"
        Me.btnRestartLater.Size = New System.Drawing.Size(123, 23)
        Me.btnRestartLater.TabIndex = 4
        Me.btnRestartLater.Text = "&Restart Later"
        Me.btnRestartLater.UseVisualStyleBackColor = True
        '
        'lblNorvivexArchiveServer
        '
        Me.lblNorvivexArchiveServer.AutoSize = True
        Me.lblNorvivexArchiveServer.Location = New System.Drawing.Point(189, 10)
        Me.lblNorvivexArchiveServer.Name = "lblNorvivexArchiveServer"
        Me.lblNorvivexArchiveServer.Size = New System.Drawing.Size(108, 13)
        Me.lblNorvivexArchiveServer.TabIndex = 2
        Me.lblNorvivexArchiveServer.Text = "[NorvivexArchiveServer]"
        '
        'btnDontAskLater
        '
        Me.btnDontAskLater.Location = New System.Drawing.Point(12, 54)
        Me.btnDontAskLater.Name = "btnDontAskLater"
        Me.btnDontAskLater.Size = New System.Drawing.Size(94, 23)
        Me.btnDontAskLater.TabIndex = 5
        Me.btnDontAskLater.Text = "Do'nt ask later"
        Me.btnDontAskLater.UseVisualStyleBackColor = True
        '
        'frmRestartService
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 88)
        Me.Controls.Add(Me.btnDontAskLater)
        Me.Controls.Add(Me.btnRestartLater)
        Me.Controls.Add(Me.btnRestartNow)
        Me.Controls.Add(Me.lblMsg2)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lblNorvivexOfflineProcessServiceName)
        Me.Controls.Add(Me.lblNorvivexArchiveServer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRestartService"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Restart Service..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblNorvivexOfflineProcessServiceName As System.Windows.Forms.Label
    Friend WithEvents lblMsg2 As System.Windows.Forms.Label
    Friend WithEvents btnRestartNow As System.Windows.Forms.Button
    Friend WithEvents btnRestartLater As System.Windows.Forms.Button
    Friend WithEvents lblNorvivexArchiveServer As System.Windows.Forms.Label
    Friend WithEvents btnDontAskLater As System.Windows.Forms.Button
End Class
