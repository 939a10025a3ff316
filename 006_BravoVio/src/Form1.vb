''' <summary>
''' Lets the user pick a colour in a standard colour dialog and apply it as the text or background
''' colour of one of four radio buttons, and hides the colour group box on close. Both colour
''' handlers follow the same path: show the dialog, test the radio buttons in a fixed order, and
''' pass any exception to the shared bug logger in mdlBravoVio, using the user id and connection
''' string set there.
''' </summary>
Public Class Form1

    Private Sub btnColorFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorFont.Click
        Try
            Dim color As New ColorDialog
            color.ShowHelp = True

            ' Cancelling the dialog leaves every colour unchanged.
            If color.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The first checked button in this order gets the colour; if none is checked, the
                ' chosen colour is dropped.
                If rbBlue1.Checked = True Then
                    rbBlue1.ForeColor = color.Color
                ElseIf rbBlue2.Checked = True Then
                    rbBlue2.ForeColor = color.Color
                ElseIf rbGreen1.Checked = True Then
                    rbGreen1.ForeColor = color.Color
                ElseIf rbGreen2.Checked = True Then
                    rbGreen2.ForeColor = color.Color
                End If
            End If
        Catch ex As Exception
            ' The exception is logged and not rethrown; the handler name is appended to the form
            ' caption so the log shows where it occurred.
            bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnColorFont_Click", "Sender:" & sender.ToString, "", 7, 0, "", True, 0)
        End Try

    End Sub

    Private Sub btnColorBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorBack.Click
        Try
            Dim color As New ColorDialog
            color.ShowHelp = True

            If color.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If rbBlue1.Checked = True Then
                    rbBlue1.BackColor = color.Color
                ElseIf rbBlue2.Checked = True Then
                    rbBlue2.BackColor = color.Color
                ElseIf rbGreen1.Checked = True Then
                    rbGreen1.BackColor = color.Color
                ElseIf rbGreen2.Checked = True Then
                    rbGreen2.BackColor = color.Color
                End If
            End If
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnColorBack_Click", "Sender:" & sender.ToString, "", 7, 0, "", True, 0)
        End Try

    End Sub

    Private Sub btnCloseColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseColor.Click
        ' Only hides the group; its radio buttons keep their colours for the next time it is
        ' shown.
        grpColor.Visible = False
    End Sub

End Class
