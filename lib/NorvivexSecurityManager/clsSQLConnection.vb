Imports System.Data.SqlClient

' NorvivexSecurityManager.clsSQLConnection (missing from the first commit): the contact manager's connection to
' its database, written from its callers (008, 023, 026, 027). The connection string and the signed-in user are
' one for the whole process.
Public Class clsSQLConnection
    Public Shared sConnectionString As String = ""
    Public Shared iUserId As Integer

    ''' <summary>
    ''' Returns cn when it is open, else a new open connection (on sDataBase when given), or Nothing when the
    ''' server cannot be reached.
    ''' </summary>
    Public Function SimpleConnectToDB(ByRef cn As SqlConnection, Optional ByVal sDataBase As String = "") As SqlConnection
        Try
            If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then Return cn
            Dim csb As New SqlConnectionStringBuilder(sConnectionString)
            If sDataBase.Length > 0 Then csb.InitialCatalog = sDataBase
            cn = New SqlConnection(csb.ConnectionString)
            cn.Open()
            Return cn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property bGetAccessToRR() As Boolean
        Get
            Return UserInfo().bAccessToRLStatus
        End Get
    End Property

    Public ReadOnly Property bGetAccessToServiceMonitoring() As Boolean
        Get
            Return UserInfo().bAccessToServiceMonitoring
        End Get
    End Property

    Private Function UserInfo() As TUserInfo
        Dim sc As New clsSecurityManager
        sc.InitUsers(iUserId)
        Return sc.m_UserInfo
    End Function
End Class
