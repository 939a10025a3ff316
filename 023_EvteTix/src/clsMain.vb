' Points the shared security connection at the given database, loads the user's accesses into the
' shared frmSetting.m_uc, logs the settings form in and stores the server name taken from the
' connection string. The three-argument Main then shows the form modally. The two-argument
' overload does the same setup and returns without showing anything. Both rely on frmSetting.m_uc
' having been created beforehand.
Imports SelreDor
Imports System


Public Class clsMain

    Private m_Settingform As frmSetting
    ''' <summary>
    ''' A new frmSetting is built whenever the held one is Nothing or disposed, so callers never
    ''' receive a disposed form.
    ''' </summary>
    Public Property SettingForm() As frmSetting
        Get
            If m_Settingform Is Nothing OrElse m_Settingform.IsDisposed Then
                m_Settingform = New frmSetting()
            End If
            Return m_Settingform
        End Get
        Set(ByVal Value As frmSetting)
            m_Settingform = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns only the server part, e.g. "data source=testserver1; initial catalog=elririx" gives
    ''' "testserver1"; a malformed string throws ArgumentException.
    ''' </summary>
    Private Function GetServerName(ByVal sconnectionString As String) As String
        Dim ConStringBuilder As New SqlClient.SqlConnectionStringBuilder(sconnectionString)
        Return ConStringBuilder.DataSource
    End Function
    Public Sub Main(ByVal iUserId As Integer, ByVal sConnectionString As String, ByVal sPassword As String)
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
        ' Expects frmSetting.m_uc to be set already, as clsNorvivexSettingManagement.Init does.
        frmSetting.m_uc.InitUsers(iUserId)
        ' The current m_UserInfo is passed in and replaced by the result, with the numeric id
        ' converted to a string by CStr.
        frmSetting.m_uc.m_UserInfo = frmSetting.m_uc.GetUserAccesses(CStr(iUserId), frmSetting.m_uc.m_UserInfo)
        SettingForm.LogIn()
        ' GetServerName throws on a malformed string, so a bad connection string stops Main here,
        ' after LogIn and before the dialog opens.
        frmSetting.SqlServerName = GetServerName(sConnectionString)
        SettingForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Performs the same setup as the other overload but never shows the dialog.
    ''' </summary>
    Public Sub Main(ByVal iUserId As Integer, ByVal sConnectionString As String)
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
        frmSetting.m_uc.InitUsers(iUserId)
        frmSetting.m_uc.m_UserInfo = frmSetting.m_uc.GetUserAccesses(CStr(iUserId), frmSetting.m_uc.m_UserInfo)
        SettingForm.LogIn()
        frmSetting.SqlServerName = GetServerName(sConnectionString)
    End Sub
End Class
