' Reads and edits channel, card and recorder-server rows in SQL Server. Each public method returns
' an empty string on success, and otherwise either a fixed message or the exception's message.
' Each public method first calls openConnection, which checks the link with testConnection and
' reopens it with frmMain.g_connectionstring if that check fails. All methods share one connection
' and one command held in fields, so each clears the parameters and replaces CommandText before
' running; concurrent calls on one instance would interfere. The rename and add methods look for
' an existing name with ExecuteScalar before writing.
Imports System.Data.DataTable
Imports System.Data.SqlClient
Public Class clsDBCommunication

    ''' <summary>
    ''' Shared by every method; its connection string is taken from frmMain.g_connectionstring the
    ''' first time it is used.
    ''' </summary>
    Private m_conn As New SqlConnection
    ''' <summary>
    ''' Reused for every statement, so its Parameters and CommandText stay from one call to the next
    ''' until they are cleared or overwritten.
    ''' </summary>
    Private cmd As New SqlCommand

    ''' <summary>
    ''' Opens the connection only when no connection string has been set yet, that is, on first use.
    ''' It then runs a one-row query against sysobjects to see whether the connection works. Any
    ''' exception, including one from Open, gives False.
    ''' </summary>
    Private Function testConnection() As Boolean
        Try
            If m_conn.ConnectionString Is Nothing OrElse m_conn.ConnectionString.Length = 0 Then
                m_conn.ConnectionString = frmMain.g_connectionstring
                m_conn.Open()
            End If
            ' Binds the command to the connection before the test query, because openConnection
            ' sets it only on its reopen branch.
            cmd.Connection = m_conn
            cmd.CommandText = "Select Top 1 * from sysobjects"
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Callers ignore the Boolean result. If the reopen fails, the next Execute call throws, and
    ''' that method returns the exception's message.
    ''' </summary>
    Private Function openConnection() As Boolean
        Try
            If testConnection() = False Then
                Try
                    ' Close errors are ignored so that the reopen below is still tried, whatever
                    ' state the connection is in.
                    m_conn.Close()
                Catch ex As Exception

                End Try

                ' ADO.NET only lets ConnectionString change while the connection is closed, and
                ' the Close above has just closed it.
                If m_conn.ConnectionString <> frmMain.g_connectionstring Then m_conn.ConnectionString = frmMain.g_connectionstring
                m_conn.Open()
                cmd.Connection = m_conn
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The name must be unique among channels. The lookup leaves out the channel's own id, so
    ''' renaming channel 5 to its current name finds no other row and the update still runs.
    ''' </summary>
    Public Function RenameChannel(ByVal Channelid As Integer, ByVal name As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            ' A Nothing name is stored as an empty string. The @name parameter stays bound and is
            ' reused by the UPDATE below.
            cmd.Parameters.AddWithValue("@name", If(name, String.Empty))
            cmd.CommandText = "Select channelid from offlinechannel where name = @name and channelid <> " + Channelid.ToString
            Dim obj As Object = Nothing
            obj = cmd.ExecuteScalar
            ' ExecuteScalar gives Nothing when no row matches, so either form of null means no
            ' other channel has this name.
            If obj Is Nothing OrElse IsDBNull(obj) Then
                cmd.CommandText = " Update offlinechannel set [name] = @name Where ChannelID = " + Channelid.ToString
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک کانال دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the comment column of one channel. A Nothing comment is saved as an empty string.
    ''' </summary>
    Public Function SaveChannelComment(ByVal Channelid As Integer, ByVal comment As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@comment", If(comment, String.Empty))
            cmd.CommandText = " Update offlinechannel set [chComment] = @comment Where ChannelID = " + Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Stores the output phone number for one channel, with Nothing saved as an empty string.
    ''' </summary>
    Public Function ChangeChannelPhonenum(ByVal Channelid As Integer, ByVal phone As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@phone", If(phone, String.Empty))
            cmd.CommandText = " Update offlinechannel set [chOutPhoneNum] = @phone Where ChannelID = " + Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Type is written into the command text as a number, with no check of its range.
    ''' </summary>
    Public Function ChangeChannelFileSaveType(ByVal Channelid As Integer, ByVal Type As Integer) As String

        Try
            openConnection()
            ' Removes parameters left on the shared command by an earlier call.
            cmd.Parameters.Clear()
            cmd.CommandText = " Update offlinechannel set [OutputFileType] = " + Type.ToString + " Where ChannelID = " + Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Matches on CardID instead of ChannelID, so one call updates every offlinechannel row of that
    ''' card.
    ''' </summary>
    Public Function ChangeCardFileSaveType(ByVal Cardid As Integer, ByVal Type As Integer) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.CommandText = " Update offlinechannel set [OutputFileType] = " + Type.ToString + " Where CardID = " + Cardid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' chkname is a column name. It is wrapped in brackets and each ']' is doubled so it stays one
    ''' quoted identifier; for example, "a]b" becomes [a]]b]. The Boolean is written as 1 or 0.
    ''' </summary>
    Public Function UpdateChannelCheckBoxes(ByVal Channelid As Integer, ByVal chkname As String, ByVal val As Boolean) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.CommandText = " Update offlinechannel set [" + Replace(chkname, "]", "]]") + "] = " + IIf(val, "1", "0") + " Where ChannelID = " + Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Works like UpdateChannelCheckBoxes but sets the column on every offlinechannel row of the
    ''' card.
    ''' </summary>
    Public Function UpdateCardCheckBoxes(ByVal CardId As Integer, ByVal chkname As String, ByVal val As Boolean) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.CommandText = " Update offlinechannel set [" + Replace(chkname, "]", "]]") + "] = " + IIf(val, "1", "0") + " Where CardId = " + CardId.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Applies the same rule as RenameChannel to OfflineRecordServers: servername must be unique,
    ''' and the lookup leaves out the server's own ServerID.
    ''' </summary>
    Public Function RenameRecorder(ByVal Recorderid As Integer, ByVal name As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", If(name, String.Empty))
            cmd.CommandText = "Select serverid from OfflineRecordServers where servername = @name and ServerID <> " + Recorderid.ToString
            Dim obj As Object = Nothing
            obj = cmd.ExecuteScalar
            If obj Is Nothing OrElse IsDBNull(obj) Then
                cmd.CommandText = " Update OfflineRecordServers set [servername] = @name Where ServerID = " + Recorderid.ToString
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک رکوردر دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function AddRecorder(ByVal name As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", If(name, String.Empty))
            cmd.CommandText = "Select serverid from OfflineRecordServers where servername = @name"
            Dim obj As Object = Nothing
            obj = cmd.ExecuteScalar
            If obj Is Nothing OrElse IsDBNull(obj) Then
                cmd.CommandText = "INSERT INTO [NorvivexCo].[dbo].[OfflineRecordServers] ([ServerName],[UserName],[Password],[OfflineProcessShare],[IsActive],[iType],[THWPath],[iConnectionType],[ServerIP]) VALUES( @name,'Administrator',1,100,0,2,'C:\NorvivexCo\NorvivexRecorderSetup\',1,'127.0.0.1')"
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک رکوردر دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function DelRecorder(ByVal recordserverid As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serverid", recordserverid)
            cmd.CommandText = "Select CardId from OfflineCard where RecordServerId = @serverid"
            Dim obj As Object = Nothing
            obj = cmd.ExecuteScalar
            If obj Is Nothing OrElse IsDBNull(obj) Then
                cmd.CommandText = "Delete From offlinerecordservers Where ServerId = @serverid"
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این رکوردر دارای کارت است و قابل حذف شدن نیست"
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Sets the stored user name for one recorder server, with Nothing saved as an empty string.
    ''' </summary>
    Public Function SetRecorderUserName(ByVal Recorderid As Integer, ByVal username As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@username", If(username, String.Empty))
            cmd.CommandText = " Update OfflineRecordServers set [UserName] = @username Where ServerID = " + Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Stores the password through a bound parameter, with Nothing saved as an empty string.
    ''' </summary>
    Public Function SetRecorderPassword(ByVal Recorderid As Integer, ByVal password As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@password", If(password, String.Empty))
            cmd.CommandText = " Update OfflineRecordServers set [Password] = @password Where ServerID = " + Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Updates the THWPath column for one server. The path is bound as a parameter, so backslashes
    ''' and quotes need no escaping.
    ''' </summary>
    Public Function ChangeRecorderPath(ByVal Recorderid As Integer, ByVal path As String) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@path", If(path, String.Empty))
            cmd.CommandText = " Update OfflineRecordServers set [THWPath] = @path Where ServerID = " + Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' isactive is put inside quotes, so SQL Server gets a string literal such as '1' and converts
    ''' it to the column's type.
    ''' </summary>
    Public Function ChangeRecorderActivition(ByVal Recorderid As Integer, ByVal isactive As Integer) As String

        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.CommandText = " Update OfflineRecordServers set [IsActive] = '" + isactive.ToString + "' Where ServerID = " + Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
