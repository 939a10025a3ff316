Imports System.Data.SqlClient

' NorvivexSecurityManager.clsSecurityObjects (missing from the first commit): one user's rights, channels,
' cartables and parent as rows of tblSecurityObjects, written from its callers (023's frmSetting, 027's clsUsers).
' A row is one user, object name and object id; "Z" reports success.
Public Class clsSecurityObjects
    Dim m_cn As SqlConnection
    Dim m_sql As New clsSQLConnection

    Public Function Save(ByVal sObject As String, ByVal iLevel As Integer, ByVal sUserId As String, ByVal sValue As String, ByVal i As Integer, ByVal sProject As String, ByVal iObjectId As Object) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return "no Connection"
            Dim cmd As New SqlCommand("UPDATE [tblSecurityObjects] SET [iAccessLevel] = @iAccessLevel, [value] = @value, [project] = @project " &
                                      "WHERE [iUserId] = @iUserId AND [chObjectName] = @chObjectName AND [iObjectId] = @iObjectId", m_cn)
            cmd.Parameters.AddWithValue("@iAccessLevel", iLevel)
            cmd.Parameters.AddWithValue("@value", If(sValue, ""))
            cmd.Parameters.AddWithValue("@project", If(sProject, ""))
            cmd.Parameters.AddWithValue("@iUserId", CInt(sUserId))
            cmd.Parameters.AddWithValue("@chObjectName", sObject)
            cmd.Parameters.AddWithValue("@iObjectId", CInt(iObjectId))
            If cmd.ExecuteNonQuery() = 0 Then
                cmd.CommandText = "INSERT INTO [tblSecurityObjects] ([iUserId], [chObjectName], [iAccessLevel], [value], [iObjectId], [project]) " &
                                  "VALUES (@iUserId, @chObjectName, @iAccessLevel, @value, @iObjectId, @project)"
                cmd.ExecuteNonQuery()
            End If
            Return "Z"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Removes every row of the user.
    ''' </summary>
    Public Function Delete(ByVal sUserId As String) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return "no Connection"
            Dim cmd As New SqlCommand("DELETE FROM [tblSecurityObjects] WHERE [iUserId] = @iUserId", m_cn)
            cmd.Parameters.AddWithValue("@iUserId", CInt(sUserId))
            cmd.ExecuteNonQuery()
            Return "Z"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
