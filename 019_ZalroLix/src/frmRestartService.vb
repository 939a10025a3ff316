''' <summary>
''' Dialog that returns the user's choice as its DialogResult: OK to restart now, Ignore to restart
''' later, Abort to stop asking. Each button sets the result before closing, so a ShowDialog call
''' receives it.
''' </summary>
Public Class frmRestartService

    Private Sub btnRestartNow_Click(sender As Object, e As EventArgs) Handles btnRestartNow.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnRestartLater_Click(sender As Object, e As EventArgs) Handles btnRestartLater.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    Private Sub btnDontAskLater_Click(sender As Object, e As EventArgs) Handles btnDontAskLater.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub frmRestartService_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Gives the restart-now button keyboard focus when the form opens.
        btnRestartNow.Focus()
    End Sub
End Class
