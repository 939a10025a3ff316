' frmAlarmTime (missing from the first commit): one reminder that has come due (lblNo its number, lbl the contact
' and text, lblTime1 its time), placed by Timer2_Tick.
Public Class frmAlarmTime
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblNo As Label
    Friend WithEvents lblTime1 As Label
    Friend WithEvents lbl As Label

    Public Sub New()
        lblNo = New Label With {.Name = "lblNo", .Dock = DockStyle.Top, .Height = 20}
        lblTime1 = New Label With {.Name = "lblTime1", .Dock = DockStyle.Bottom, .Height = 20}
        lbl = New Label With {.Name = "lbl", .Dock = DockStyle.Fill}
        Controls.Add(lbl)
        Controls.Add(lblNo)
        Controls.Add(lblTime1)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        TopMost = True
        ShowInTaskbar = False
        RightToLeft = RightToLeft.Yes
        ClientSize = New Size(300, 90)
    End Sub
End Class
