' NorvivexSecurityManager.TUserInfo (missing from the first commit): one user of the contact manager and the
' rights read from tblSecurityObjects, written from its callers (023's frmSetting, 026, 027).
Public Class TUserInfo
    Public iId As Integer
    Public iLevel As Integer
    Public sUserName As String = ""
    Public sPassword As String = ""
    ''' <summary>"server~card~channel tag~TRUE|..." as 023's GetChannelsAccess writes it.</summary>
    Public sChannelAccess As String = ""
    ''' <summary>"cartable id~read~edit~delete~play|..." as 023's GetCartabldAccess writes it.</summary>
    Public sCartableAccess As String = ""
    ''' <summary>The user's CHANNELID rows: ServerName, CardNum, iObjectId (the channel number), iAccessLevel, ChannelID.</summary>
    Public tbChannels As DataTable

    Public bAccessToAddCartable As Boolean
    Public bAccessToChangePassword As Boolean
    Public bAccessToCreateUser As Boolean
    Public bAccessToDCC As Boolean
    Public bAccessToDFax As Boolean
    Public bAccessToDPhoneBook As Boolean
    Public bAccessToDRecordsList As Boolean
    Public bAccessToHardwareMaintenance As Boolean
    Public bAccessToLogFile As Boolean
    Public bAccessToOnlinePlay As Boolean
    Public bAccessToPCC As Boolean
    Public bAccessToPFax As Boolean
    Public bAccessToPRecordsList As Boolean
    Public bAccessToProgramFolder As Boolean
    Public bAccessToRCC As Boolean
    Public bAccessToRemoveUser As Boolean
    Public bAccessToRFax As Boolean
    Public bAccessToRLStatus As Boolean
    Public bAccessToRPhoneBook As Boolean
    Public bAccessToRRecordsList As Boolean
    Public bAccessToSCC As Boolean
    Public bAccessToServiceMonitoring As Boolean
    Public bAccessToSetting As Boolean
    Public bAccessToSFax As Boolean
    Public bAccessToSRecordsList As Boolean
    Public bAccessToWCC As Boolean
    Public bAccessToWebSetting As Boolean
    Public bAccessToWFax As Boolean
    Public bAccessToWPhoneBook As Boolean
    Public bAccessToWRecordsList As Boolean
    Public bAccessToIconWindows As Boolean
End Class
