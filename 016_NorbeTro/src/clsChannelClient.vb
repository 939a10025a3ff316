' Receives a raw byte stream over TCP on a background thread and passes it to the online player.
' tr_Connect loops, calling Connect, which opens a TcpClient to m_sServer on port and runs pcm2
' until the stream ends or fails; it then retries about every two seconds until m_bStop is set.
' pcm2 reads into a 2048-byte circular area, rebuilds m_arS as 16-bit samples, and passes each
' chunk to CheckOnlinePlay, which queues a copy for the player. Every read happens while holding
' m_iomutex, the same lock clsOnlinePlay takes while it drains the queue. EnableConnection starts
' and stops the whole cycle.
Imports System.IO
Imports System.Net.Sockets

Public Class clsChannelClient
    Public port As Integer = 2001

    Dim m_trConnect As System.Threading.Thread
    Dim m_trMsg As System.Threading.Thread
    Dim m_bStop As Boolean = False
    Dim m_client As TcpClient
    Dim m_sMsg As String = ""
    Dim m_ar() As Byte
    ''' <summary>
    ''' Holds dataS read as 1024 16-bit samples in machine byte order, two bytes each, rebuilt after
    ''' every read in pcm2.
    ''' </summary>
    Public m_arS(1023) As Int16
    Private dataS(2047) As Byte
    ''' <summary>
    ''' Guards each read in pcm2 and each queue drain in clsOnlinePlay.tr_Play; closing it on
    ''' disable makes tr_Connect replace it with an unnamed mutex.
    ''' </summary>
    Public m_iomutex As System.Threading.Mutex
    Dim bytes As Int32
    ''' <summary>
    ''' Bytes queued for the player but not yet consumed: CheckOnlinePlay adds to it, and
    ''' clsOnlinePlay subtracts and clamps it at zero.
    ''' </summary>
    Public nRead As Integer = 0
    ''' <summary>
    ''' Write offset into dataS for the next read in pcm2, which restarts it at 0 when too little
    ''' room is left.
    ''' </summary>
    Dim m_Count As Integer = 0
    Dim m_data(0) As Byte
    Dim m_o As New Object
    Dim m_nStart As Integer = 0
    Public m_evt As New Threading.ManualResetEvent(False)
    Dim bRem(4096) As Byte

    Public m_sServer As String = ""
    Public m_sCard As String = ""
    Public m_sChannel As String = ""
    Public m_DCType As Integer = 2
    Public m_bPCM As Boolean = False
    Public m_bOnlinePlay As Boolean = False
    Public Onbuffer(1) As Byte
    Dim m_obj As New Object
    Dim m_ip As System.Net.IPAddress
    '---------------------------------------------------------------------------------------------
    'StopGetData(): NOT USED
    'Arguments: ip address 
    '---------------------------------------------------------------------------------------------
    Public Function StopGetData(ByVal ip As Integer) As Boolean
        m_evt.Set()
    End Function

    ''' <summary>
    ''' Setting the event and shutting the socket makes a blocked stream.Read in pcm2 fail, so pcm2
    ''' returns; any exception here, including one from a null m_client, is ignored.
    ''' </summary>
    Public Sub StopData()
        Try
            m_evt.Set()
            m_bOnline = False
            m_client.Client.Shutdown(SocketShutdown.Both)
            m_client.Client.Close()
            m_client = Nothing
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Acts only when the player control has a player and online play is on. It copies the first
    ''' ilength bytes so the queued array does not share the reused read buffer, adds them to nRead
    ''' and wakes the play thread.
    ''' </summary>
    Public Sub CheckOnlinePlay(ByRef b() As Byte, ByVal ilength As Integer)
        If Not ucOnlinePlayer.this.m_play Is Nothing AndAlso m_bOnlinePlay Then
            Dim ar(ilength - 1) As Byte
            Array.ConstrainedCopy(b, 0, ar, 0, ilength)
            ucOnlinePlayer.this.m_play.m_Q.Enqueue(ar)
            nRead += ilength
            ucOnlinePlayer.this.m_play.m_evt.Set()
        End If
    End Sub
    Public Sub pcm2(ByRef stream As System.Net.Sockets.NetworkStream)
        Dim b As Boolean = False
        Dim bRead(2049) As Byte
        Dim ilength As Integer = 0
        Dim i As Integer = 0
        Dim sData As String = ""

        ilength = 2048 - m_Count
        While (1 = 1)
            Try
                Try
                    b = Me.m_iomutex.WaitOne()
                Catch ex As Exception
                End Try
                If b Then
                    If (m_Count < 2048) Then
                        ' One byte is kept back so a read never reaches the end of dataS. With
                        ' m_Count 0 this gives 2047, and the read asks for 2046; with m_Count 2046
                        ' it gives 1, so the offset restarts at 0.
                        ilength = 2048 - 1 - m_Count
                        If (ilength < 2) Then
                            m_Count = 0
                            ilength = 2048 - 1 - m_Count
                        End If
                        Try
                            ' The requested length is rounded down to an even count so whole
                            ' 16-bit samples are asked for, though Read may still return fewer or
                            ' an odd number of bytes.
                            bytes = stream.Read(bRead, 0, ilength - (ilength Mod 2))

                        Catch ex As Exception
                            Return
                        End Try
                        System.Array.ConstrainedCopy(bRead, 0, Me.dataS, m_Count, bytes)
                        ' Converts the whole 2048-byte area, not just the bytes just read.
                        For i = 0 To dataS.Length - 2 Step 2
                            Me.m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next
                        If (bytes + m_Count > 2047) Then m_Count = -bytes

                    Else
                        For i = 0 To dataS.Length - 2 Step 2
                            Me.m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next
                    End If
                    ' Runs before the end-of-stream check, so a zero-byte read queues an empty
                    ' array, which tr_Play skips.
                    CheckOnlinePlay(bRead, bytes)

                    ' A zero-byte read means the peer closed the stream; this Return still passes
                    ' through Finally, which releases the mutex.
                    If (bytes = 0) Then
                        Return
                    End If
                    m_Count = m_Count + bytes

                End If
            Catch ex As Exception
            Finally
                Try
                    ' ReleaseMutex throws if this thread does not own the mutex, for example when
                    ' WaitOne failed; that exception is ignored.
                    Me.m_iomutex.ReleaseMutex()
                Catch ex As Exception
                End Try
            End Try
        End While
    End Sub

    Public Sub Connect()
        Try
            ' Blocks until connected; pcm2 then runs on this same thread until the stream ends or
            ' a read fails.
            m_client = New TcpClient(m_sServer, port)
            Dim data As [Byte]() = New [Byte](1024) {}

            Dim stream As NetworkStream = m_client.GetStream()
            Dim sRem As String = String.Empty
            m_Count = 0
            Dim bytes As Int32 = 0
            m_ar = data

            pcm2(stream)

            Try
                m_client.Close()
            Catch ex As Exception

            End Try
        Catch e As ArgumentNullException
            ' Only these two exception types are handled here; any other exception reaches the
            ' catch in tr_Connect, which ignores it and retries.
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try

    End Sub

    Private Sub tr_Connect()

        While (m_bStop = False)
            Try
                ' Disabling the connection closes m_iomutex, so a fresh unnamed mutex replaces it
                ' before reconnecting.
                If (m_iomutex.SafeWaitHandle.IsClosed) Then
                    m_iomutex = New Threading.Mutex(False)
                End If
                Connect()
                m_Count += 1
                If m_bStop Then Return
            Catch ex As Exception
                Try

                Catch ex2 As Exception

                End Try
            End Try
            Try
                ' 41 sleeps of 50 ms give about 2 s between attempts, while m_bStop is checked
                ' every 50 ms.
                For i As Integer = 0 To 40

                    If m_bStop Then Return
                    System.Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception

            End Try
        End While
    End Sub
    Dim m_bOnline As Boolean
    ''' <summary>
    ''' Get reports whether the connection thread is running. Set True clears the stop flag, turns
    ''' on online play and starts the thread; Set False stops it.
    ''' </summary>
    Property EnableConnection(ByVal bPCM As Boolean, Optional ByVal nType As Integer = 0) As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If (value) Then
                m_nStart = 0
                m_bStop = False
                m_bOnline = True
                m_bOnlinePlay = True
                m_bPCM = bPCM
                ' A Thread object can be started only once, so if Start throws because this thread
                ' already ran, a new one is built; the replacement keeps default priority instead
                ' of Lowest.
                If Not m_trConnect.IsAlive Then
                    Try
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_trConnect = New Threading.Thread(New Threading.ThreadStart(AddressOf tr_Connect))
                        Try
                            m_trConnect.Start()
                        Catch
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                m_bOnline = False
                m_bOnlinePlay = False
                Try
                    ' Closing the client makes a Read blocked in pcm2 fail, so the thread can see
                    ' m_bStop and exit; Join then waits for it at most 1 s.
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try
                Try
                    m_iomutex.Close()
                Catch ex As Exception

                End Try
                If (m_trConnect.IsAlive) Then
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
    End Property


    Public Sub New(ByVal nPort As Integer, ByVal sServer As String, ByVal Card As String, ByVal Channel As String)

        port = nPort
        m_ar = Nothing

        m_trConnect = New Threading.Thread(New Threading.ThreadStart(AddressOf tr_Connect))
        m_trConnect.Priority = Threading.ThreadPriority.Lowest
        m_sServer = sServer
        ' Because the mutex is named, every instance in any process that uses the same port shares
        ' this one lock.
        m_iomutex = New System.Threading.Mutex(False, "Sig" & nPort.ToString)

        m_sCard = Card
        m_sChannel = Channel
    End Sub
    Public Sub New()

        ' Without arguments the server name stays empty, the port stays 2001 and the mutex is
        ' private and unnamed.
        m_trConnect = New Threading.Thread(New Threading.ThreadStart(AddressOf tr_Connect))
        m_iomutex = New System.Threading.Mutex(False)
    End Sub
End Class
