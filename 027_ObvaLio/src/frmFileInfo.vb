' frmFileInfo (missing from the first commit): the dialog of one recorded call, written from its callers (clsObvaLio):
' the call's file info, the advanced info with the fax panel, the contact (AddPhoneBookUC) and the played log.
Public Class frmFileInfo
    Public Event OnSaveComment(ByVal CallId As String, ByVal sComment As String)
    Public Event OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String)

    ''' <summary>
    ''' Puts back, in their first order, the tabs that the user's rights or the mode took away.
    ''' </summary>
    Public Sub RefreshTabs()
        tcMain.TabPages.Clear()
        tcMain.TabPages.AddRange(New TabPage() {tbFileInfo, tbAdvanced, tbContactInfo, tbPlayedLogs})
    End Sub

    ''' <summary>
    ''' The plays of the call by the users whose logs the user may read: bContact the contact manager's, bIMS the
    ''' other programs'; sTypes is a condition added to the query.
    ''' </summary>
    Public Sub UpdatePlayedlogs(ByVal bContact As Boolean, ByVal bIMS As Boolean, ByVal sTypes As String)
        Dim dt As New DataTable
        If New clsPlayedLog().GetLogs(dt, m_sCallId, bContact, bIMS, sTypes, m_iUserId) Then
            dgvPlayedLogs.DataSource = dt
        End If
    End Sub

    Private Sub txtcComment_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtcComment.TextChanged
        btnCommentchange.Enabled = True
    End Sub

    Private Sub btnCommentchange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCommentchange.Click
        RaiseEvent OnSaveComment(m_sCallId, txtcComment.Text)
        btnCommentchange.Enabled = False
    End Sub

    Private Sub AddPhoneBookUC1_OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String) Handles AddPhoneBookUC1.OnUpdated
        RaiseEvent OnUpdated(sCallId, iPhoneBookId, schName)
    End Sub
End Class
