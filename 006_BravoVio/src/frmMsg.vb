' frmMsg (missing from the first commit): the work messages sent to the user, newest on top (Show_Msg fills it:
' lblMsg the text, dgMsg the work id, row, sender and text).
Public Class frmMsg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMsg As Label
    Friend WithEvents dgMsg As DataGridView

    Public Sub New()
        lblMsg = New Label With {.Name = "lblMsg", .AutoSize = True}
        Dim pnl As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        pnl.Controls.Add(lblMsg)
        dgMsg = New DataGridView With {.Name = "dgMsg", .Dock = DockStyle.Bottom, .Height = 120, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                       .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        dgMsg.Columns.Add("iId", "شماره")
        dgMsg.Columns.Add("iRow", "ردیف")
        dgMsg.Columns.Add("chFrom", "فرستنده")
        dgMsg.Columns.Add("chDes", "پیام")
        Controls.Add(pnl)
        Controls.Add(dgMsg)
        RightToLeft = RightToLeft.Yes
        ClientSize = New Size(600, 360)
        Text = "پیام ها"
    End Sub

    ''' <summary>
    ''' Closing only hides the window: the main window keeps this one for every later message.
    ''' </summary>
    Private Sub frmMsg_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Hide()
    End Sub
End Class
