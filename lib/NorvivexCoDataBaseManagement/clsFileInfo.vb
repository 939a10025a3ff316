''' <summary>
''' Where a recording file was found (CheckMp3) or lies (CheckFileExtension).
''' </summary>
Public Enum enmFileInfo
    NotFound
    Wav
    Mp3
    MainFolder
    LocalFolder
End Enum

' NorvivexCoDataBaseManagement.clsFileInfo (missing from the first commit): the recording files on the archive server
' of the general settings, written from its callers (026's frmMapper, the media player). A share path of that server
' is read here through MSIAuthentication's share folders.
Public Class clsFileInfo
    ''' <summary>
    ''' A recording's path as this machine reaches it: on the archive server's admin share (D:\Rec\a.wav gives
    ''' \\server\D$\Rec\a.wav), unchanged when it is a share path already or the archive server is this machine.
    ''' </summary>
    Public Shared Function GetFilePath(ByVal sPath As String) As String
        Dim sServer As String = ArchiveServer()
        If sPath.StartsWith("\\") OrElse sPath.IndexOf(":\") <> 1 OrElse sServer.Length = 0 OrElse
           String.Equals(sServer, Environment.MachineName, StringComparison.OrdinalIgnoreCase) OrElse sServer.ToUpper = "(LOCAL)" Then Return sPath
        Return "\\" & sServer & "\" & sPath.Substring(0, 1) & "$" & sPath.Substring(2)
    End Function

    ''' <summary>
    ''' MainFolder when the file lies on the archive server's share, which needs the log-on (GetAccess) first.
    ''' </summary>
    Public Shared Function CheckFileExtension(ByVal sPath As String) As enmFileInfo
        Return IIf(sPath.StartsWith("\\"), enmFileInfo.MainFolder, enmFileInfo.LocalFolder)
    End Function

    ''' <summary>
    ''' The log-on to the archive server with the archive user of the general settings.
    ''' </summary>
    Public Shared Function GetAccess() As Boolean
        Dim gs As New MSITelsaCoDBMng.clsGeneralSetting(clsSQLConnection.sConnectionString)
        Return MSIAuthentication.clsAuthentication.IsAuthenticated(ArchiveServer(), gs.GetStrValue_WithoutEncription(clsGeneralSetting.m_cArchiveUserName, 1),
                                                                   gs.GetStrValue_WithEncription(clsGeneralSetting.m_cArchivePassword, 1))
    End Function

    ''' <summary>
    ''' The recording as a file here: the file itself, else the MP3 that the archive made of it; sPath becomes that file.
    ''' </summary>
    Public Shared Function CheckMp3(ByRef sPath As String) As enmFileInfo
        Dim sLocal As String = MSIAuthentication.clsAuthentication.GetLocalPath(sPath)
        If Not IO.File.Exists(sLocal) Then sLocal = IO.Path.ChangeExtension(sLocal, ".MP3")
        If Not IO.File.Exists(sLocal) Then Return enmFileInfo.NotFound
        sPath = sLocal
        Return IIf(IO.Path.GetExtension(sLocal).ToUpper = ".MP3", enmFileInfo.Mp3, enmFileInfo.Wav)
    End Function

    Private Shared Function ArchiveServer() As String
        Dim gs As clsNorvivexOfflineGeneralSetting.TGeneralSetting = New clsNorvivexOfflineGeneralSetting().GetGeneralSetting(clsSQLConnection.sConnectionString)
        Return IIf(gs.bUseIP, gs.ServerIP, gs.ServerName)
    End Function
End Class
