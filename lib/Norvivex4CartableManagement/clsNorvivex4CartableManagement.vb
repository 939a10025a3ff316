' Norvivex4CartableManagement.clsNorvivex4CartableManagement (missing from the first commit): the entry of the
' cartable library, written from its callers (023): the database and the signed-in user whose cartables
' ucCartables shows.
Public Class clsNorvivex4CartableManagement
    Public Shared m_uc As clsSecurityManager

    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal s As String)
        clsSQLConnection.sConnectionString = sConnectionString
        m_uc = New clsSecurityManager
        m_uc.InitUsers(iUserId)
    End Sub
End Class
