<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.grpColor = New System.Windows.Forms.GroupBox
        Me.btnCloseColor = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnColorFont = New System.Windows.Forms.Button
        Me.rbGreen2 = New System.Windows.Forms.RadioButton
        Me.rbBlue2 = New System.Windows.Forms.RadioButton
        Me.rbGreen1 = New System.Windows.Forms.RadioButton
        Me.rbBlue1 = New System.Windows.Forms.RadioButton
        Me.btnColorBack = New System.Windows.Forms.Button
        Me.rbBlue3 = New System.Windows.Forms.RadioButton
        Me.rbGreen3 = New System.Windows.Forms.RadioButton
        Me.rbWhite = New System.Windows.Forms.RadioButton
        Me.grpColor.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpColor
        '
        Me.grpColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.grpColor.Controls.Add(Me.rbWhite)
        Me.grpColor.Controls.Add(Me.rbBlue3)
        Me.grpColor.Controls.Add(Me.rbGreen3)
        Me.grpColor.Controls.Add(Me.btnCloseColor)
        Me.grpColor.Controls.Add(Me.Label3)
        Me.grpColor.Controls.Add(Me.btnColorFont)
        Me.grpColor.Controls.Add(Me.rbGreen2)
        Me.grpColor.Controls.Add(Me.rbBlue2)
        Me.grpColor.Controls.Add(Me.rbGreen1)
        Me.grpColor.Controls.Add(Me.rbBlue1)
        Me.grpColor.Controls.Add(Me.btnColorBack)
        Me.grpColor.ForeColor = System.Drawing.Color.White
        Me.grpColor.Location = New System.Drawing.Point(-4, 97)
        Me.grpColor.Name = "grpColor"
        Me.grpColor.Size = New System.Drawing.Size(997, 79)
        Me.grpColor.TabIndex = 1068
        Me.grpColor.TabStop = False
        Me.grpColor.Visible = False
        '
        'btnCloseColor
        '
        Me.btnCloseColor.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseColor.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCloseColor.Location = New System.Drawing.Point(0, 34)
        Me.btnCloseColor.Name = "btnCloseColor"
        Me.btnCloseColor.Size = New System.Drawing.Size(87, 25)
        Me.btnCloseColor.TabIndex = 1105
        Me.btnCloseColor.Text = "Esc    &Return"
        Me.btnCloseColor.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(796, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(86, 20)
        Me.Label3.TabIndex = 1074
        Me.Label3.Text = "تعاملات روز"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.Visible = False
        '
        'btnColorFont
        '
        Me.btnColorFont.ForeColor = System.Drawing.Color.White
        Me.btnColorFont.Location = New System.Drawing.Point(101, 11)
        Me.btnColorFont.Name = "btnColorFont"
        Me.btnColorFont.Size = New System.Drawing.Size(75, 23)
        Me.btnColorFont.TabIndex = 1074
        Me.btnColorFont.Text = "رنگ نوشته"
        Me.btnColorFont.UseVisualStyleBackColor = True
        '
        'rbGreen2
        '
        Me.rbGreen2.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbGreen2.ForeColor = System.Drawing.Color.Black
        Me.rbGreen2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbGreen2.ImageKey = "Shell32 147.ico"
        Me.rbGreen2.Location = New System.Drawing.Point(347, 34)
        Me.rbGreen2.Name = "rbGreen2"
        Me.rbGreen2.Size = New System.Drawing.Size(228, 20)
        Me.rbGreen2.TabIndex = 1072
        Me.rbGreen2.Text = "پاسخ ما به درخواست"
        Me.rbGreen2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbGreen2.UseVisualStyleBackColor = False
        '
        'rbBlue2
        '
        Me.rbBlue2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rbBlue2.ForeColor = System.Drawing.Color.Black
        Me.rbBlue2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbBlue2.ImageKey = "BEMAIL~2.ICO"
        Me.rbBlue2.Location = New System.Drawing.Point(589, 34)
        Me.rbBlue2.Name = "rbBlue2"
        Me.rbBlue2.Size = New System.Drawing.Size(183, 20)
        Me.rbBlue2.TabIndex = 1071
        Me.rbBlue2.Text = "پاسخ به درخواست ما"
        Me.rbBlue2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbBlue2.UseVisualStyleBackColor = False
        '
        'rbGreen1
        '
        Me.rbGreen1.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbGreen1.ForeColor = System.Drawing.Color.Black
        Me.rbGreen1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbGreen1.ImageKey = "EMAILI~1.ICO"
        Me.rbGreen1.Location = New System.Drawing.Point(347, 13)
        Me.rbGreen1.Name = "rbGreen1"
        Me.rbGreen1.Size = New System.Drawing.Size(228, 20)
        Me.rbGreen1.TabIndex = 1070
        Me.rbGreen1.Text = "کارهای درخواست شده از ما"
        Me.rbGreen1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbGreen1.UseVisualStyleBackColor = False
        '
        'rbBlue1
        '
        Me.rbBlue1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.rbBlue1.ForeColor = System.Drawing.Color.Black
        Me.rbBlue1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbBlue1.ImageKey = "BEMESS~1.ICO"
        Me.rbBlue1.Location = New System.Drawing.Point(589, 13)
        Me.rbBlue1.Name = "rbBlue1"
        Me.rbBlue1.Size = New System.Drawing.Size(183, 20)
        Me.rbBlue1.TabIndex = 1069
        Me.rbBlue1.Text = "درخواست ما"
        Me.rbBlue1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbBlue1.UseVisualStyleBackColor = False
        '
        'btnColorBack
        '
        Me.btnColorBack.ForeColor = System.Drawing.Color.White
        Me.btnColorBack.Location = New System.Drawing.Point(101, 37)
        Me.btnColorBack.Name = "btnColorBack"
        Me.btnColorBack.Size = New System.Drawing.Size(75, 23)
        Me.btnColorBack.TabIndex = 1068
        Me.btnColorBack.Text = "رنگ زمینه"
        Me.btnColorBack.UseVisualStyleBackColor = True
        '
        'rbBlue3
        '
        Me.rbBlue3.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.rbBlue3.ForeColor = System.Drawing.Color.Black
        Me.rbBlue3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbBlue3.ImageKey = "BEMESS~1.ICO"
        Me.rbBlue3.Location = New System.Drawing.Point(589, 53)
        Me.rbBlue3.Name = "rbBlue3"
        Me.rbBlue3.Size = New System.Drawing.Size(136, 20)
        Me.rbBlue3.TabIndex = 1118
        Me.rbBlue3.Text = " پیگیری درخواست ما"
        Me.rbBlue3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbBlue3.UseVisualStyleBackColor = False
        '
        'rbGreen3
        '
        Me.rbGreen3.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbGreen3.ForeColor = System.Drawing.Color.Black
        Me.rbGreen3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbGreen3.ImageKey = "EMAILI~1.ICO"
        Me.rbGreen3.Location = New System.Drawing.Point(347, 53)
        Me.rbGreen3.Name = "rbGreen3"
        Me.rbGreen3.Size = New System.Drawing.Size(138, 20)
        Me.rbGreen3.TabIndex = 1117
        Me.rbGreen3.Text = "پیگیری کارهای درخواستی"
        Me.rbGreen3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbGreen3.UseVisualStyleBackColor = False
        '
        'rbWhite
        '
        Me.rbWhite.BackColor = System.Drawing.Color.White
        Me.rbWhite.Checked = True
        Me.rbWhite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbWhite.ImageIndex = 0
        Me.rbWhite.Location = New System.Drawing.Point(235, 29)
        Me.rbWhite.Name = "rbWhite"
        Me.rbWhite.Size = New System.Drawing.Size(79, 25)
        Me.rbWhite.TabIndex = 1119
        Me.rbWhite.TabStop = True
        Me.rbWhite.Text = "کار روزانه"
        Me.rbWhite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbWhite.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(835, 273)
        Me.Controls.Add(Me.grpColor)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.grpColor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpColor As System.Windows.Forms.GroupBox
    Friend WithEvents btnCloseColor As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnColorFont As System.Windows.Forms.Button
    Friend WithEvents rbGreen2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbBlue2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbGreen1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbBlue1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnColorBack As System.Windows.Forms.Button
    Friend WithEvents rbBlue3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbGreen3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbWhite As System.Windows.Forms.RadioButton
End Class
