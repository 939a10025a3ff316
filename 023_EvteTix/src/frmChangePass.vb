' Collects and checks a password change, then hands it to frmSetting.m_uc. In normal mode the old
' and new passwords go to ChangePass. When the caller sets m_bForced, the new password for
' m_sUserName goes to AdminChangePass instead. The load handler reads both fields, so they must be
' set before the form is shown. The dialog returns OK only after the change call succeeds.
Imports NorvivexSecurityManager

Public Class frmChangePass
    Public m_bForced As Boolean = False
    Public m_sUserName As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' In forced mode the old-password box holds the user name, so its empty check is skipped.
        If m_bForced = False AndAlso txtOldPass.Text = "" Then
            MsgBox("Please Enter the old passwod!", MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf txtNewPass.Text = "" Then
            MsgBox("Please Enter the new passwod!", MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf txtNewPass.Text <> txtNewPass2.Text Then
            MsgBox( _
            "The password you typed don ot match.Please retype the new password in both boxes.", _
             MsgBoxStyle.Exclamation)
            ' Both new-password boxes are cleared on a mismatch so the user must retype the pair.
            txtNewPass2.Text = ""
            txtNewPass.Text = ""
            Exit Sub
        End If
        If m_bForced = False Then
            ' A False result leaves the form open with its entries, so the user can retry.
            If Not frmSetting.m_uc.ChangePass(txtOldPass.Text, txtNewPass.Text) Then Exit Sub
        Else
            If Not frmSetting.m_uc.AdminChangePass(m_sUserName, txtNewPass.Text) Then Exit Sub
        End If
        txtNewPass.Text = ""
        txtOldPass.Text = ""
        txtNewPass2.Text = ""
        txtOldPass.Focus()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmChangePass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txtOldPass.Enabled = Not m_bForced
        lblOldPass.Visible = Not m_bForced
        If m_bForced Then
            ' The disabled box shows whose password is being reset.
            txtOldPass.Text = m_sUserName
        Else
            txtOldPass.Text = ""
        End If
    End Sub
End Class
