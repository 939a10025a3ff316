' Keeps a TCP session with a server on CentralizerPort and turns its text protocol into blocking
' request properties and events raised on the parent. Three background threads share the stop flag
' m_bStop. tr_Connect reads socket bytes and hands each decoded chunk to GiveMsg. tr_Msg feeds
' queued chunks to DecodeMsg, which rebuilds '.'-ended messages and routes them to PackEvent,
' PackAnswer or notice handling. tr_Command writes queued command text to the socket.
' Connect(sServer) must be called to start the threads; the constructor only creates them.
Imports System.Threading
Imports System.IO

Public Class clsASClient
    Implements IDisposable

    ''' <summary>
    ''' Receives every connection-state change, event and raw message this client raises.
    ''' </summary>
    Private m_parent As ucZalreRio

    ''' <summary>
    ''' Worker threads. Each Enable property builds a fresh Thread when set true and the old one is
    ''' not alive, because a finished Thread cannot be restarted.
    ''' </summary>
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread
    ''' <summary>
    ''' Chunks decoded from the socket, filled by GiveMsg and drained by tr_Msg; guarded by m_mutex
    ''' and signalled through m_evtMsgs.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Command lines waiting for Command to write them, each ending in a carriage return; guarded
    ''' by m_mutexCommand and signalled through m_evtCommand.
    ''' </summary>
    Private m_qCommand As Queue
    Private m_qExpected As New Generic.Queue(Of String)
    Private m_mutex As System.Threading.Mutex
    Private m_evtMsgs As Threading.ManualResetEvent
    Private m_mutexCommand As New System.Threading.Mutex(False)
    Private m_evtCommand As New Threading.ManualResetEvent(False)
    Private m_timer As System.Threading.Timer

    ''' <summary>
    ''' Shared by all three worker loops. Setting any Enable property false asks every loop to end,
    ''' and setting any of them true clears the flag for all.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True


    Private m_client As System.Net.Sockets.TcpClient
    ''' <summary>
    ''' Unfinished tail of the incoming text. DecodeMsg appends each chunk here and keeps whatever
    ''' follows the last '.' until a later chunk completes it.
    ''' </summary>
    Private m_sMsg As String = ""


    ''' <summary>
    ''' Byte totals since the last welcome notice. DecodeMsg zeroes both, and Connect and Command
    ''' add to them with Interlocked; the getters read them without a lock.
    ''' </summary>
    Private m_nResBytes As Long = 0
    Private m_nSentBytes As Long = 0


    ''' <summary>
    ''' Set when the welcome notice arrives. MinValue means no session has started, which
    ''' TimeElapsed shows as 00:00:00.
    ''' </summary>
    Private m_dstarttime As DateTime = System.DateTime.MinValue
    Private m_objdstarttime As New Object
    ''' <summary>
    ''' Formats the time since the welcome notice. For example, 1 day, 2 h, 3 min and 4 s gives
    ''' '1day(s) and 02:03:04', while 2 h, 3 min and 4 s gives '02:03:04'.
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime


                If m_dstarttime = DateTime.MinValue Then
                    Return "00:00:00"
                End If
                Dim ts As New System.TimeSpan
                Try
                    ts = Now - m_dstarttime
                    If ts.Days > 0 Then

                        Return ts.Days.ToString & "day(s) and " & ts.Hours.ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
                    Else
                        Return ts.Hours.ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
                    End If

                Catch ex As Exception
                    Return "Error:" & ex.Message
                End Try
            End SyncLock

        End Get
    End Property
    Public ReadOnly Property nReceivedBytes() As Long
        Get
            Return m_nResBytes
        End Get
    End Property
    Public ReadOnly Property nSentBytes() As Long
        Get
            Return m_nSentBytes
        End Get
    End Property
    ''' <summary>
    ''' True clears the stop flag and starts a new tr_Connect thread unless one is still running.
    ''' False sets the stop flag, closes the socket, tells the parent to drop all archive-server
    ''' state and waits up to one second for the thread.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ucZalreRio.this.Retry = True
                m_bStop = False

                If m_trConnect Is Nothing OrElse (Not m_trConnect.IsAlive) Then
                    If Not m_trConnect Is Nothing AndAlso m_trConnect.IsAlive Then
                        Try

                            m_trConnect.Join(500)
                        Catch ex As Exception

                        End Try
                        If (Not m_trConnect Is Nothing) AndAlso m_trConnect.IsAlive Then
                            Return
                        End If
                    End If
                    m_trConnect = New Thread(AddressOf tr_Connect)
                    m_trConnect.IsBackground = True
                    Try

                        m_trConnect.Start()
                    Catch ex As Exception

                    End Try


                End If

            Else
                m_bStop = True
                Try
                    ' Closing the client is what unblocks stream.Read in Connect; setting m_bStop
                    ' alone would leave that thread waiting for data.
                    m_client.Close()
                    m_Count = 0
                    m_parent.RaiseOnEvent(EventType.DestroyAll, "ARCHIVESERVER", -1, -1, "", "", "", "")

                Catch ex As Exception

                End Try
                If m_trConnect.IsAlive Then


                    m_trConnect.Join(1000)
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' False sets the shared stop flag and sets m_evtMsgs, so tr_Msg wakes from its wait, sees the
    ''' flag and exits; then waits up to one second for it.
    ''' </summary>
    Public Property EnableMsg() As Boolean
        Get
            Return m_trMsg.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then

                m_bStop = False

                If m_trMsg Is Nothing OrElse (Not m_trMsg.IsAlive) Then
                    If Not m_trMsg Is Nothing AndAlso m_trMsg.IsAlive Then

                        Try

                            m_trMsg.Join(500)
                        Catch ex As Exception

                        End Try
                        If (Not m_trMsg Is Nothing) AndAlso m_trMsg.IsAlive Then
                            Return
                        End If
                    End If

                    m_trMsg = New Thread(AddressOf tr_Msg)
                    m_trMsg.IsBackground = True
                    Try

                        m_trMsg.Start()
                    Catch ex As Exception

                    End Try


                End If

            Else
                m_bStop = True
                m_evtMsgs.Set()
                If Not m_timer Is Nothing Then

                    m_timer.Dispose()
                End If
                ' This reads the getter, that is, whether tr_Msg is still alive.
                If EnableMsg Then
                    m_trMsg.Join(1000)
                End If

            End If
        End Set
    End Property
    Private m_sServer As String
    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set
    End Property

    ''' <summary>
    ''' False also wakes tr_Command's wait and drops every pending request from m_CommandMgr without
    ''' signalling it, so callers already waiting get 'No Answer.' when their own wait runs out.
    ''' </summary>
    Public Property EnableCommands() As Boolean
        Get
            Return m_trCommand.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then

                m_bStop = False

                If m_trCommand Is Nothing OrElse (Not m_trCommand.IsAlive) Then
                    If Not m_trCommand Is Nothing AndAlso m_trCommand.IsAlive Then

                        Try

                            m_trCommand.Join(500)
                        Catch ex As Exception

                        End Try
                        If (Not m_trCommand Is Nothing) AndAlso m_trCommand.IsAlive Then
                            Return
                        End If
                    End If

                    m_trCommand = New Thread(AddressOf tr_Command)
                    m_trCommand.IsBackground = True
                    Try

                        m_trCommand.Start()
                    Catch ex As Exception

                    End Try


                End If

            Else
                m_bStop = True
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If EnableCommands Then
                    m_trCommand.Join(1000)
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' The request properties below share one pattern. AddCommand registers and queues the text,
    ''' then the getter blocks up to two seconds (three for CardsList and AllChannelStatus) for
    ''' m_CommandMgr to match an answer. If none arrives in time, the command's default 'No Answer.'
    ''' is returned; 'UnKnown' means registration failed or an exception occurred.
    ''' </summary>
    Public ReadOnly Property About() As String
        Get
            Try
                Dim c As clsCommand = AddCommand("ABOUT?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get

    End Property


    ''' <summary>
    ''' Default property, so the client can be indexed with these arguments; builds
    ''' 'recorder:USERDTMF(card,channel,dtmf)!'.
    ''' </summary>
    Default Public ReadOnly Property UserDTMF(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String, ByVal sRefrence As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sRecorder & ":USERDTMF(" & sCard & "," & sChannel & "," & sDTMF & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If

            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property GetVoxSensivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":VOXSENSITIVITY(" & sCardid & "," & sChannelId & ")?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If

            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    ''' <summary>
    ''' The text puts the average before the sensitivity, the reverse of the parameter order.
    ''' </summary>
    Public ReadOnly Property SetVoxSensivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sVoxSensivity As String, ByVal sVoxAvg As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":VOXSENSIVITY(" & sCardid & "," & sChannelId & "," & sVoxAvg & "," & sVoxSensivity & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If

            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property SetSlienceTimeOut(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sSlienceTimeOut As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":SLIENCETIMEOUT(" & sCardid & "," & sChannelId & "," & sSlienceTimeOut & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If

            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    ''' <summary>
    ''' The text has no server prefix and no ':', so CheckAnswer accepts only an answer that comes
    ''' from the archive server.
    ''' </summary>
    Public ReadOnly Property GetLogs(ByVal sIP As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand("GETLOGS(" & sIP & ")")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property PerFormance(ByVal sServer As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":PERFORMANCE?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property About(ByVal sServer As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":ABOUT?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property Time() As String
        Get
            Try
                Dim c As clsCommand = AddCommand("TIME?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    ''' <summary>
    ''' An empty name sends the unprefixed form, which is matched against archive-server answers. A
    ''' Nothing name throws on Length and returns 'UnKnown'.
    ''' </summary>
    Public ReadOnly Property Time(ByVal sServer As String) As String
        Get
            Try
                Dim c As clsCommand
                If sServer.Length > 0 Then


                    c = AddCommand(sServer & ":TIME?")
                Else
                    c = AddCommand("TIME?")

                End If
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, False)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property ClientsList() As String
        Get
            Try
                Dim c As clsCommand = AddCommand("CLIENTS LIST?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    Public ReadOnly Property OnlineInfo(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim c As clsCommand = Nothing


                c = AddCommand(sServer & ":ONLINEINFO(" & sCardid & "," & sChannelId & ")?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Dim s As String = c.Answer
                    ' Only answers containing 'Ref' are reshaped. The answer is split on carriage
                    ' returns, and the value after the first ':' on line index 12 and on line
                    ' index 5 is rewritten; each is replaced wherever it occurs in the whole
                    ' answer.
                    If s.Contains("Ref") Then
                        Try
                            Dim oLines() As String = s.Split(Chr(13))
                            Dim oParts() As String = oLines(12).Split(":")
                            Dim ss As String = oParts(1)
                            ' A value longer than five characters gets dashes at 9, 14 and 18 of
                            ' the growing string, so 'ABCDEFGHIJKLMNOPQRST' becomes
                            ' 'ABCDEFGHI-JKLM-NOP-QRST'. A value of 6 to 15 characters, or an
                            ' answer with fewer than 13 lines, makes this throw. The inner catch
                            ' then returns the answer unchanged and also skips the line-5 step.
                            If ss.Length > 5 Then
                                ss = ss.Insert(9, "-")
                                ss = ss.Insert(14, "-")
                                ss = ss.Insert(18, "-")
                                s = s.Replace(oParts(1), ss)

                            End If
                            oParts = oLines(5).Split(":")
                            ss = oParts(1)
                            ' Removes every 't' and 'p' from the line-5 value.
                            ss = ss.Replace("t", "").Replace("p", "")
                            s = s.Replace(oParts(1), ss)

                        Catch ex As Exception

                        End Try
                    End If
                    Return s
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property CardSetting(ByVal sServer As String, ByVal sCardid As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":CARDSETTING(" & sCardid & ")?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property ChannelSetting(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":CHANNELSETTING(" & sCardid & "," & sChannelId & ")?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    ''' <summary>
    ''' Uses SendCommand, so nothing is registered or awaited; 'SUCCESS' means only that the text
    ''' was queued.
    ''' </summary>
    Public ReadOnly Property SetDisWatcher(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                SendCommand(sServer & ":DISWATCHER(" & sCardid & "," & sChannelId & "," & sMode & ")!")
                Return "SUCCESS"
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property ShowDC(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim c As clsCommand = Nothing
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    ''' <summary>
    ''' The 'CARDS:' answer also reaches PackAnswer, which raises RefreshServerState with the card
    ''' list whoever asked.
    ''' </summary>
    Public ReadOnly Property CardsList(ByVal sServer As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":CARDS?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(3000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property AllChannelStatus(ByVal sServer As String, CardNum As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":ALLCHANNELSSTATUS(" & CardNum & ",1)?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(3000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property CardInfo(ByVal sServer As String, ByVal sCardid As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":CARDSSTRUCT(" & sCardid & ")?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    Public ReadOnly Property SetSaveMode(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                Dim c As clsCommand = Nothing

                c = AddCommand(sServer & ":SAVEMODE(" & sCardid & "," & sChannelId & "," & sMode & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    ''' <summary>
    ''' Its answer also makes PackAnswer request the card list of every server the report shows as
    ''' connected.
    ''' </summary>
    Public ReadOnly Property ServersStatus() As String
        Get
            Try
                Dim c As clsCommand = Nothing
                c = AddCommand("SERVERSSTATUS?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get

    End Property

    ''' <summary>
    ''' The centralizer's port, 2022 unless the host sets another.
    ''' </summary>
    Public Shared CentralizerPort As Int32 = 2022
    ''' <summary>
    ''' One connection session. Opens the socket on CentralizerPort, then reads until the server closes
    ''' it, a read fails or m_bStop is set. A refused connection raises a SocketException, which is
    ''' caught, so tr_Connect treats it like a dropped one. Other exceptions reach tr_Connect, which
    ''' reports Errored.
    ''' </summary>
    Public Sub Connect()
        Try

            Dim port As Int32 = CentralizerPort
            ' Drops command text queued during an earlier session, so it is not written to the new
            ' connection.
            Me.ClearCommands()

            ' Connect to the server using the specified host name and port number:
            m_client = New System.Net.Sockets.TcpClient(m_sServer, port)


            Dim bdata() As Byte
            Dim stream As System.Net.Sockets.NetworkStream = m_client.GetStream()
            ' An upper bound of 256 gives a 257-byte buffer. Each Read returns whatever has
            ' arrived, up to that size, so one message may span several chunks; DecodeMsg
            ' reassembles them.
            ReDim bdata(256)


            Dim sData As String = String.Empty

            Dim nBytes As Integer = 0

            ' A successful connect resets the attempt counter that tr_Connect reports with each
            ' state change.
            m_Count = 0

            While Not m_bStop

                Try
                    nBytes = stream.Read(bdata, 0, bdata.Length)

                    ' Zero bytes means the server closed the connection.
                    If (nBytes = 0) Then
                        Exit While
                    End If

                    Interlocked.Add(m_nResBytes, nBytes)

                    ' Decoded with code page 1256, the same page Command uses to encode outgoing
                    ' text.
                    sData = System.Text.Encoding.GetEncoding(1256).GetString(bdata, 0, nBytes)
                    GiveMsg(sData)

                Catch ex As Exception
                    Exit While
                End Try

            End While
            Try
                m_client.Close()
            Catch ex As Exception

            End Try
        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As System.Net.Sockets.SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try
    End Sub

    ''' <summary>
    ''' Producer side of the tr_Msg queue. It enqueues and sets the event while holding m_mutex, so
    ''' tr_Msg cannot see an empty queue and reset the event after this chunk was added. Errors are
    ''' swallowed, which drops the chunk.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        Try
            SyncLock m_evtMsgs

                m_mutex.WaitOne()
                m_qMsgs.Enqueue(st)
                m_evtMsgs.Set()
                m_mutex.ReleaseMutex()
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps the trimmed event name, case-sensitively, to an EventType. Several names share one
    ''' type, and some listed names return Unknown just like unlisted ones; PackEvent and PackTHW
    ''' drop Unknown events.
    ''' </summary>
    Private Function GetEventType(ByVal s As String, ByVal t As String) As EventType


        Select Case Trim(s)
            Case "DOWNLOADTMS"
                Return EventType.DownloadTMS
            Case "LEDSTATECHANGED"
                Return EventType.LEDStateChanged
            Case "CARDDETACHED"
                Return EventType.DetachCard
            Case "CARDERROR"
                Return EventType.DetachCard
            Case "CARDATTACHED"
                Return EventType.AttachCard
            Case "CARDREATTACHED"
                Return EventType.AttachCard
            Case "DOWNLOADFIRMAWARE"
                Return EventType.DownloadFirmware
            Case "DOWNLOADFIRMWARE"
                Return EventType.DownloadFirmware
            Case "USERDTMF"
                Return EventType.UserDTMF
            Case "HOOKLEVELCHANGED"
                Return EventType.HookLevelChanged
            Case "CARDREFINDED"
                Return EventType.Unknown
            Case "INCTESTERROR"
                Return EventType.Unknown
            Case "FPGALOOPBACKCHANGED"
                Return EventType.FpgaLoopbackChanged
            Case "WATCHDOGTIMERSTATE"
                Return EventType.WatchDogTimerStateChanged
            Case "STARTSAVE"
                Return EventType.StartSave
            Case "STOPSAVE"
                Return EventType.StopSave
            Case "DTMFDETECT"
                Return EventType.Dialling
            Case "CID"
                Return EventType.Cid
            Case "SENDMODECHANGED"
                Return EventType.SendmodeChanged
            Case "RINGTIMEOUT"
                Return EventType.RingTimeout
            Case "READWRITEMODE"
                Return EventType.ReadWriteMode
            Case "SAVEMODECHANGED"
                Return EventType.SaveModechanged
            Case "DXSNOTFIND"
                Return EventType.DxsNotFind
            Case "OFFHOOK"
                Return EventType.OffHook
            Case "ONHOOK"
                Return EventType.OnHook
            Case "PULSEDETECT"
                Return EventType.PulseDetect
            Case "SUBSCRIBERDETECT"
                Return EventType.SubscriberDetect
            Case "RING"
                Return EventType.Ringing
            Case "MessageSending"
                Return EventType.GetMassage
            Case "FindContact"
                Return EventType.Unknown
            Case "FindContactName"
                Return EventType.FindContact
            Case "UpdatePhoneBookN"
                Return EventType.Unknown
            Case "UpdateRecords"
                Return EventType.UpdatePhoneBook
            Case "ConnectionChange"
                Return EventType.ConnectionChanged
        End Select


        Return EventType.Unknown
    End Function

    ''' <summary>
    ''' Connection attempts since the last successful connect; passed with each connection-state
    ''' change.
    ''' </summary>
    Private m_Count As Integer = 0
    ''' <summary>
    ''' Runs sessions back to back. Each Connect call lasts one session; afterwards the parent is
    ''' told the link is down and to drop archive-server state. The loop then pauses about five
    ''' seconds (101 sleeps of 50 ms) and returns at once if the stop flag is set. If Retry is
    ''' false, it reports DisConnected and sets the shared stop flag, which also ends the message
    ''' and command threads.
    ''' </summary>
    Private Sub tr_Connect()
        While Not m_bStop
            Try
                m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.Connecting, m_Count)

                Connect()
                m_Count += 1


                If m_bStop Then
                    Exit While
                End If
                m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.DisConnected, m_Count)
                m_parent.RaiseOnEvent(EventType.DestroyAll, "ARCHIVESERVER", -1, -1, "", "", "", "")
                Thread.Sleep(100)
                If m_bStop Then

                    Try

                        m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.DisConnected, m_Count)
                    Catch ex As Exception

                    End Try
                    Return
                End If
            Catch ex As Exception
                m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.Errored, m_Count)

            End Try
            Try


                m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.Connecting, m_Count)

                Dim n As Integer = 0
                While True

                    If m_bStop Then
                        Return
                    End If
                    If Not ucZalreRio.this.Retry Then
                        m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.DisConnected, m_Count)

                        m_bStop = True
                        Return
                    End If
                    Thread.Sleep(50)
                    n += 1
                    If n > 100 Then
                        Exit While
                    End If

                End While
            Catch ex As Exception

            End Try

        End While
    End Sub
    ''' <summary>
    ''' A non-numeric card becomes 0 and spaces are removed from the channel. For example, ('03', '
    ''' 5') gives 'Card 3 Channel 5' and ('x', '5') gives 'Card 0 Channel 5'. A Nothing channel
    ''' makes Replace throw, and the raw values are joined instead.
    ''' </summary>
    Function GetChannelName(ByVal c As String, ByVal ch As String) As String

        Try
            Dim nCard As Integer = 0
            Try

                nCard = CType(c, Integer)
            Catch ex As Exception

            End Try
            Dim s As String = "Card " & nCard.ToString & " Channel " & ch.Replace(" ", "")

            Return s

        Catch ex As Exception
            Return "Card " & c & " Channel " & ch

        End Try
    End Function
    ''' <summary>
    ''' Handles events whose source is not ARCHIVESERVER. Here field 0 is the event name, fields 2
    ''' and 3 are card and channel and field 4 is the data, unlike PackEvent's layout; st arrives
    ''' with at least five fields.
    ''' </summary>
    Private Sub PackTHW(ByVal s As String, ByVal st() As String, ByVal sRServer As String)
        Dim et As EventType = EventType.Unknown
        et = GetEventType(st(0), st(4))
        If et = EventType.Unknown Then
            ' A field 2 holding ConnectionChange becomes a recorder disconnect or connect event
            ' for card 0, channel 0. 'DisConnected' is tested first because it contains
            ' 'Connected'.
            If st(2).Contains("ConnectionChange") Then
                If st(4).Contains("DisConnected") Then
                    et = EventType.DisConnectARecorder
                ElseIf st(4).Contains("Connected") Then
                    et = EventType.ConnectRecorder

                End If
                st(2) = "0"
                st(3) = "0"

            End If
        End If

        If et = EventType.Unknown Then Return
        If et = EventType.UpdatePhoneBook Then Return

        Dim ss As String = GetChannelName(st(2), st(3))
        ' The field count decides what fills the last two event arguments. With seven or more
        ' fields it is field 6; with exactly six, field 4 after stripping line breaks, or field 5
        ' when that leaves field 4 empty. A non-empty field 5 also strips '***' from the channel.
        If st.Length > 5 Then
            If st(5).Length > 0 Then

                st(3) = st(3).Replace("***", "")
            End If

            If st.Length > 6 Then
                If et = EventType.FindContact Then
                    ' FindContact events name their source in field 5 instead of the sender.
                    sRServer = st(5)
                    m_parent.RaiseOnEvent(et, sRServer, st(2), st(3), ss, st(4), st(6), "")
                Else
                    m_parent.RaiseOnEvent(et, sRServer, st(2), st(3), ss, st(4), st(6), "")
                End If
            Else
                st(4) = st(4).Replace(Chr(10), "")
                st(4) = st(4).Replace(Chr(13), "")

                If st(4).Length > 0 Then


                    m_parent.RaiseOnEvent(et, sRServer, st(2), st(3), ss, st(4), st(4), "")
                Else


                    m_parent.RaiseOnEvent(et, sRServer, st(2), st(3), ss, st(4), st(5), st(5))
                End If
            End If
        ElseIf st.Length > 3 Then


            Select Case et
                ' Download and attach events go out with channel 0.
                Case EventType.DownloadFirmware, EventType.Downloadfpga, EventType.DownloadStart, EventType.DownloadStop, EventType.DownloadTMS, EventType.AttachCard
                    m_parent.RaiseOnEvent(et, sRServer, st(2), 0, ss, st(4), st(4), "")
                Case Else
                    m_parent.RaiseOnEvent(et, sRServer, st(2), st(3), ss, st(4), st(4), "")
            End Select

        End If

        ' Follow-up events. Channel-level changes also ask the parent to refresh that channel.
        ' Connection or attach changes refresh the whole server when card is '0', as set above for
        ' ConnectionChange, and otherwise just that card.
        Select Case et
            Case EventType.StartSave, EventType.StopSave, EventType.OnHook, EventType.RingSave, EventType.CidSave, EventType.OnlineplayStarted, EventType.OnlineplayStoped, EventType.OffHook, EventType.IgnoreSave
                m_parent.RaiseOnEvent(EventType.RefreshChannelState, sRServer, st(2), st(3), "", st(4), "", "")

            Case EventType.ConnectionChanged, EventType.AttachCard
                If st(2) = "0" Then
                    m_parent.RaiseOnEvent(EventType.RefreshServerState, sRServer, 0, 0, 0, st(4), "", "")

                Else
                    m_parent.RaiseOnEvent(EventType.RefreshServerState, sRServer, st(2), -1, "", "", "", "")
                End If

        End Select
        ' An OffHook whose data is longer than two characters is also raised as SubscriberDetect
        ' with the same data.
        If et = EventType.OffHook Then
            If st(4).Length > 2 Then

                m_parent.RaiseOnEvent(EventType.SubscriberDetect, sRServer, st(2), st(3), ss, st(4), "", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits an event on '|'. Fewer than four fields are dropped, and exactly four get an empty
    ''' fifth so st(4) can always be read; '1|2|RING' is ignored while '1|2|RING|x' gets st(4) = ''.
    ''' Archive-server events carry card, channel, event name and payload in fields 0 to 3 and are
    ''' reported under Server. Events from any other source go to PackTHW.
    ''' </summary>
    Private Sub PackEvent(ByVal s As String, ByVal sServer As String)
        Dim st() As String = s.Split("|")
        If st.Length < 4 Then
            Return
        End If
        If st.Length = 4 Then
            ReDim Preserve st(4)
            st(4) = ""
        End If
        ' An exact, case-sensitive comparison with the name GetServer returned.
        If sServer = "ARCHIVESERVER" Then


            Dim et As EventType = EventType.Unknown
            et = GetEventType(st(2), st(3))
            If et = EventType.Unknown Then Return
            If et = EventType.UpdatePhoneBook Then Return

            Dim ss As String = GetChannelName(st(0), st(1))
            ' Same field-count rules as PackTHW, shifted one place. The payload is field 3; with
            ' exactly six fields the data is field 4, or field 5 when field 4 is empty after
            ' stripping line breaks.
            If st.Length > 5 Then
                If st(5).Length > 0 Then

                    st(3) = st(3).Replace("***", "")
                End If

                If st.Length > 6 Then
                    If et = EventType.FindContact Then
                        sServer = st(5)
                        m_parent.RaiseOnEvent(et, sServer, st(0), st(1), ss, st(3), st(6), "")
                    Else
                        m_parent.RaiseOnEvent(et, Server, st(0), st(1), ss, st(3), st(6), "")
                    End If
                Else
                    st(4) = st(4).Replace(Chr(10), "")
                    st(4) = st(4).Replace(Chr(13), "")

                    If st(4).Length > 0 Then


                        m_parent.RaiseOnEvent(et, Server, st(0), st(1), ss, st(4), "", "")
                    Else


                        m_parent.RaiseOnEvent(et, Server, st(0), st(1), ss, st(4), st(5), "")
                    End If
                End If
            ElseIf st.Length > 3 Then


                m_parent.RaiseOnEvent(et, Server, st(0), st(1), ss, st(4), st(4), "")
            End If

        Else
            PackTHW(s, st, sServer)
        End If

    End Sub
    Private Sub MyNormalize(ByRef smsg As String)
        Dim n As Integer = -1
        n = smsg.IndexOf(ChrW(160))
        While n = 0 And smsg.Length > 0
            If smsg(n) = Chr(10) Or smsg(n) = Chr(13) Then
                smsg = smsg.Remove(n, 1)

            Else
                Return
            End If
            n = smsg.IndexOf(ChrW(160))

        End While


    End Sub
    ''' <summary>
    ''' Hands the answer to m_CommandMgr first, which wakes any waiting request it matches, then
    ''' adds side effects for two kinds of answer.
    ''' </summary>
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)

        Try

            m_CommandMgr.Answer(sServer, s)

            ' Any answer containing 'CARDS:' refreshes the sender's server state with the card
            ' list, line feeds removed.
            If s.Contains("CARDS:") Then
                m_parent.RaiseOnEvent(EventType.RefreshServerState, sServer, -1, -1, "", s.Replace("CARDS:", "").Replace(Chr(10), ""), "", "")

            ElseIf s.Contains("Archive Server RECORDS SERVERS STATUS") Then
                Try
                    ' The servers-status report is uppercased, its header removed and split into
                    ' lines. A line whose second comma field reads CONNECTED, and not
                    ' DISCONNECTED, which contains it, names a server. For example, 'REC 1:...,
                    ' CONNECTED' refreshes 'REC1' and sends 'REC1:Cards?', whose 'CARDS:' answer
                    ' comes back through the branch above.
                    Dim sLines() As String = s.ToUpper.Replace("ARCHIVE SERVER RECORDS SERVERS STATUS:", "").Replace(Chr(10), "").Split(Chr(13))
                    Dim sLine() As String

                    For n As Integer = 0 To sLines.Length - 1
                        If sLines(n).Length > 2 Then
                            sLine = sLines(n).Split(",")
                            If sLine.Length > 1 Then
                                If sLine(1).Contains("CONNECTED") AndAlso Not sLine(1).Contains("DISCONNECTED") Then
                                    Dim ss As String = sLine(0).Split(":")(0)
                                    ss = ss.Replace(" ", "")
                                    m_parent.RaiseOnEvent(EventType.RefreshServerState, ss, -1, -1, "", "", "", "")
                                    SendCommand(ss & ":Cards?")
                                End If
                            End If

                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Splits a message into source name and body, changing smsg in place. With '&gt;', the text
    ''' before the first '=' names the source and the rest, '&gt;' removed, is the body; with
    ''' '&lt;', the split is at the first '-'. With neither, the body is untouched and the source is
    ''' 'Archive Server'. If the split gives fewer than two non-empty parts, the body is unchanged
    ''' and the name is empty. For example, 'REC$1&gt;=CARDS:2' gives 'REC.1' and 'CARDS:2'.
    ''' </summary>
    Private Function GetServer(ByRef smsg As String, ByRef bOut As Boolean) As String
        Dim sService As String = ""
        Try

            If smsg.Contains(">") Then
                Dim ss() As String = smsg.Split("=", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = True
                If ss.Length = 2 Then
                    smsg = ss(1).Replace(">", "")
                    sService = Trim(UCase(ss(0)).Replace(">", ""))
                End If


            ElseIf smsg.Contains("<") Then
                Dim ss() As String = smsg.Split("-", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = False
                If ss.Length = 2 Then

                    smsg = ss(1).Replace("<", "")

                    sService = Trim(UCase(ss(0)))
                End If
            Else
                bOut = True
                sService = "Archive Server"

            End If


        Catch ex As Exception

        End Try
        Try


            ' '$' becomes '.'; a literal '.' cannot reach here because DecodeMsg has already split
            ' the stream on it.
            sService = sService.Replace("$", ".")
        Catch ex As Exception

        End Try
        Return sService
    End Function

    ''' <summary>
    ''' Appends the chunk to m_sMsg and treats every '.'-ended piece as one message, keeping the
    ''' unfinished tail. With an empty tail, 'A.B' handles 'A' and keeps 'B'. A following 'C.D.'
    ''' makes 'BC.D.', handles 'BC' and 'D' and keeps ''. A chunk with no '.' is only appended.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim mt As enmMsgType = enmMsgType.Unknown

        m_sMsg &= sM
        Dim s As String = ""
        Dim nP As Integer = -1
        Dim sService As String = ""
        Dim bOut As Boolean = True
        Dim sMsgs() As String = m_sMsg.Split(".")

        For n As Integer = LBound(sMsgs) To UBound(sMsgs) - 1


            Try

                mt = enmMsgType.Unknown
                s = sMsgs(n)
                ' Strips leading non-breaking spaces and line breaks, always leaving at least one
                ' character.
                While s.Length > 1
                    If s(0) = ChrW(160) OrElse s(0) = Chr(10) OrElse s(0) = Chr(13) Then
                        s = s.Substring(1, s.Length - 1)

                    Else
                        Exit While
                    End If

                End While

                sService = GetServer(s, bOut)
                s = s.Normalize
                MyNormalize(s)
                MyNormalize(sService)
                bOut = True

                If s Is Nothing Then
                    Continue For
                End If
                If s.Length < 1 Then
                    Continue For
                End If

                ' '**' marks an event: both stars go, any '***' inside is removed, and PackEvent
                ' parses the rest with the source name.
                If s.StartsWith("**") Then

nvEvent:            s = s.Remove(0, 2)

                    s = s.Replace("***", "")
                    mt = enmMsgType.Event

                    PackEvent(s, sService)

                Else
                    ' A single '*' marks a server notice. Login prompts clear the send queue and
                    ' reply with fixed text. The welcome notice marks the session connected and
                    ' restarts the elapsed time and byte counters. Reset or reconnect notices tell
                    ' the parent to drop archive-server state.
                    If s.StartsWith("*") Then

                        If s.Contains("*Please Enter your UserName") Then
                            ClearCommands()

                            SendCommand("<USERNAME>")

                        ElseIf s.Contains("*Please Enter your Password") Then
                            ClearCommands()


                            SendCommand("<PASSWORD>")
                        ElseIf s.Contains("*----WellCome To NorvivexCentralizer Service----") Then
                            m_parent.RaiseOnConnectionStateChanged(ConnectionStateType.Connected, m_Count)
                            m_dConnectTime = System.DateTime.Now

                            m_dstarttime = DateTime.Now
                            ' Subtracting the current value zeroes the counter through
                            ' Interlocked.
                            Interlocked.Add(m_nResBytes, -m_nResBytes)
                            Interlocked.Add(m_nSentBytes, -m_nSentBytes)
                        ElseIf s.Contains(cReconnectMsg) Or s.Contains(cResetMsg) Then
                            m_parent.RaiseOnEvent(EventType.DestroyAll, "ARCHIVESERVER", -1, -1, "", "", "", "")
                        End If
                        mt = enmMsgType.Comment

                    Else

                        ' Anything else is an answer, unless the source part still holds '<'; such
                        ' pieces are only passed on raw. An answer containing '**' is cut back to
                        ' its first '*' and handled as an event, so 'ok**1|2|RING|x' becomes
                        ' '**1|2|RING|x'.
                        If Not sService.Contains("<") Then

                            If s.Contains("**") Then
                                Dim nP0 As Integer
                                nP0 = s.IndexOf("*")
                                s = s.Remove(0, nP0)
                                GoTo nvEvent

                            Else
                                PackAnswer(sService, s)
                                mt = enmMsgType.Report
                            End If
                        End If
                    End If
                End If

                ' Every piece is also passed on unmodified with its classification, which stays
                ' Unknown when nothing above matched.
                m_parent.RaiseOnMessage(mt, sMsgs(n))

            Catch ex As Exception

            End Try


        Next
        Try

            ' Keeps only the text after the last '.', the start of a message not yet complete.
            nP = m_sMsg.LastIndexOf(".")
            If nP >= 0 Then

                m_sMsg = m_sMsg.Remove(0, nP + 1)
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Consumer of m_qMsgs. Under m_mutex it resets the event only when the queue is empty, then
    ''' waits outside the mutex. The event stays set until that reset, so queued chunks are handled
    ''' one per pass with no waiting. A wake with an empty queue loops back; the stop flag or an
    ''' exception ends the thread.
    ''' </summary>
    Private Sub tr_Msg()

        Dim sMsg As String = String.Empty

        While Not m_bStop
nvMsg:
            Try
                m_mutex.WaitOne()

                If m_qMsgs.Count <= 0 Then
                    m_evtMsgs.Reset()

                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()

                End If
            Catch ex As Exception

            End Try
            Try

                If m_bStop Then Exit Sub
                If m_qMsgs.Count <= 0 Then GoTo nvMsg

                sMsg = CType(m_qMsgs.Dequeue, String)
                DecodeMsg(sMsg)

            Catch ex As Exception
                Exit Sub
            End Try
        End While

    End Sub


    Private m_dConnectTime As Date


    ''' <summary>
    ''' The settings below all send 'server:NAME(value)!' and follow the request pattern described
    ''' at About. CheckAnswer accepts an answer from that server that contains the command name.
    ''' </summary>
    Public ReadOnly Property FlashTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":FLASHTIME(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property ClearStateTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":STATECLEAR(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    Public ReadOnly Property OfflineDetection(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":OFFLINEDETECTION(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    Public ReadOnly Property Stereo(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":STEREO(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property ResetMSPTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":RESETMSPTIME(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property REALIGHNTIME(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":REALIGHNTIME(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property RINGPATTERNCOUNT(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":RINGPATTERNCOUNT(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property UsbWatcher(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":USBWATCHER(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property



    Public ReadOnly Property NumberClearTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":NUMBERCLEAR(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property CidTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":CIDTIMEOUT(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property MaxRecordTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":MAXRECORDTIME(" & sNewValue & ")!")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property

    Public ReadOnly Property Setting(ByVal sServer As String) As String
        Get
            Try
                Dim c As clsCommand = AddCommand(sServer & ":SETTING?")
                If Not c Is Nothing Then
                    c.WaitHandle.WaitOne(2000, True)
                    Return c.Answer
                End If
            Catch ex As Exception

            End Try
            Return "UnKnown"
        End Get
    End Property


    ''' <summary>
    ''' Closes the socket before ending the message and command threads; each step waits up to one
    ''' second for its thread.
    ''' </summary>
    Public Sub DisConnect()
        Me.EnableConnection = False
        Me.EnableMsg = False
        Me.EnableCommands = False
        m_parent.Retry = False
    End Sub


    ''' <summary>
    ''' Starts the reading, decoding and sending threads, in that order, against the host in
    ''' m_sServer; each Enable call clears the shared stop flag. Returns an empty string on success
    ''' or the exception message.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String
        Try
            m_parent.Retry = True
            Me.EnableConnection = True
            Me.EnableMsg = True
            Me.EnableCommands = True


            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes queued commands through the stream of the client current when the call starts. With
    ''' no client yet it returns, and tr_Command retries after its pause. After a reconnect the old
    ''' stream fails, this call ends and the next one picks up the new client.
    ''' </summary>
    Private Sub Command()
        Dim stream As System.Net.Sockets.NetworkStream = Nothing
        Try
            If m_client Is Nothing Then
                Return
            End If
            stream = m_client.GetStream()
        Catch ex As Exception

            Return
        End Try


        Dim bdata() As Byte


        Dim s As String = String.Empty
        While Not m_bStop
nvMsg:
            Try
                m_mutexCommand.WaitOne()

                ' Same reset-under-mutex wait as tr_Msg; SendCommand and AddCommand set the event
                ' while holding m_mutexCommand.
                If m_qCommand.Count <= 0 Then

                    m_evtCommand.Reset()
                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()
                Else
                    m_mutexCommand.ReleaseMutex()

                End If
            Catch ex As Exception

            End Try
            Try
                If m_bStop Then Exit Sub
                If m_qCommand.Count <= 0 Then
                    GoTo nvMsg
                End If


                ' Peek, write, then dequeue: a command leaves the queue only after its bytes are
                ' written, so one whose write throws stays first in line for the next call.
                s = CType(m_qCommand.Peek, String)
                bdata = System.Text.Encoding.GetEncoding(1256).GetBytes(s)
                stream.Write(bdata, 0, bdata.Length)
                s = s.Replace("<PASSWORD>", "[****]")

                m_qCommand.Dequeue()
                Interlocked.Add(m_nSentBytes, bdata.Length)
            Catch ex As Exception
                Exit Sub
            End Try
        End While

        Try


            ' Once stopped, a final reset command is written before the thread leaves. Errors are
            ' ignored because the socket may already be closed.
            bdata = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            stream.Write(bdata, 0, bdata.Length)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Calls Command repeatedly. Between calls it pauses about five seconds in 50 ms steps and
    ''' returns as soon as the stop flag is set.
    ''' </summary>
    Private Sub tr_Command()

        While Not m_bStop
            Try

                Thread.Sleep(50)

                Command()

                If m_bStop Then


                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            Dim i As Integer = 0


            While True
                If m_bStop Then
                    Exit Sub
                End If
                Thread.Sleep(50)
                i = i + 1
                If i > 100 Then
                    Exit While
                End If

            End While
        End While


    End Sub

    ''' <summary>
    ''' Empties only the outgoing queue; requests registered with m_CommandMgr stay pending until
    ''' answered or timed out.
    ''' </summary>
    Public Sub ClearCommands()

        m_mutexCommand.WaitOne()
        m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Queues text without registering it, so no answer is matched or awaited. A carriage return is
    ''' appended to every command.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)

        m_mutexCommand.WaitOne()

        m_qCommand.Enqueue(sS & Chr(13))

        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()


    End Sub
    Private m_CommandMgr As clsCommandsMgr

    ''' <summary>
    ''' Registers the request before queuing its text, so it is already pending by the time an
    ''' answer could arrive. Returns Nothing if registration failed, which the properties report as
    ''' 'UnKnown'.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim c As clsCommand = Nothing
        c = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()

        m_qCommand.Enqueue(sS & Chr(13))

        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return c

    End Function
    ''' <summary>
    ''' Creates the worker threads but does not start them. Both queues are wrapped with
    ''' Queue.Synchronized, and the command manager's timeout timer starts here.
    ''' </summary>
    Public Sub New(ByVal sServer As String, ByVal parent As ucZalreRio)

        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trMsg = New Thread(AddressOf tr_Msg)
        m_evtMsgs = New Threading.ManualResetEvent(False)
        m_mutex = New System.Threading.Mutex(False)
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)

        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Thread(AddressOf tr_Command)
        m_sServer = sServer


        m_parent = parent
        m_CommandMgr = New clsCommandsMgr
    End Sub

    ''' <summary>
    ''' Notices that make DecodeMsg tell the parent to drop all archive-server state.
    ''' </summary>
    Public Const cResetMsg As String = "Reset TVSServer connection(in 10 second later)"
    Public Const cReconnectMsg As String = "Reconnect TVSServer connection(in 10 second later)"


#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Each step has its own Try, so one failure does not skip the rest. Threads are stopped
        ' before the mutex, command manager and client they use are released; later calls do
        ' nothing.
        If Not Me.disposedValue Then
            If disposing Then
                Try

                    EnableConnection = False
                Catch ex As Exception

                End Try
                Try
                    EnableMsg = False
                Catch ex As Exception

                End Try
                Try
                    EnableCommands = False
                Catch ex As Exception

                End Try


                If Not m_timer Is Nothing Then

                    Try
                        m_timer.Dispose()
                    Catch ex As Exception

                    End Try
                    m_timer = Nothing

                End If

                If Not m_mutex Is Nothing Then
                    Try
                        m_mutex.Close()
                    Catch ex As Exception

                    End Try
                    m_mutex = Nothing
                End If


                If Not m_CommandMgr Is Nothing Then
                    Try
                        m_CommandMgr.Dispose()
                    Catch ex As Exception

                    End Try
                    m_CommandMgr = Nothing

                End If

                If Not m_client Is Nothing Then
                    Try
                        m_client.Close()
                        m_client = Nothing
                    Catch ex As Exception

                    End Try
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
#End Region

End Class
