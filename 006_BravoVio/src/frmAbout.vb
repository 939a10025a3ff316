' frmAbout (missing from the first commit): the system's name and version.
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAbout As Label
    Friend WithEvents btnOK As Button

    Public Sub New()
        lblAbout = New Label With {.Name = "lblAbout", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        ' Because btnOK carries DialogResult.OK, clicking it ends ShowDialog and closes the box,
        ' and making it the AcceptButton lets Enter do the same.
        btnOK = New Button With {.Name = "btnOK", .Text = "تاًييد", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        Controls.Add(lblAbout)
        Controls.Add(btnOK)
        AcceptButton = btnOK
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        RightToLeft = RightToLeft.Yes
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 140)
        Text = "درباره"
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The caption text is built at Load rather than in New, from the fixed system name with
        ' chVersion on a second line.
        lblAbout.Text = "سیستم مدیریت اطلاعات" & vbCrLf & "نسخه : " & chVersion
    End Sub
End Class
