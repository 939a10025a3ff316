<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.UcOnlinePlayer1 = New NorbeTro.ucOnlinePlayer
        Me.SuspendLayout()
        '
        'UcOnlinePlayer1
        '
        Me.UcOnlinePlayer1.BackColor = System.Drawing.Color.Transparent
        Me.UcOnlinePlayer1.BackgroundImage = CType(resources.GetObject("UcOnlinePlayer1.BackgroundImage"), System.Drawing.Image)
        Me.UcOnlinePlayer1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcOnlinePlayer1.Location = New System.Drawing.Point(68, 30)
        Me.UcOnlinePlayer1.Name = "UcOnlinePlayer1"
        Me.UcOnlinePlayer1.Size = New System.Drawing.Size(24, 22)
        Me.UcOnlinePlayer1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.UcOnlinePlayer1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcOnlinePlayer1 As NorbeTro.ucOnlinePlayer

End Class
