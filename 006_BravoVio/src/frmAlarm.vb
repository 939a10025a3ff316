' frmAlarm (missing from the first commit): today's reminders, shown when the main window opens (Tag 1 while
' shown; the next message check closes it).
Public Class frmAlarm
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgAlarm As DataGridView

    Public Sub New()
        dgAlarm = New DataGridView With {.Name = "dgAlarm", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                         .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        dgAlarm.Columns.Add("chWork", "کار")
        dgAlarm.Columns.Add("chDes", "شرح")
        dgAlarm.Columns.Add("chAlarm", "یادآوری")
        Controls.Add(dgAlarm)
        RightToLeft = RightToLeft.Yes
        ClientSize = New Size(700, 250)
        Text = "یادآوری های امروز"
    End Sub
End Class
