' Starts the call center mapper. Init stores the connection string, opens the text log and chooses
' the archive server name. It then sets up the user's channel security, loads one call center
' message by ID, copies the mapper form's settings into shared fields and hands the message to the
' form. Main runs Init and then shows that form modally. clsOfflineCallInfo reads the shared
' fields, including m_usr and the table name.
Imports NorvivexSecurityManager
Imports NorvivexClientLogMgr

Public Class clsZalreLio

    Public Shared m_usr As clsSecurityManager
    Public Shared m_strCallInfoTable As String
    Public Shared m_iCallCenterShift As Integer
    Public Shared m_bDecodeFSK As Boolean
    Public Shared m_strShowingColumn As String
    Public Shared m_strQuery As String
    Public Shared m_SqlServerName As String
    Public Shared m_ArchiveServerName As String
    Public Shared m_LogMgr As clsMain.clsTextLogManager
    Private m_mapperform As frmMapper

    Public Property MapperForm() As frmMapper
        Get
            ' Recreates the form when it is missing or disposed, so Init and Main work on one
            ' instance until it is disposed.
            If m_mapperform Is Nothing OrElse m_mapperform.IsDisposed Then
                m_mapperform = New frmMapper
            End If
            Return m_mapperform
        End Get
        Set(ByVal value As frmMapper)
            m_mapperform = value
        End Set
    End Property

    Public Sub Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)
        Init(sConnectionString, iUserId, sPassword, sQuery)
        MapperForm.ShowDialog()
    End Sub

    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)
        ' This is set first so every later connection through the helper uses this string.
        clsSQLConnection.sConnectionString = sConnectionString
        ' If this fails, m_LogMgr stays Nothing and AddLog drops messages without error.
        Try
            Dim MyLogManager As New NorvivexClientLogMgr.clsMain
            m_LogMgr = MyLogManager.Main(clsMain.GetApplicationPath, "NorvivexCallCenterMapper.log")
        Catch ex As Exception
        End Try


        Dim SettingMan As New NorvivexCoDataBaseManagement.clsNorvivexOfflineGeneralSetting

        Dim GSet As NorvivexCoDataBaseManagement.clsNorvivexOfflineGeneralSetting.TGeneralSetting = SettingMan.GetGeneralSetting(sConnectionString)

        Dim SqlConStringBuilder As SqlClient.SqlConnectionStringBuilder = New SqlClient.SqlConnectionStringBuilder(sConnectionString)
        m_SqlServerName = SqlConStringBuilder.DataSource
        ' When bUseIP is set, the server's IP is used instead of its name.
        If GSet.bUseIP Then
            m_ArchiveServerName = GSet.ServerIP
        Else
            m_ArchiveServerName = GSet.ServerName
        End If
        m_usr = New clsSecurityManager
        m_usr.InitUsers(iUserId)
        m_strQuery = sQuery
        ' The whole of sQuery becomes one MessageID literal with single quotes doubled, so a'b
        ' becomes N'a''b' and Nothing becomes N''.
        m_strQuery = "SELECT MessageID, RawMessage, Status, ServerName, StartDate, StartTime, Ext, Co, Direction, CallNumber, CallerID, Ring, Duration, IsInternal, IsTransfer, IsNotAnswer, IsDeleted, PhoneBookId, PhoneBookName, RelatedID, CallID, Pals, Comment FROM         CallCenterMessage Where MessageID = N'" & If(m_strQuery, "").Replace("'", "''") & "'"

        Dim mesData As New NorvivexCoDataBaseManagement.clsCallCenterMassage
        Dim CallCenterMessage As NorvivexCoDataBaseManagement.clsCallCenterMassage.TCallCenterMessage = mesData.GetMessageInfo(sConnectionString, m_strQuery)
        ' If reading the settings fails, the error is logged and the remaining shared values keep
        ' their defaults (False, Nothing or 0).
        Try
            MapperForm.UcSettingManagement1.ConnectionString = sConnectionString
            MapperForm.UcSettingManagement1.UserId = iUserId
            ' The first read loads the user's settings; the others read what it loaded.
            m_bDecodeFSK = MapperForm.UcSettingManagement1.DecodeFsk(False)
            m_strCallInfoTable = MapperForm.UcSettingManagement1.CallInfoTableName(True)
            ' The search reads the call table under clsOfflineCallInfo's name.
            clsOfflineCallInfo.m_CallInfo = m_strCallInfoTable
            m_iCallCenterShift = MapperForm.UcSettingManagement1.CallCenterMaxDiffer(True)
            m_strShowingColumn = MapperForm.UcSettingManagement1.ShowingElement(True)
        Catch ex As Exception
            AddLog(ex.Message, "clsZalreLio.Init")
        End Try
        ' The search starts once the settings it reads are in place.
        MapperForm.Init(CallCenterMessage)

    End Sub

    ''' <summary>
    ''' Any failure, including an unset m_LogMgr, is caught so logging never throws into callers.
    ''' For example, AddLog("x", "Init") writes "x in Init" as a warning.
    ''' </summary>
    Public Shared Sub AddLog(ByVal sError As String, ByVal sSource As String)
        Try
            m_LogMgr.AddLog(sError & " in " & sSource, clsMain.enmLogType.Warning)
        Catch ex As Exception

        End Try
    End Sub

End Class
