' Sets the SaveMode column of OfflineChannel rows, either for every channel of one recording
' server or for the channel of one card. First it turns the server name, and the card number if
' given, into ids with scalar lookups. Each query goes through the single m_con field, which
' SimpleConnectToDB is given and whose return value replaces it before each use. The public
' ChangeState methods report success as "" and failure as the exception message, so callers get a
' string and no exception.
Imports System.Data.SqlClient
Imports NorvivexSecurityManager
Public Class clsRecorderServers

    ''' <summary>
    ''' Shared by every query in the instance and handed to SimpleConnectToDB, which returns the
    ''' connection to keep using.
    ''' </summary>
    Dim m_con As SqlClient.SqlConnection = Nothing
    Dim sql As New clsSQLConnection
    Sub New()
    End Sub

    Private Function get_ServerId(ByVal sServer As String) As Integer
        m_con = sql.SimpleConnectToDB(m_con)
        Dim cmd As New System.Data.SqlClient.SqlCommand("SELECT ServerID FROM [OfflineRecordServers] WHERE [ServerName] = @ServerName", m_con)
        ' A Nothing name is sent as an empty string.
        cmd.Parameters.AddWithValue("@ServerName", If(sServer, ""))
        Dim obj As Object = Nothing
        obj = cmd.ExecuteScalar
        ' A DBNull result maps to -1.
        If IsDBNull(obj) = True Then
            Return -1
        Else : Return obj
        End If

    End Function

    Private ReadOnly Property CardId(ByVal sServerId As Integer, ByVal sCard As String) As Integer
        Get
            m_con = sql.SimpleConnectToDB(m_con)
            ' The server id is already an Integer when it is put into the text; the card number
            ' goes in as a parameter.
            Dim cmd As New SqlCommand("SELECT CardID FROM [OfflineCard] WHERE [RecordServerID] = " & sServerId.ToString & " AND CardNum = @CardNum", m_con)
            cmd.Parameters.AddWithValue("@CardNum", sCard.ToString)
            Dim obj As Object = Nothing
            obj = cmd.ExecuteScalar
            ' As with the server lookup, DBNull maps to -1.
            If IsDBNull(obj) = True Then Return -1 Else Return obj
        End Get
    End Property
    Public Function ChangeState(ByVal sServer As String, ByVal sSaveMode As String) As String
        Dim sqlcmd As SqlCommand

        Try
            m_con = sql.SimpleConnectToDB(m_con)

            ' An unknown server yields -1, so the UPDATE then only touches rows whose
            ' RecordServerID is -1.
            Dim iId As Integer = get_ServerId(sServer)
            ' Updates every channel row of that server in one statement.
            sqlcmd = New SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [RecordServerID] = " & iId.ToString, m_con)
            sqlcmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            sqlcmd.ExecuteNonQuery()
            ChangeState = ""
        Catch ex As Exception
            ' Lookup failures land here too, since get_ServerId runs inside the Try.
            ChangeState = ex.Message
        End Try
    End Function

    Public Function ChangeState(ByVal sServer As String, ByVal sCard As String, ByVal sSaveMode As String) As String
        Dim sqlcmd As SqlCommand

        Try
            m_con = sql.SimpleConnectToDB(m_con)

            Dim idServer As Integer = get_ServerId(sServer)
            ' The card lookup is restricted to the resolved server id, so the same card number on
            ' two servers resolves to different ids.
            Dim iId As Integer = CardId(idServer, sCard)
            ' Only rows of the resolved card id get the new SaveMode.
            sqlcmd = New SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [CardID] = " & iId.ToString, m_con)
            sqlcmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            sqlcmd.ExecuteNonQuery()
            ChangeState = ""
        Catch ex As Exception
            ChangeState = ex.Message
        End Try
    End Function
End Class
