' Opens the settings dialog for a user and reports how it closed. Init runs first: it stores the
' connection string, creates the shared frmSetting.m_uc security manager and initialises cartable
' management. Main then shows the form through the lazily rebuilt SettingForm property. The form's
' reconnect request is passed on to this class's own listeners.
Imports EvteTix.frmSetting
Imports System.Data.SqlClient


Public Class clsNorvivexSettingManagement

    ''' <summary>
    ''' WithEvents lets the Handles clause below follow whichever form instance is currently
    ''' assigned, including ones the property creates.
    ''' </summary>
    Private WithEvents m_SettingForm As frmSetting
    Public Property SettingForm() As frmSetting
        Get
            If m_SettingForm Is Nothing OrElse m_SettingForm.IsDisposed Then
                m_SettingForm = New frmSetting()
            End If
            Return m_SettingForm
        End Get
        Set(ByVal Value As frmSetting)
            m_SettingForm = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns "OK" when the dialog closes with OK, "" for any other result, and Nothing after
    ''' showing an exception message.
    ''' </summary>
    Public Function Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String) As String
        Try
            Init(sConnectionString, iUserId, sPassword)
            If SettingForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Main = "OK"
            Else
                Main = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function
    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String)

        Try
            NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
            ' Each Init replaces the shared security manager with a new one, which clsMain.Main
            ' later reads.
            frmSetting.m_uc = New NorvivexSecurityManager.clsSecurityManager()
            frmSetting.m_uc.InitUsers(iUserId)

            Dim _norvivex4cart As New Norvivex4CartableManagement.clsNorvivex4CartableManagement
            _norvivex4cart.Init(sConnectionString, iUserId, sPassword, "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
    Public Event OnWantToReconnectToTC(ByVal sServer As String)
    ''' <summary>
    ''' Passes the server name through unchanged to subscribers of this class's event.
    ''' </summary>
    Private Sub m_SettingForm_OnWantToReconnectToTC(ByVal sServer As String) Handles m_SettingForm.OnWantToReconnectToTC
        RaiseEvent OnWantToReconnectToTC(sServer)
    End Sub
End Class
