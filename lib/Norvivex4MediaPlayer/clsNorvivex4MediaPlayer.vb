Imports System.Globalization

' Norvivex4MediaPlayer.clsNorvivex4MediaPlayer (missing from the first commit): the contact manager's player of a
' recorded call, written from its caller (026's frmMapper). Init finds the call's recording on the archive server
' (clsFileInfo), writes the play into the user's played log and marks the call played, then plays it in frmPlayer.
Public Class clsNorvivex4MediaPlayer
    Private m_frmPlayer As frmPlayer

    ''' <summary>
    ''' sQuery is "SELECT CallId FROM table ...|table": the first call that the SELECT gives is played.
    ''' </summary>
    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)
        Dim sParts() As String = sQuery.Split("|"c)
        Dim sPath As String
        Dim iDuration As Integer
        Using cn As New SqlConnection(sConnectionString)
            cn.Open()
            Dim cmd As New SqlCommand(sParts(0), cn)
            Dim oCallId As Object = cmd.ExecuteScalar()
            If oCallId Is Nothing Then Return
            ' The recording's path as 026 lists it: location folders, server, card and channel, file name and type.
            cmd.CommandText = "SELECT l.[DBFolderName] + l.[ArchiveFolderName] + '\' + rs.[ServerName] + '\card' + ltrim(str(l.CardNum)) + 'channel' + ltrim(str(l.ChannelNum)) + '\' + i.[FileName] + " &
                "CASE i.SaveType WHEN 0 THEN '.BIN' WHEN 1 THEN '.BIN' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' ELSE '.WAV' END AS Path, i.[Duration] " &
                "FROM [" & sParts(1) & "] i INNER JOIN OfflineLocation l ON i.[LocationID] = l.[LocationID] INNER JOIN OfflineRecordServers rs ON i.[RecordServerID] = rs.[ServerId] WHERE i.[CallId] = @CallId"
            cmd.Parameters.AddWithValue("@CallId", oCallId.ToString)
            Using dr As SqlDataReader = cmd.ExecuteReader()
                If Not dr.Read() Then Return
                sPath = clsFileInfo.GetFilePath(dr("Path").ToString)
                iDuration = If(IsDBNull(dr("Duration")), 0, dr("Duration"))
            End Using
            If clsFileInfo.CheckFileExtension(sPath) = enmFileInfo.MainFolder AndAlso Not clsFileInfo.GetAccess() Then
                MsgBox("No access to the archive server!", MsgBoxStyle.Critical)
                Return
            End If
            If clsFileInfo.CheckMp3(sPath) = enmFileInfo.NotFound Then
                MsgBox("This file does not exist in wav or mp3 format!", MsgBoxStyle.Critical)
                Return
            End If
            Dim p As New PersianCalendar
            cmd.CommandText = "INSERT INTO [tblPlayLog] ([chSystemUserName], [chUserName], [iUserId], [chIP], [CallId], [chDateP], [chDateG], [chTime], [bProfPlay], [iProjectCd], [iType], [chComment]) " &
                "VALUES (@SystemUserName, (SELECT [NickName] FROM [User] WHERE [Id] = @UserId), @UserId, @IP, @CallId, @DateP, @DateG, @Time, 0, 1, 0, '')"
            cmd.Parameters.AddWithValue("@SystemUserName", Environment.UserName)
            cmd.Parameters.AddWithValue("@UserId", iUserId)
            cmd.Parameters.AddWithValue("@IP", Net.Dns.GetHostAddresses(Net.Dns.GetHostName()).Select(Function(a) a.ToString).DefaultIfEmpty("127.0.0.1").First())
            cmd.Parameters.AddWithValue("@DateP", p.GetYear(Now).ToString & "/" & p.GetMonth(Now).ToString("00") & "/" & p.GetDayOfMonth(Now).ToString("00"))
            cmd.Parameters.AddWithValue("@DateG", Now.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture))
            cmd.Parameters.AddWithValue("@Time", Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture))
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE [" & sParts(1) & "] SET [Played] = 1 WHERE [CallId] = @CallId"
            cmd.ExecuteNonQuery()
        End Using
        If m_frmPlayer Is Nothing OrElse m_frmPlayer.IsDisposed Then m_frmPlayer = New frmPlayer
        m_frmPlayer.Play(sPath, iDuration)
    End Sub
End Class
