Imports System.Data.SqlClient

' The members of NorvivexSecurityManager.clsUsers that 023 and 027 call beyond those of the shared file
' (027_ObvaLio/src/clsUsers.vb, built into this library): the level update under the contact manager's level
' names, the password update, and the users whose logs a user may read.
Partial Public Class clsUsers
    ''' <summary>The users AllAccessibleUsers found: the user and every user under it.</summary>
    Public m_Users As New List(Of TUserInfo)

    Public Function Update(ByVal chUserName As String, ByVal iLevel As NorvivexSecurityManager.enmSecurityUserLevel) As Object
        Return Update(chUserName, CType(iLevel, clsSecurityManager.enmSecurityUserLevel))
    End Function

    ''' <summary>
    ''' Stores the hash of the password of the user with this name; returns "Id~NAME~level", "no Saved" when
    ''' no user has that name, or the error text.
    ''' </summary>
    Public Function Update(ByVal chUserName As String, ByVal chPureUserPas As String) As String
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then Return "no Connection"
        Try
            Dim cmd As New SqlCommand("UPDATE [dbo].[User] SET [Password] = @Password WHERE [NickName] = @NickName", m_cn)
            cmd.Parameters.AddWithValue("@Password", clsHSA.ComputeHash(chPureUserPas, "SHA256", Nothing))
            cmd.Parameters.AddWithValue("@NickName", chUserName)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "SELECT [Id], [iLevel] FROM [User] WHERE [NickName] = @NickName"
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then Return "no Saved"
            Return dt.Rows(0)("Id").ToString & "~" & chUserName & "~" & dt.Rows(0)("iLevel").ToString
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Fills m_Users with the user and, under it, every user whose USERPARENT chain leads to it.
    ''' </summary>
    Public Function AllAccessibleUsers(ByVal iUser As Integer) As Boolean
        m_Users.Clear()
        Dim tb As New DataTable
        m_Users.Add(New TUserInfo With {.iId = iUser, .sUserName = GetUserName(iUser.ToString)})
        Dim i As Integer = 0
        While i < m_Users.Count
            If Not ChildUsers(tb, m_Users(i).iId) Then Return False
            For Each row As DataRow In tb.Rows
                If Not m_Users.Exists(Function(u) u.iId = CInt(row("Id"))) Then m_Users.Add(New TUserInfo With {.iId = row("Id"), .sUserName = row("NickName").ToString})
            Next
            i += 1
        End While
        Return True
    End Function
End Class
