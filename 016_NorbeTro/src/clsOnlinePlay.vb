' Plays the byte chunks that clsChannelClient queues, through a DirectXWrapper.Player. The client
' enqueues copies into m_Q, raises its nRead and sets m_evt. tr_Play, started by StartPlay, waits
' for data, then holds the client's m_iomutex while it moves queued chunks into the player and
' lowers nRead. Playback begins only after more than 24000 bytes are waiting, and that wait starts
' over when data runs out. PausePlay and ResumePlay only stop the DirectSound buffer or loop it
' again, while StopPlay ends the thread.
Imports System.IO
Imports System.Threading

Public Class clsOnlinePlay
    Public Const Per200Mil As Integer = 128
    Public m_Player As DirectXWrapper.Player
    Private m_bActive As Boolean = True
    Public m_evt As New Threading.ManualResetEvent(False)
    Dim m_tr As Thread
    Public m_Q As System.Collections.Queue
    Public m_StartBuffer As UInt64 = 0
    Public m_bOn As Boolean = False
    Private bReset As Boolean = True
    Public m_client As clsChannelClient = Nothing
    Public m_nPort As Integer = -1
    Private m_file As FileStream

    ''' <summary>
    ''' Queue.Synchronized lets the client thread enqueue and the play thread dequeue without extra
    ''' locking; any failure during construction, such as from the player, is rethrown.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByRef client As clsChannelClient, ByVal handle As IntPtr)
        Try
            m_Player = New DirectXWrapper.Player(16, 1, 7700, handle)
            m_Q = New System.Collections.Queue
            m_Q = Queue.Synchronized(m_Q)
            m_client = client
            m_nPort = port

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Resets the player start and the client's nRead, then starts tr_Play if no thread is running;
    ''' otherwise the existing thread keeps going and only the player is restarted.
    ''' </summary>
    Public Sub StartPlay()
        m_evt.Set()
        m_bOn = True
        m_bActive = True
        Try
            m_Player.playbackBuffer.SetCurrentPosition(1)
            m_Player.iStart = 0
            m_client.nRead = 0
        Catch ex As Exception

        End Try
        If (m_tr Is Nothing OrElse m_tr.IsAlive = False) Then
            m_tr = New Thread(New ThreadStart(AddressOf tr_Play))
            m_tr.Start()
        Else
            m_Player.Play()
        End If
    End Sub
    ''' <summary>
    ''' Stops only the sound buffer; tr_Play keeps draining the queue into the player.
    ''' </summary>
    Public Sub PausePlay()
        m_bOn = False
        Try
            m_Player.playbackBuffer.Stop()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ResumePlay()
        m_evt.Set()
        m_bOn = True
        Try
            m_Player.playbackBuffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Looping)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clearing m_bActive and setting the event let tr_Play leave its wait and its loops; Join has
    ''' no timeout, so it can block through the sleeps in tr_Play, which last up to 2 s.
    ''' </summary>
    Public Sub StopPlay()
        Try
            m_bActive = False
            m_evt.Set()
            m_bOn = False
            If Not m_tr Is Nothing Then
                m_tr.Join()
            End If
            m_Player.Pause()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tr_Play()
        System.Diagnostics.Debug.Print("oops ")
        Thread.Sleep(2000)
        System.Diagnostics.Debug.Print("oops1 ")
        Dim b(800) As Byte
        Dim iLen As Integer = 0
        Dim bStarted As Boolean = False
        Dim bTmp() As Byte
        While (m_bActive)

            ' Polls once a second until the client has delivered data.
            While (m_client.nRead = 0)
                If Not m_bActive Then Return
                Thread.Sleep(1000)
            End While
            m_Player.Play()
            m_Player.iStart = 0
            bStarted = False
            While (m_bActive)
                Try
                    ' With the queue empty, the event is reset so WaitOne blocks until the client
                    ' queues a chunk or StopPlay sets it.
                    If (m_Q.Count = 0) Then
                        m_evt.Reset()
                        If Not m_bActive Then Exit While
                    End If
                    m_evt.WaitOne()
                    ' Holding the client's mutex keeps pcm2 from reading while this pass runs.
                    m_client.m_iomutex.WaitOne()
                    ' Pre-buffering: until playback has started, nothing is drained while nRead is
                    ' 24000 bytes or less. For example, at 20000 it keeps waiting; at 30000
                    ' bStarted becomes true (30000 > 801) and the whole queue is played.
                    If (Not bStarted AndAlso m_client.nRead <= 24 * 1000) Then
                        bStarted = False
                    Else
                        If (Not bStarted) Then bStarted = (m_client.nRead > b.Length)
                        If (m_client.nRead > 0) Then
                            While (m_Q.Count > 0)
                                bTmp = m_Q.Dequeue
                                If (bTmp.Length = 0) Then
                                Else
                                    Try
                                        m_Player.Add(bTmp, True, iLen)

                                    Catch ex As Exception

                                    End Try
                                    ' nRead can drop below zero when StartPlay reset it while
                                    ' chunks were still queued, so it is clamped at 0.
                                    m_client.nRead -= bTmp.Length
                                    If m_client.nRead < 0 Then m_client.nRead = 0
                                End If
                            End While
                        Else
                            ' Started but with nRead at 0: the buffer stops and bStarted is
                            ' cleared, so new data must build up past 24000 bytes again.
                            bStarted = False
                            Array.Clear(b, 0, b.Length)
                            m_Player.playbackBuffer.Stop()
                            Thread.Sleep(100)
                            m_evt.Reset()
                        End If
                    End If
                Catch ex As Exception
                    ' On an error, 801 zero bytes go to the player as silence and the wait starts
                    ' again.
                    bStarted = False
                    Array.Clear(b, 0, b.Length)
                    m_Player.Add(b, False, iLen)
                    System.Diagnostics.Debug.Print("oops3!" & m_client.nRead.ToString)
                    m_evt.Reset()

                Finally
                    Try
                        m_client.m_iomutex.ReleaseMutex()
                    Catch ex As Exception

                    End Try
                End Try
            End While
        End While
    End Sub

End Class
