' Asks whether to restart a named service after settings are applied, showing an English or a
' Farsi panel. GetResult fills the chosen panel and shows the form modally. Tag records whether a
' Yes-type button was pressed. FormClosing turns any other way of closing the form into No.
Imports System.ServiceProcess

Public Class frmRestartconfirm

    Public Function GetResult(ByVal sServiceName As String) As System.Windows.Forms.DialogResult
        Try
            ' Any language value containing "English" picks the English panel; every other value
            ' picks Farsi.
            If frmSetting.m_tblClientSetting.iLanguage.Contains("English") Then
                pnlG.Visible = True
                pnlFarsi.Visible = False
                lblGServiceName.Text = sServiceName
                Me.Text = "Apply setting"
            Else
                lblFServiceName.Text = sServiceName
                pnlG.Visible = False
                pnlFarsi.Visible = True
                Me.Text = "اعمال تغییرات"
            End If
            ' Clearing Tag stops a Yes from an earlier showing from carrying over.
            Me.Tag = Nothing
            Return ShowDialog()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Handles the Yes buttons of both language panels.
    ''' </summary>
    Private Sub btnFRestartNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRestartNow.Click, btnGYes.Click
        Me.Tag = "Yes"
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnGNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFSaveNoRestart.Click, btnGNo.Click
        Me.Tag = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub frmRestartconfirm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only the Yes buttons set Tag, so the close box or Escape ends as No.
        If Me.Tag Is Nothing Then Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub
End Class
