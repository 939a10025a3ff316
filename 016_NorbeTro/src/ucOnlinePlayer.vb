' Wraps a channel receiver and a playback object behind start/stop calls, and keeps a player
' window in step with them. StartOnlinePlay builds both objects, enables the connection, starts
' playback and shows the window. StopOnlinePlay reverses this. Errors from the window or from
' either call come out through the single OnError event.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Public Class ucOnlinePlayer
    Public m_play As clsOnlinePlay
    Public m_Client As clsChannelClient

    Private WithEvents m_OnlinePlayerForm As frmPlayer

    ''' <summary>
    ''' Points to the most recently constructed instance, because every constructor overwrites it.
    ''' </summary>
    Public Shared this As ucOnlinePlayer

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        this = Me
    End Sub

#Region "Events 内部事件处理函数"
    ''' <summary>
    ''' Passes the player window's errors on as this control's own OnError.
    ''' </summary>
    Private Sub m_OnlinePlayerForm_OnError(ByVal sError As String) Handles m_OnlinePlayerForm.OnError
        RaiseEvent OnError(sError)
    End Sub
#End Region

#Region "Events 事件定义"
    Public Event OnStartOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer)
    Public Event OnStopOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer)
    Public Event OnError(ByVal sError As String)
#End Region

#Region "Methods 公共接口"
    Private Property OnlinePlayerForm() As frmPlayer
        Get
            ' Recreates the window when it was never made or has been disposed, so the later Show
            ' and Hide calls never reach a disposed form.
            If m_OnlinePlayerForm Is Nothing OrElse m_OnlinePlayerForm.IsDisposed Then
                m_OnlinePlayerForm = New frmPlayer
            End If
            Return m_OnlinePlayerForm
        End Get
        Set(ByVal value As frmPlayer)
            m_OnlinePlayerForm = value
        End Set
    End Property

    ''' <summary>
    ''' Plays a channel's raw PCM from sServer:iPort: its receiver feeds the playback thread, and the player
    ''' window shows the buffer. A channel already playing is stopped first.
    ''' </summary>
    Public Sub StartOnlinePlay(ByVal sServer As String, ByVal iPort As Integer, ByVal nCardNum As Integer, ByVal nChannelNum As Integer)
        Try
            If m_play IsNot Nothing Then StopOnlinePlay()
            m_Client = New clsChannelClient(iPort, sServer, CStr(nCardNum), CStr(nChannelNum))
            ' The playback object is given the client and this control's window handle before the
            ' connection is enabled.
            m_play = New clsOnlinePlay(iPort, m_Client, Me.Handle)
            m_Client.EnableConnection(True) = True
            m_play.StartPlay()
            OnlinePlayerForm.Show()
            RaiseEvent OnStartOnlinePlay(sServer, nCardNum, nChannelNum, iPort)
        Catch ex As Exception
            ' The method name is appended with no separator, and the exception never reaches the
            ' caller.
            RaiseEvent OnError(ex.Message & "StartOnlinePlay")
        End Try
    End Sub

    ''' <summary>
    ''' Stops the receiver and the playback thread of the channel playing, and hides the player window.
    ''' </summary>
    Public Sub StopOnlinePlay()
        Try
            ' Does nothing when nothing is playing, so repeated stops are harmless.
            If m_play Is Nothing Then Return
            m_Client.EnableConnection(True) = False
            m_play.StopPlay()
            m_play = Nothing
            OnlinePlayerForm.Hide()
            ' m_Client is still set here, so its fields can be read. The card and channel strings
            ' came from CStr of integers, so CInt turns them back.
            RaiseEvent OnStopOnlinePlay(m_Client.m_sServer, CInt(m_Client.m_sCard), CInt(m_Client.m_sChannel), m_Client.port)
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "StopOnlinePlay")
        End Try
    End Sub


#End Region

End Class
