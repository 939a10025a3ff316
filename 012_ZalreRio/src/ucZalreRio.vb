''' <summary>
''' A user control that wraps one clsASClient connection to the server named by ServerName and
''' exposes its queries and settings to a host form. Setting IsConnected to True builds a fresh
''' client, handing it this control, and enables its connection, command and message flags; nearly
''' every other member forwards to that client, returning a fixed "Not Connected" text when no
''' client exists or "UnKnown" when the call throws. The public Raise methods post to the form in
''' prt with BeginInvoke, so the private cb_ handlers run on that form's thread and re-raise the
''' public events there. The control also handles its own state event: a disconnect while Retry is
''' on shows a reconnect form.
''' </summary>
Public Class ucZalreRio

    ''' <summary>
    ''' Shared reference set by every constructor call, so with several instances it points at the
    ''' last one built.
    ''' </summary>
    Public Shared this As ucZalreRio
    Private m_Client As clsASClient
    ''' <summary>
    ''' Form whose BeginInvoke carries all three Raise methods; it must be assigned before any of
    ''' them is called, because while it is Nothing the call throws, the catch swallows it and the
    ''' event is lost.
    ''' </summary>
    Public prt As Form
    Private m_ReconnectForm As frmReconnect
    ''' <summary>
    ''' Creates the reconnect form on first use and again once the previous one is disposed, because
    ''' a disposed form cannot be shown a second time.
    ''' </summary>
    Public Property ReconnectForm As frmReconnect
        Get
            If m_ReconnectForm Is Nothing OrElse m_ReconnectForm.IsDisposed Then m_ReconnectForm = New frmReconnect
            Return m_ReconnectForm
        End Get
        Set(ByVal value As frmReconnect)
            m_ReconnectForm = value
        End Set
    End Property

    ''' <summary>
    ''' Raised by cb_OnConnectionStateChanged and by the Retry setter, and handled by this control
    ''' itself in ucZalreRio_OnConntionStateChanged as well as by any host listener.
    ''' </summary>
    Public Event OnConntionStateChanged(ByVal state As ConnectionStateType, ByVal iCount As Integer)
    Public Event OnEvent(ByVal eventType As EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, sAdditionalInfo As String, ByVal sOthers As String)
    Public Event OnMessage(ByVal msgType As enmMsgType, ByVal sMsg As String)

    ''' <summary>
    ''' Read only when IsConnected is set to True, so a new ServerName has no effect on an existing
    ''' client until IsConnected is set again.
    ''' </summary>
    Dim m_sServerName As String = "LocalHost"
    Dim m_bIsConnected As Boolean = False
    Dim m_bRetry As Boolean = True
    Public Property ServerName() As String
        Get
            Return m_sServerName
        End Get
        Set(ByVal value As String)
            m_sServerName = value
        End Set
    End Property
    ''' <summary>
    ''' Reports True only when a client exists and its EnableConnection flag is set.
    ''' </summary>
    Public Property IsConnected() As Boolean
        Get
            If m_Client Is Nothing Then Return False
            Return m_Client.EnableConnection
        End Get
        Set(ByVal value As Boolean)
            ' The setter always stops and drops any current client first, so setting True while
            ' connected rebuilds the client with the current ServerName, and setting False leaves
            ' m_Client Nothing, after which every forwarding member returns the "Not Connected"
            ' text.
            If m_Client IsNot Nothing Then
                m_Client.EnableConnection = False
                m_Client.EnableCommands = False
                m_Client.EnableMsg = False
                m_Client = Nothing
            End If
            If value Then
                ' The client is given this control, which is how it can reach the public Raise
                ' methods and SendCommand targets.
                m_Client = New clsASClient(m_sServerName, Me)
                m_Client.EnableConnection = True
                m_Client.EnableCommands = True
                m_Client.EnableMsg = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Controls whether a disconnect opens the reconnect form.
    ''' </summary>
    Public Property Retry() As Boolean
        Get
            Return m_bRetry
        End Get
        Set(ByVal value As Boolean)
            m_bRetry = value
            ' Turning Retry off raises DisConnected with count 0 directly on the caller's thread,
            ' not through prt; since m_bRetry is already False, the control's own handler shows no
            ' reconnect form, while host listeners still see a disconnect.
            If Not value Then
                RaiseEvent OnConntionStateChanged(ConnectionStateType.DisConnected, 0)
            End If
        End Set
    End Property


    Public ReadOnly Property About() As String
        Get
            Try
                ' Same pattern as the members below: a missing client gives the instruction text,
                ' and any exception from the client gives "UnKnown" instead of reaching the
                ' caller.
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.About
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Default property, so a caller can write control(recorder, card, channel, dtmf, reference)
    ''' without naming it; the five strings go to the client unchanged.
    ''' </summary>
    Default Public ReadOnly Property UserDTMF(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String, ByVal sRefrence As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.UserDTMF(sRecorder, sCard, sChannel, sDTMF, sRefrence)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public Function GetVoxSensitivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Try
            If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
            Return m_Client.GetVoxSensivity(sServer, sCardid, sChannelId)
        Catch ex As Exception
            Return "UnKnown"
        End Try
    End Function

    ''' <summary>
    ''' Unlike the getters, this reports failure through OnMessage as Report instead of returning
    ''' it: a missing client, an exception, or a reply lacking "SUCCESS" all end in the catch.
    ''' </summary>
    Public Sub SetVoxSensitivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sVar As String, ByVal sAvg As String)
        Try
            If m_Client Is Nothing Then Throw New Exception("Not Connected(please speciy ServerName='yourserver' and IsConnected=true)")
            Dim sRes = m_Client.SetVoxSensivity(sServer, sCardid, sChannelId, sVar, sAvg)
            ' The check is case-insensitive, so a reply such as "Set success" becomes "SET
            ' SUCCESS" and passes, while "Error 5" is raised as a message with that reply as its
            ' text.
            If Not sRes.ToUpper.Contains("SUCCESS") Then Throw New Exception(sRes)
        Catch ex As Exception
            RaiseOnMessage(enmMsgType.Report, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A read-only property whose getter sends a setting to the client, so every read repeats the
    ''' request and returns the client's reply string.
    ''' </summary>
    Public ReadOnly Property SetSlienceTimeOut(ByVal sServer As String, sCardid As String, sChannelId As String, sSlienceTimeOut As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.SetSlienceTimeOut(sServer, sCardid, sChannelId, sSlienceTimeOut)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property OnlineInfo(ByVal sServer As String, sCardid As String, sChannelId As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.OnlineInfo(sServer, sCardid, sChannelId)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Also sends a change on each read; the reply text is returned as is.
    ''' </summary>
    Public ReadOnly Property SetDisWatcher(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.SetDisWatcher(sServer, sCardid, sChannelId, sMode)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns whatever string the client produces for the given server; no parsing happens here.
    ''' </summary>
    Public ReadOnly Property CardsList(ByVal sServer As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.CardsList(sServer)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property AllChannelsStatus(ByVal sServer As String, ByVal sCardNum As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.AllChannelStatus(sServer, sCardNum)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property CardSetting(ByVal sServer As String, ByVal sCardid As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.CardSetting(sServer, sCardid)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property ChannelSetting(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.ChannelSetting(sServer, sCardid, sChannelId)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property


    Public ReadOnly Property CardInfo(ByVal sServer As String, ByVal sCardid As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.CardInfo(sServer, sCardid)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Like SetSlienceTimeOut, each read forwards the mode to the client and returns its reply.
    ''' </summary>
    Public ReadOnly Property SetSaveMode(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.SetSaveMode(sServer, sCardid, sChannelId, sMode)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property Setting(ByVal sServer As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.Setting(sServer)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' This and the following members up to RINGPATTERNCOUNT take a server and a value string and
    ''' pass both straight to the client method of the same name, returning its reply.
    ''' </summary>
    Public ReadOnly Property FlashTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.FlashTime(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property UsbWatcher(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.UsbWatcher(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property ClearStateTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.ClearStateTimeOut(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property CidTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.CidTimeOut(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property MaxRecordTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.MaxRecordTime(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property NumberClearTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.NumberClearTimeOut(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property OfflineDetection(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.OfflineDetection(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property Stereo(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.Stereo(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property ResetMSPTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.ResetMSPTime(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property REALIGHNTIME(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.REALIGHNTIME(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property RINGPATTERNCOUNT(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.RINGPATTERNCOUNT(sServer, sNewValue)
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The only forwarding query with no server argument.
    ''' </summary>
    Public ReadOnly Property ServersStatus() As String
        Get
            Try
                If m_Client Is Nothing Then Return "Not Connected(please speciy ServerName='yourserver' and IsConnected=true)"
                Return m_Client.ServersStatus
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Runs on prt's thread once BeginInvoke dispatches _dlgOnMessage, so OnMessage handlers can
    ''' touch UI controls.
    ''' </summary>
    Private Sub cb_OnMessage(ByVal msgType As enmMsgType, ByVal sMsg As String)
        RaiseEvent OnMessage(msgType, sMsg)
    End Sub

    Private Sub cb_OnEvent(ByVal eventType As EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String)
        RaiseEvent OnEvent(eventType, ServerName, nCardNum, nChannelNum, ChannelName, sInfo, sAdditionalInfo, sOthers)
    End Sub

    ''' <summary>
    ''' Swaps the globe image by state; a failure setting it is ignored so the public event below is
    ''' still raised.
    ''' </summary>
    Private Sub cb_OnConnectionStateChanged(ByVal state As ConnectionStateType, ByVal icount As Integer)
        Try
            If state = ConnectionStateType.Connected Then
                Me.BackgroundImage = My.Resources.Globe_Connected_48x48
            Else
                Me.BackgroundImage = My.Resources.Globe_Disconnect_48x48
            End If
        Catch ex As Exception
        End Try

        ' Raising here also triggers this control's own reconnect handler on a DisConnected state.
        RaiseEvent OnConntionStateChanged(state, icount)
    End Sub


    ''' <summary>
    ''' Callers may omit everything but the event type; card and channel then default to -1 and the
    ''' server name to "ARCHIVESERVER".
    ''' </summary>
    Public Sub RaiseOnEvent(ByVal eventType As EventType, Optional ByVal ServerName As String = "ARCHIVESERVER", Optional ByVal nCardNum As Short = -1, Optional ByVal nChannelNum As Short = -1, Optional ByVal ChannelName As String = "", Optional ByVal sInfo As String = "", Optional ByVal sAdditionalInfo As String = "", Optional ByVal sOthers As String = "")
        ' The lock serializes posts of the same kind from several threads; it covers only queuing
        ' the call, since BeginInvoke returns without waiting for cb_OnEvent to run.
        SyncLock (_dlgOnEvent)
            Try
                ' Parameters go in the delegate's declared order; any failure to post, such as prt
                ' being Nothing or its handle not yet created, is swallowed.
                prt.BeginInvoke(_dlgOnEvent, eventType, ServerName, nCardNum, nChannelNum, ChannelName, sInfo, sAdditionalInfo, sOthers)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Also used by SetVoxSensitivity to report errors, so those messages arrive asynchronously on
    ''' prt's thread.
    ''' </summary>
    Public Sub RaiseOnMessage(ByVal msgType As enmMsgType, ByVal sMsg As String)
        SyncLock (_dlgOnMessage)
            Try
                prt.BeginInvoke(_dlgOnMessage, msgType, sMsg)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Entry point for state changes from other threads; the image swap and the public event both
    ''' happen later on prt's thread.
    ''' </summary>
    Public Sub RaiseOnConnectionStateChanged(ByVal state As ConnectionStateType, ByVal iCount As Integer)
        SyncLock (_dlgOnConnectionStateChanged)
            Try
                prt.BeginInvoke(_dlgOnConnectionStateChanged, state, iCount)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub


    ''' <summary>
    ''' Does nothing when no client exists, so commands sent before IsConnected is set are dropped
    ''' without notice.
    ''' </summary>
    Public Sub SendCommand(ByVal sMsg As String)
        If m_Client IsNot Nothing Then
            m_Client.SendCommand(sMsg)
        End If
    End Sub

    ''' <summary>
    ''' Signatures match the cb_ handlers so BeginInvoke can call them with the argument lists built
    ''' in the Raise methods.
    ''' </summary>
    Private Delegate Sub dlgOnMessage(ByVal msgType As enmMsgType, ByVal sMsg As String)
    Private Delegate Sub dlgOnEvent(ByVal eventType As EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String)
    Private Delegate Sub dlgOnConnectionStateChanged(ByVal state As ConnectionStateType, ByVal iCount As Integer)

    Private _dlgOnMessage As dlgOnMessage
    Private _dlgOnEvent As dlgOnEvent
    Private _dlgOnConnectionStateChanged As dlgOnConnectionStateChanged

    ''' <summary>
    ''' Must run before any Raise method, since those lock on and invoke these delegate fields; the
    ''' constructor calls it right after InitializeComponent.
    ''' </summary>
    Private Sub InitDelegates()
        Try
            _dlgOnConnectionStateChanged = New dlgOnConnectionStateChanged(AddressOf cb_OnConnectionStateChanged)
            _dlgOnEvent = New dlgOnEvent(AddressOf cb_OnEvent)
            _dlgOnMessage = New dlgOnMessage(AddressOf cb_OnMessage)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each instance overwrites the shared this reference and builds its three delegates; prt is
    ''' still unset here and must be assigned by the host.
    ''' </summary>
    Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        this = Me
        InitDelegates()

    End Sub

    ''' <summary>
    ''' Stops the client's connection, commands and messages when the control is disposed; the
    ''' reference itself is kept.
    ''' </summary>
    Private Sub ucZalreRio_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If m_Client IsNot Nothing Then
            m_Client.EnableConnection = False
            m_Client.EnableCommands = False
            m_Client.EnableMsg = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the reconnect form only for a DisConnected state while Retry is True, passing the
    ''' current ServerName and the count from the event; any failure creating or showing the form is
    ''' ignored.
    ''' </summary>
    Private Sub ucZalreRio_OnConntionStateChanged(ByVal state As ConnectionStateType, ByVal iCount As Integer) Handles Me.OnConntionStateChanged
        If state = ConnectionStateType.DisConnected AndAlso Me.Retry Then
            Try
                Me.ReconnectForm.Init(ServerName, iCount)
                Me.ReconnectForm.Show()
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
