Imports System.Data.SqlClient

' NorvivexSecurityManager.clsSecurityManager (missing from the first commit): the signed-in user and the rights
' of the contact manager, written from its callers (023's frmSetting, 019's frmMain, 026, 027). Rights are the
' rows of tblSecurityObjects (project TelsacontactManager) in the encoding 023's GetAccessLevel writes: read 1,
' edit 10, delete 100, play 1000, remove user 10000, create user 100000, setting and online play 10000000; the
' single switches store 1 for yes and 2 for no. An Administrator-level user has every right.
Public Class clsSecurityManager
    Public Enum enmSecurityUserLevel
        Guest = 0
        Limited = 1
        Administrator = 2
        Custom = 3
    End Enum

    Private Const m_cProject As String = "TelsacontactManager"
    Public m_UserInfo As New TUserInfo
    Public sUserName As String = ""
    Dim m_cn As SqlConnection
    Dim m_sql As New clsSQLConnection

    Public Sub InitUsers(ByVal iUserId As Integer)
        m_UserInfo = GetUserAccesses(iUserId.ToString, New TUserInfo)
        sUserName = m_UserInfo.sUserName
    End Sub

    ''' <summary>
    ''' Fills tu with the user's name, level, rights, cartable access and channel rows; tu is returned as given
    ''' when the user or the database cannot be read.
    ''' </summary>
    Public Function GetUserAccesses(ByVal sUserId As String, ByVal tu As TUserInfo) As TUserInfo
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return tu
            Dim da As New SqlDataAdapter("SELECT [Id], [NickName], [iLevel] FROM [User] WHERE [Id] = @Id", m_cn)
            da.SelectCommand.Parameters.AddWithValue("@Id", CInt(sUserId))
            Dim dtUser As New DataTable
            da.Fill(dtUser)
            If dtUser.Rows.Count = 0 Then Return tu
            tu.iId = dtUser.Rows(0)("Id")
            tu.sUserName = dtUser.Rows(0)("NickName").ToString
            tu.iLevel = If(IsDBNull(dtUser.Rows(0)("iLevel")), enmSecurityUserLevel.Custom, dtUser.Rows(0)("iLevel"))

            da.SelectCommand.CommandText = "SELECT [chObjectName], [iAccessLevel], [value] FROM [tblSecurityObjects] WHERE [iUserId] = @Id AND [project] = @Project"
            da.SelectCommand.Parameters.AddWithValue("@Project", m_cProject)
            Dim dtObjects As New DataTable
            da.Fill(dtObjects)
            If tu.iLevel = enmSecurityUserLevel.Administrator Then
                For Each f As Reflection.FieldInfo In GetType(TUserInfo).GetFields()
                    If f.FieldType Is GetType(Boolean) Then f.SetValue(tu, True)
                Next
            End If
            For Each row As DataRow In dtObjects.Rows
                Dim iLevel As Integer = If(IsDBNull(row("iAccessLevel")), 0, row("iAccessLevel"))
                Dim sName As String = UCase(row("chObjectName").ToString)
                If sName = "CARTABLS" Then tu.sCartableAccess = row("value").ToString
                If tu.iLevel = enmSecurityUserLevel.Administrator Then Continue For
                Select Case sName
                    Case "RECORDSLIST"
                        tu.bAccessToRRecordsList = Has(iLevel, 1) : tu.bAccessToSRecordsList = tu.bAccessToRRecordsList
                        tu.bAccessToWRecordsList = Has(iLevel, 10) : tu.bAccessToDRecordsList = Has(iLevel, 100) : tu.bAccessToPRecordsList = Has(iLevel, 1000)
                    Case "FAX"
                        tu.bAccessToRFax = Has(iLevel, 1) : tu.bAccessToSFax = tu.bAccessToRFax
                        tu.bAccessToWFax = Has(iLevel, 10) : tu.bAccessToDFax = Has(iLevel, 100) : tu.bAccessToPFax = Has(iLevel, 1000)
                    Case "CC"
                        tu.bAccessToRCC = Has(iLevel, 1) : tu.bAccessToSCC = tu.bAccessToRCC
                        tu.bAccessToWCC = Has(iLevel, 10) : tu.bAccessToDCC = Has(iLevel, 100) : tu.bAccessToPCC = Has(iLevel, 1000)
                    Case "PHONEBOOK"
                        tu.bAccessToRPhoneBook = Has(iLevel, 1) : tu.bAccessToWPhoneBook = Has(iLevel, 10) : tu.bAccessToDPhoneBook = Has(iLevel, 100)
                    Case "SECURITY"
                        tu.bAccessToRemoveUser = Has(iLevel, 10000) : tu.bAccessToCreateUser = Has(iLevel, 100000)
                    Case "SETTING" : tu.bAccessToSetting = Has(iLevel, 10000000)
                    Case "ONLINEPLAY" : tu.bAccessToOnlinePlay = Has(iLevel, 10000000)
                    Case "HARDWAREMAINTENANCE" : tu.bAccessToHardwareMaintenance = (iLevel = 1)
                    Case "RLSTATUS" : tu.bAccessToRLStatus = (iLevel = 1)
                    Case "PROGRAMFOLDER" : tu.bAccessToProgramFolder = (iLevel = 1)
                    Case "WEBSETTING" : tu.bAccessToWebSetting = (iLevel = 1)
                    Case "LOGFILE" : tu.bAccessToLogFile = (iLevel = 1)
                    Case "SERVICEMONITORING" : tu.bAccessToServiceMonitoring = (iLevel = 1)
                    Case "CHANGEPASSWORD" : tu.bAccessToChangePassword = (iLevel = 1)
                    Case "ADDCARTABLE" : tu.bAccessToAddCartable = (iLevel = 1)
                    Case "ICONWINDOW" : tu.bAccessToIconWindows = (iLevel = 1)
                End Select
            Next

            ' The channel number stands as iObjectId: 023 keys its channel tree by server, card and channel number.
            da.SelectCommand.CommandText = "SELECT rs.[ServerName], ca.[CardNum], ch.[ChannelNum] AS iObjectId, o.[iAccessLevel], ch.[ChannelID] " &
                "FROM [tblSecurityObjects] o INNER JOIN [OfflineChannel] ch ON ch.[ChannelID] = o.[iObjectId] " &
                "INNER JOIN [OfflineCard] ca ON ca.[CardID] = ch.[CardID] INNER JOIN [OfflineRecordServers] rs ON rs.[ServerID] = ca.[RecordServerID] " &
                "WHERE o.[iUserId] = @Id AND o.[chObjectName] = 'CHANNELID'"
            tu.tbChannels = New DataTable
            da.Fill(tu.tbChannels)
        Catch ex As Exception
        End Try
        Return tu
    End Function

    Private Shared Function Has(ByVal iLevel As Integer, ByVal iDigit As Integer) As Boolean
        Return (iLevel \ iDigit) Mod 10 = 1
    End Function

    ''' <summary>
    ''' The channels the user may not see, as a condition on the caller's OfflineChannel alias c ("" for none).
    ''' </summary>
    Public Function GetChannels() As String
        Dim sIds As String = ""
        If m_UserInfo.tbChannels IsNot Nothing Then
            For Each row As DataRow In m_UserInfo.tbChannels.Rows
                If Not IsDBNull(row("iAccessLevel")) AndAlso CInt(row("iAccessLevel")) <> 1 Then sIds &= IIf(sIds.Length > 0, ",", "") & CInt(row("ChannelID")).ToString
            Next
        End If
        If sIds.Length = 0 Then Return ""
        Return " And c.[ChannelId] Not In (" & sIds & ") "
    End Function

    ''' <summary>
    ''' Adds the user with its password hashed; sCreated receives "Id~NAME~level".
    ''' </summary>
    Public Function CreateUser(ByVal u As TUserInfo, ByRef sCreated As String) As Boolean
        Dim sResult As String = New clsUsers().Save(u.sUserName, u.sPassword, u.iLevel).ToString
        If Not sResult.Contains("~") Then Return False
        sCreated = sResult
        Return True
    End Function

    ''' <summary>
    ''' The signed-in user's own password, changed only when sOld matches the stored hash.
    ''' </summary>
    Public Function ChangePass(ByVal sOld As String, ByVal sNew As String) As Boolean
        Dim u As New clsUsers
        If Not clsHSA.VerifyHash(sOld, "SHA256", u.GetPassword(m_UserInfo.iId.ToString)) Then Return False
        Return u.Update(sUserName, sNew).Contains("~")
    End Function

    ''' <summary>
    ''' Another user's password, set without the old one by a user who may create users.
    ''' </summary>
    Public Function AdminChangePass(ByVal sUser As String, ByVal sNew As String) As Boolean
        If Not m_UserInfo.bAccessToCreateUser Then Return False
        Return New clsUsers().Update(sUser, sNew).Contains("~")
    End Function

    Public Function GetUserName(ByVal iId As String) As String
        Return New clsUsers().GetUserName(iId)
    End Function
End Class

''' <summary>
''' The levels in [User].iLevel as the contact manager names them; the first four are clsSecurityManager's.
''' </summary>
Public Enum enmSecurityUserLevel
    Guest = 0
    Limited = 1
    Administrator = 2
    Custom = 3
    admin = 2
    user = 1
    accoperators = 3
    supervisor = 4
End Enum
