' Norvivex4CartableManagement.ucCartables (missing from the first commit): the cartables of SecurityCartable that
' the signed-in user (clsNorvivex4CartableManagement.m_uc) may read, in a grid, written from its callers (023's
' cartables page). An Administrator-level user sees every cartable; another user those whose read right is set
' in its cartable access ("id~read~edit~delete~play|...").
Public Class ucCartables
    Inherits System.Windows.Forms.UserControl

    Public WithEvents dgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}

    Public Sub New()
        Controls.Add(dgv)
        dgv.Columns.Add("ID", "ID")
        dgv.Columns.Add("creator", "creator")
        dgv.Columns.Add("CartableName", "Cartable name")
        dgv.Columns.Add("CartableColor", "Color")
        dgv.Columns.Add("DTMFCode", "DTMF code")
        dgv.Columns.Add("Comment", "Comment")
    End Sub

    Public Sub InitCartable()
        dgv.Rows.Clear()
        Dim uc As clsSecurityManager = clsNorvivex4CartableManagement.m_uc
        If uc Is Nothing Then Exit Sub
        Dim cn As SqlConnection = Nothing
        If New clsSQLConnection().SimpleConnectToDB(cn) Is Nothing Then Exit Sub
        Using cn
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter("SELECT [ID], [creator], [CartableName], [CartableColor], [DTMFCode], [Comment] FROM [SecurityCartable] ORDER BY [ID]", cn)
            da.Fill(dt)
            Dim sAccess As String = "|" & uc.m_UserInfo.sCartableAccess & "|"
            For Each row As DataRow In dt.Rows
                If uc.m_UserInfo.iLevel = clsSecurityManager.enmSecurityUserLevel.Administrator OrElse sAccess.ToUpper.Contains("|" & row("ID").ToString & "~TRUE") Then dgv.Rows.Add(row.ItemArray)
            Next
        End Using
    End Sub
End Class
