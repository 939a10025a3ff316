' Streams sample data for one channel from a TCP server and draws it onto shared signal and DC
' bitmaps. Assigning True to clsChannelClient's EnableConnection starts a background thread
' running tr_Connect, which calls Connect again and again, pausing about two seconds between
' attempts until stopped. Connect opens the socket and hands the stream to one blocking reader
' chosen by m_bPCM, m_b16 and m_nType. Each reader holds m_iomutex for each read-and-decode pass,
' fills m_arS or m_ar, and calls the drawing methods. Those lock the target form's mutex and draw
' once per new Graphics object. clsChannelClientsMgr indexes clients by port.
Imports System
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports PellaZo

''' <summary>
''' The fields are shared by the connection thread and the drawing calls; EnableConnection starts a
''' new thread only when the previous one has ended.
''' </summary>
Public Class clsChannelClient
    ''' <summary>
    ''' Remote port and the key in clsChannelClientsMgr; 0 makes Connect return at once and
    ''' tr_Connect stop.
    ''' </summary>
    Public port As Integer = 2001
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_bStop As Boolean = False
    Private m_client As TcpClient
    Private m_sMsg As String = ""
    Private m_ar() As Byte
    ''' <summary>
    ''' Decoded samples, 1024 16-bit values: pcm and pcm2 fill it from dataS and ch16 fills it from
    ''' the decoder, while ShowSignal and ShowDC read it.
    ''' </summary>
    Public m_arS(1023) As Int16

    ''' <summary>
    ''' 2048-byte receive buffer for pcm, pcm2 and HDLC; pcm and pcm2 convert it as 1024 byte pairs
    ''' in the machine's byte order.
    ''' </summary>
    Dim dataS(2048 - 1) As Byte
    ''' <summary>
    ''' Held by a reader around each read-and-decode pass and released in its Finally; closed when
    ''' the connection is disabled and recreated by tr_Connect.
    ''' </summary>
    Public m_iomutex As Mutex

    Dim bytes As Integer
    Public nRead As Integer = 0
    ''' <summary>
    ''' Write offset into the current receive buffer; reset by Connect and by the stop path of
    ''' EnableConnection.
    ''' </summary>
    Private m_Count As Integer = 0
    Private m_data As Byte() = New Byte(0) {}
    Private m_o As Object = New Object
    Private m_nStart As Integer = 0
    Private m_evt As New ManualResetEvent(False)

    Private bRem(4096) As Byte
    ''' <summary>
    ''' Drawn as a dashed level line by the owning client's ShowDC when this client is in that
    ''' client's m_pureChannels.
    ''' </summary>
    Public m_nHookLevel As Integer = 90

    ''' <summary>
    ''' Reads at most 128 bytes per pass into dataS at m_Count, always an even count so samples stay
    ''' aligned, then converts the whole of dataS into m_arS. When a read ends past byte 2047,
    ''' m_Count is set to -bytes so the following += bytes brings it back to 0. It returns on end of
    ''' stream or any error, and the Finally releases the mutex on those paths too.
    ''' </summary>
    Public Sub pcm(ByRef stream As NetworkStream)
        Dim nEnabled As Boolean = False
        Dim i As Integer = 0
        Dim nSize As Integer = 0
        Dim temp(512) As Byte
        Dim sText As String = ""
        While (True)
            Try

                nEnabled = m_iomutex.WaitOne()
                If (nEnabled) Then
                    If (m_Count < 2048) Then
                        nSize = 2048 - m_Count
                        ' Example: m_Count 2000 leaves nSize 48, so up to 48 bytes are read;
                        ' m_Count 1999 gives nSize 49, which is trimmed to 48.
                        bytes = stream.Read(dataS, m_Count, Math.Min(128, nSize - nSize Mod 2))
                        nRead += bytes
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                        If (m_bShow) Then ShowSignal()
                        If (bytes + m_Count > 2047) Then m_Count = -bytes
                    Else
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                    End If
                    If (bytes = 0) Then Return
                    m_Count += bytes
                End If

            Catch e As Exception
                Return
            Finally
                m_iomutex.ReleaseMutex()
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Ring-buffer form of pcm: reads as much as fits into a scratch buffer, keeps byte counts
    ''' even, copies the chunk into dataS at m_Count and reconverts all of dataS into m_arS. Only
    ''' end of stream or a read error ends the loop; other exceptions are swallowed and the next
    ''' pass runs.
    ''' </summary>
    Public Sub pcm2(ByRef stream As NetworkStream)
        Dim nEnabled As Boolean = False
        Dim i As Integer = 0
        Dim nSize As Integer = 0

        Dim temp(2049) As Byte
        Dim sText As String = ""


        nSize = 2048 - m_Count
        While (True)
            Try

                Try
                    nEnabled = m_iomutex.WaitOne()
                Catch e As Exception
                End Try

                If (nEnabled) Then
                    If (m_Count < 2048) Then
                        nSize = 2047 - m_Count
                        ' Fewer than two free bytes cannot hold a sample, so writing restarts at
                        ' offset 0; for example m_Count 2046 gives nSize 1 and the next chunk goes
                        ' to offset 0.
                        If (nSize < 2) Then
                            m_Count = 0
                            nSize = 2047 - m_Count
                        End If
                        Try
                            ' An odd count would split a sample, so one more byte is read to
                            ' complete it; because the request was even and the odd result is
                            ' smaller, the extra byte still fits.
                            bytes = stream.Read(temp, 0, nSize - nSize Mod 2)
                            If (bytes Mod 2 = 1) Then bytes += stream.Read(temp, bytes, 1)
                        Catch e As Exception
                            Return
                        End Try
                        ' m_Count + bytes stays at or below 2047 because the request never
                        ' exceeded 2047 - m_Count.
                        Array.ConstrainedCopy(temp, 0, dataS, m_Count, bytes)
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                        If (m_bShow) Then ShowSignal()
                        If (bytes + m_Count > 2047) Then m_Count = -bytes
                    Else
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                    End If
                    ' Called before the end-of-stream check, so it also receives a zero length.
                    CheckOnlinePlay(temp, bytes)
                    If (bytes = 0) Then Return
                    m_Count += bytes
                End If

            Catch e As Exception
            Finally
                Try
                    ' ReleaseMutex throws when this thread does not own the mutex or the mutex is
                    ' closed, so the call is guarded.
                    m_iomutex.ReleaseMutex()
                Catch e As Exception
                End Try
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Maps a signed 16-bit sample to a y pixel, with 0 near mid-height and positive values upward.
    ''' Example with height 202: sample 0 gives 99, 32767 gives -1 and -32767 gives 199. The
    ''' floating-point result is rounded to Integer on return.
    ''' </summary>
    Private Function ComputeH(ByRef windowheight As Integer, pureh As Integer) As Integer
        Return windowheight / 2 - 2 - pureh * (windowheight - 2) / 65534

    End Function

    ''' <summary>
    ''' Draws m_arS as a polyline onto the signal form's bitmap, one sample per pixel column. It
    ''' gives up after 100 ms if the form's mutex is busy. It draws only when the form's Graphics
    ''' differs from the one recorded in m_g, so each new Graphics gets this channel's trace once.
    ''' </summary>
    Public Sub ShowSignal()
        Dim i As Integer
        Dim nPrev As Integer
        Dim nh As Integer

        If (Not g_main.m_frmSignal.m_mutex.WaitOne(100, True)) Then Return

        Try

            If (g_main.m_frmSignal.m_g IsNot m_g) Then
                Dim pen As New Pen(m_color, 1)
                Dim nh0 As Integer = g_main.m_frmSignal.m_bitmap.Height
                Try

                    nPrev = ComputeH(nh0, m_arS(0))
                    For i = 1 To g_main.m_frmSignal.m_bitmap.Width - 1

                        nh = ComputeH(nh0, m_arS(i))

                        g_main.m_frmSignal.m_g.DrawLine(pen, i - 1, nPrev, i, nh)
                        nPrev = nh
                    Next
                Catch e As Exception

                End Try

                pen.Dispose()
                m_g = g_main.m_frmSignal.m_g


            End If
        Catch e As Exception

        End Try

        g_main.m_frmSignal.m_mutex.ReleaseMutex()

    End Sub

    Public Sub CheckOnlinePlay(ByRef b() As Byte, ilength As Integer)

    End Sub

    ''' <summary>
    ''' Draws byte samples from m_ar starting at offset nRet, mapping 0..255 from the bottom (height
    ''' - 2) to the top (0). Up to three 255 bytes are skipped before the first point and, when b16
    ''' is set, before each later point; each skip shifts the remaining samples left. The first
    ''' point uses ComputeH's mid-height formula instead of the byte scale. Unlike ShowSignal, it
    ''' waits for the mutex without a timeout.
    ''' </summary>
    Private Sub ShowAlawSignal(nRet As Integer, b16 As Boolean)

        Dim i As Integer
        Dim nPrev As Integer
        Dim nh As Integer

        Try
            If (nRet < 0) Then nRet = 0

            g_main.m_frmSignal.m_mutex.WaitOne()

            If (g_main.m_frmSignal.m_g IsNot m_g) Then
                Dim pen As New Pen(m_color, 0)
                Dim nh0 As Integer = g_main.m_frmSignal.m_bitmap.Height
                Try

                    If (m_ar(nRet) = 255) Then nRet += 1
                    If (m_ar(nRet) = 255) Then nRet += 1
                    If (m_ar(nRet) = 255) Then nRet += 1
                    nPrev = nh0 / 2 - 2 - m_ar(nRet) * (nh0 - 2) / 65534
                    For i = 1 To g_main.m_frmSignal.m_bitmap.Width - 1

                        If (b16) Then
                            If (m_ar(i + nRet) = 255) Then nRet += 1
                            If (m_ar(i + nRet) = 255) Then nRet += 1
                            If (m_ar(i + nRet) = 255) Then nRet += 1
                        End If
                        ' Example with height 202: byte 0 gives 200, 128 gives about 100 and 255
                        ' gives 0.
                        nh = nh0 - 2 - m_ar(i + nRet) * (nh0 - 2) / 255

                        g_main.m_frmSignal.m_g.DrawLine(pen, i - 1, nPrev, i, nh)
                        nPrev = nh
                    Next
                Catch e As Exception

                End Try

                pen.Dispose()
                m_g = g_main.m_frmSignal.m_g

            End If

            g_main.m_frmSignal.m_mutex.ReleaseMutex()

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same byte plot as ShowAlawSignal with b16 off, but it reads bRem and skips no 255 bytes.
    ''' </summary>
    Private Sub ShowAlawSignal2(nRet As Integer)

        Dim i As Integer
        Dim nPrev As Integer
        Dim nh As Integer

        Try
            If (nRet < 0) Then nRet = 0

            g_main.m_frmSignal.m_mutex.WaitOne()

            If (g_main.m_frmSignal.m_g IsNot m_g) Then
                Dim pen As New Pen(m_color)
                Dim nh0 As Integer = g_main.m_frmSignal.m_bitmap.Height
                Try
                    nPrev = nh0 / 2 - 2 - bRem(nRet) * (nh0 - 2) / 65534

                    For i = 1 To g_main.m_frmSignal.m_bitmap.Width - 1

                        nh = nh0 - 2 - bRem(i + nRet) * (nh0 - 2) / 255

                        g_main.m_frmSignal.m_g.DrawLine(pen, i - 1, nPrev, i, nh)
                        nPrev = nh
                    Next
                Catch e As Exception

                End Try

                m_g = g_main.m_frmSignal.m_g

            End If

            g_main.m_frmSignal.m_mutex.ReleaseMutex()

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Plots at most 251 segments. Odd columns take m_arS at index i \ 2 + 1 and even columns take
    ''' that index value itself, both on the 0..255 byte scale. The loop ends once the index would
    ''' pass 126.
    ''' </summary>
    Private Sub Show16Signal()
        Dim i As Integer
        Dim nPrev As Integer
        Dim nh As Integer

        Try

            g_main.m_frmSignal.m_mutex.WaitOne()

            If (g_main.m_frmSignal.m_g IsNot m_g) Then
                Dim pen As New Pen(m_color)
                Dim nh0 As Integer = g_main.m_frmSignal.m_bitmap.Height
                Try

                    nPrev = nh0 / 2 - 2 - 1 * (nh0 - 2) / 65534
                    For i = 1 To g_main.m_frmSignal.m_bitmap.Width - 1
                        If ((i \ 2 + 1) > 126) Then

                            Exit For
                        End If
                        If ((i Mod 2) = 0) Then
                            nh = nh0 - 2 - (i \ 2 + 1) * (nh0 - 2) / 255
                        Else
                            nh = nh0 - 2 - m_arS(i \ 2 + 1) * (nh0 - 2) / 255
                        End If


                        g_main.m_frmSignal.m_g.DrawLine(pen, i - 1, nPrev, i, nh)
                        nPrev = nh
                    Next
                Catch e As Exception

                End Try
                m_g = g_main.m_frmSignal.m_g
            End If
            g_main.m_frmSignal.m_mutex.ReleaseMutex()

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Decoder path for multi-channel streams, active only when m_DCType is 2. Each pass waits 50
    ''' ms while holding m_iomutex and appends a read to m_ar, restarting at 0 once 1023 bytes are
    ''' held. It then clears m_arS and lets dc.CompileData255 fill it from all of m_ar. When m_nch
    ''' is 28 or more, decoding is skipped and m_arS stays all zero. The returned nRet is where
    ''' ShowAlawSignal starts its plot.
    ''' </summary>
    Public Sub ch16(ByRef stream As NetworkStream)
        Dim bSignal As Boolean = False
        ' ShowDC draws hook levels with this pen, so they appear dashed once ch16 has started.
        dash.DashStyle = Drawing2D.DashStyle.Dash
        Select Case m_DCType
            Case 1

            Case 2
                Dim dc As CDC2 = Nothing
                dc = New CDC2
                dc.nChannelsCount = CType(m_nch, Byte)

                Dim iResult As TCompileResult = TCompileResult.C255
                dc.initalize()

                Dim nRet As Integer = 0
                While (True)
                    Try
                        bSignal = m_iomutex.WaitOne()
                        Thread.Sleep(50)
                        If (bSignal) Then

                            If (m_Count < 1023) Then
                                bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                            Else
                                m_Count = 0
                                bytes = stream.Read(m_ar, m_Count, 1023)
                            End If
                            If (bytes = 0) Then
                                ' A zero-length read means the server closed the stream; leaving
                                ' the loop returns to Connect, which closes the client.
                                Exit While
                            End If
                            m_Count += bytes
                        End If

                        Array.Clear(m_arS, 0, m_arS.Length)

                        ' The decoder is reinitialized whenever m_nch has been changed since the
                        ' last pass.
                        If (dc.nChannelsCount <> m_nch) Then
                            dc.nChannelsCount = m_nch
                            dc.initalize()
                        End If
                        If (m_nch < 28) Then

                            nRet = dc.CompileData255(m_ar, m_ar.Length, iResult, m_arS)
                        End If

                        If (m_bShowDC) Then ShowDC()
                        If (m_bShow) Then

                            ShowAlawSignal(nRet, True)
                        End If
                    Catch e As Exception
                        Exit While
                    Finally
                        m_iomutex.ReleaseMutex()
                    End Try
                End While

            Case 3
            Case 4
            Case Else
        End Select

    End Sub

    Private Shared Function Find46(ByVal b As Byte) As Boolean
        Return b = &H2E
    End Function
    ''' <summary>
    ''' Reads raw bytes into m_ar, filling offsets 0 to 1023 and then wrapping back to the start.
    ''' When the channel is shown, the plot starts at the first 0x2E byte found anywhere in m_ar, or
    ''' at 0 when there is none.
    ''' </summary>
    Public Sub Alow(ByRef stream As NetworkStream)
        Dim bSignal As Boolean = False
        Dim nRet As Integer = 0
        While (True)
            Try

                bSignal = m_iomutex.WaitOne()
                If (bSignal) Then
                    If (m_Count < 1023) Then
                        bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                    Else

                        bytes = stream.Read(m_ar, m_Count, 1024 - m_Count)
                        m_Count = 0

                    End If
                    If (bytes = 0) Then Return
                    If (m_bShow) Then
                        nRet = Array.FindIndex(m_ar, AddressOf Find46)
                        ShowAlawSignal(IIf(nRet >= 0, nRet, 0), False)
                    End If
                    m_Count += bytes
                End If
            Catch e As Exception
                Return
            Finally
                m_iomutex.ReleaseMutex()
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Forwards each received chunk of up to 2047 bytes to the main form's _dlgOnHDLC handler on
    ''' its UI thread. The chunk goes as text decoded with the system default code page and as raw
    ''' bytes, together with the server and port. BeginInvoke returns before the handler runs, so
    ''' the bytes need their own array: dataS is overwritten by the next read.
    ''' </summary>
    Public Sub HDLC(ByRef stream As NetworkStream)
        Dim bSignal As Boolean = False
        Dim nRet As Integer = 0
        Dim sText As String = ""
        While (True)
            Try

                bSignal = m_iomutex.WaitOne()
                If (bSignal) Then

                    bytes = stream.Read(dataS, 0, dataS.Length - 1)
                    If (bytes = 0) Then Return
                    ' arSmall has bytes + 1 elements; the last one stays 0.
                    Dim arSmall(bytes) As Byte
                    sText = ""
                    sText = Encoding.Default.GetString(dataS, 0, bytes)
                    Array.ConstrainedCopy(dataS, 0, arSmall, 0, bytes)
                    g_main.BeginInvoke(g_main._dlgOnHDLC, m_sServer, sText, arSmall, port)
                    m_Count += bytes
                End If
            Catch e As Exception
                Return
            Finally
                m_iomutex.ReleaseMutex()
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Opens the socket and blocks in one reader until it returns. The reader is pcm2 when m_bPCM
    ''' is set; otherwise ch16 when m_b16 is set, else HDLC for m_nType 1 and Alow for any other
    ''' type. Socket and null-argument errors are written to the console, and other exceptions pass
    ''' up to tr_Connect. The Finally closes the client whenever one exists.
    ''' </summary>
    Public Sub Connect()
        Try

            If (port = 0) Then Return
            m_client = New TcpClient(m_sServer, port)
            Dim data() As Byte = New Byte(1024) {}
            Dim stream As NetworkStream = m_client.GetStream()
            Dim responseData As String = String.Empty
            m_Count = 0
            Dim i As Integer = 0
            ' Alow and ch16 read into this 1025-element buffer, which is new for each connection.
            m_ar = data
            Dim nMin As Int16 = Int16.MinValue
            Dim nMax As Int16 = Int16.MaxValue
            If (m_bPCM) Then
                pcm2(stream)
            Else

                If (Not m_b16) Then


                    If (m_nType = 1) Then
                        HDLC(stream)
                    Else
                        Alow(stream)
                    End If

                Else
                    ch16(stream)

                End If
            End If

            Try

                m_client.Close()
            Catch e As Exception
            End Try
        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        Finally
            If (m_client IsNot Nothing) Then m_client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reconnect loop of the background thread. Each Connect call returns when its stream ends or
    ''' fails. The thread then waits 41 slices of 50 ms (about 2 s), checking m_bStop in each slice
    ''' so a stop request ends it quickly.
    ''' </summary>
    Private Sub tr_Connect()

        While (m_bStop = False)

            Try
                ' The stop path of EnableConnection closes m_iomutex, so an unnamed replacement is
                ' made before reconnecting, while the constructor's mutex was named after the
                ' port.
                If (m_iomutex.SafeWaitHandle.IsClosed) Then
                    m_iomutex = New Mutex(False)
                End If

                Connect()
                If (port = 0) Then m_bStop = True
                m_Count += 1
                If (m_bStop) Then Exit While
            Catch e As Exception
                Try


                Catch ex As Exception
                End Try
            End Try

            Try
                For i = 0 To 40
                    If (m_bStop) Then
                        Return
                    End If
                    Thread.Sleep(50)
                Next
            Catch e As Exception
            End Try

        End While
    End Sub
    ''' <summary>
    ''' Parameterized property. Reading it reports whether the connection thread is running.
    ''' Assigning True records the mode arguments and starts a new background tr_Connect thread
    ''' unless one is still alive; assigning False stops it. The thread made in the constructor is
    ''' never started itself, and the first True replaces it.
    ''' </summary>
    Public Property EnableConnection(ByVal bPCM As Boolean, Optional ByVal nType As Integer = 0) As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get

        Set(ByVal value As Boolean)

            If (value) Then

                Me.m_nStart = 0
                m_bStop = False
                m_bPCM = bPCM
                m_nType = nType
                If (m_trConnect Is Nothing OrElse m_trConnect.IsAlive = False) Then

                    If (m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive) Then
                        Try
                            m_trConnect.Join(500)
                        Catch e As Exception

                        End Try
                        If (m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive) Then
                            Return
                        End If
                    End If

                    m_trConnect = New Thread(New ThreadStart(AddressOf tr_Connect))
                    m_trConnect.IsBackground = True
                    Try

                        m_trConnect.Start()
                    Catch e As Exception
                    End Try
                End If

            Else
                ' Stopping is refused while the channel is shown or playing online; DestroySignal
                ' clears m_bShow before it asks to stop.
                If (m_bShow Or m_bOnlinePlay) Then Return
                m_bStop = True
                Try

                    If (m_client IsNot Nothing) Then
                        ' Closing the client ends the reader's blocked Read, so Connect returns
                        ' and tr_Connect can see m_bStop.
                        m_client.Close()
                        m_Count = 0
                    End If
                Catch e As Exception
                End Try

                Try

                    m_iomutex.Close()
                Catch e As Exception
                End Try
                If (m_trConnect.IsAlive) Then

                    ' Waits at most one second; as a background thread it does not keep the
                    ' process alive if it is still running.
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
    End Property

    Public m_b16 As Boolean = False
    Public m_sServer As String = ""
    Public m_sCard As String = ""
    Public m_sChannel As String = ""
    Public m_DCType As Integer = 2
    Public m_nch As Int16 = 0
    Public m_bPCM As Boolean = False
    Public m_bFixed As Boolean = False
    Public m_bShow As Boolean = False
    Public m_bOnlinePlay As Boolean = False
    Public m_nType As Integer = 0
    Public m_color As Color = Color.Black
    Private m_g As Graphics = Nothing
    Public m_bShowDC As Boolean = False
    Private m_gDC As Graphics = Nothing
    ''' <summary>
    ''' Channels whose traces ShowDC draws out of this client's interleaved m_arS, keyed by port.
    ''' </summary>
    Public m_pureChannels As New clsChannelClientsMgr
    Private dash As Pen = New Pen(Color.Black)
    ''' <summary>
    ''' For each channel in m_pureChannels, draws a step trace of about ten samples across the DC
    ''' form's bitmap, then that channel's hook level as a dashed line. Samples in m_arS are
    ''' interleaved by m_nch: a channel whose m_nch is k uses indices k - 1, k - 1 + m_nch, and so
    ''' on. Like the signal plots, it draws only once per new Graphics on the form.
    ''' </summary>
    Public Sub ShowDC()
        Dim nh As Integer
        Try
            g_main.m_frmDC.m_mutex.WaitOne()
            If (g_main.m_frmDC.m_g IsNot m_gDC) Then


                Dim nPrev As Integer
                Dim j As Integer = 0
                Dim pureValue As Integer = 0

                Dim pen As Pen = New Pen(m_color)
                Dim nh0 As Integer = g_main.m_frmDC.m_bitmap.Height - 30
                Try

                    Dim nSam As Integer = CType(g_main.m_frmDC.m_bitmap.Width / 10, Integer)
                    Dim x As Integer
                    Dim z1 As Integer = 0
                    For n1 = 0 To m_pureChannels.Count - 1
                        pen.Color = m_pureChannels(n1).m_color
                        j = m_pureChannels(n1).m_nch - 1

                        ' The table value is scaled by 16 and offset by 32767, so a table value of
                        ' 0 sits at mid-height. Example: height 300 gives nh0 270, so pureValue 0
                        ' lands at 268, 32767 at 134 and 65534 at 0; Math.Min keeps points from
                        ' going below nh0 - 2.
                        pureValue = CDC.g_pMulawToLinearTable(m_arS(j)) * 16 + 32767
                        nPrev = Math.Min(nh0 - 2 - pureValue * (nh0 - 2) / 65534, nh0 - 2)
                        j += m_nch
                        z1 = nSam
                        For x = nSam To g_main.m_frmDC.m_bitmap.Width - 1 Step nSam
                            ' A zero sample is skipped, so the previous level simply extends
                            ' across that step.
                            If (m_arS(j) <> 0) Then
                                pureValue = CDC.g_pMulawToLinearTable(m_arS(j)) * 16 + 32767
                                nh = Math.Min(nh0 - 2 - pureValue * (nh0 - 2) / 65534, nh0 - 2)
                                ' A drop of more than 200 pixels is drawn without its vertical
                                ' edge.
                                If (nh - nPrev > 200) Then nPrev = nh
                                ' Each step is a vertical edge at the left of the cell followed by
                                ' a horizontal run at the new level.
                                g_main.m_frmDC.m_g.DrawLine(pen, z1 - nSam, nPrev, z1 - nSam, nh)
                                g_main.m_frmDC.m_g.DrawLine(pen, z1 - nSam, nh, z1, nh)
                                nPrev = nh
                            End If
                            z1 += nSam
                            j += m_nch
                        Next
                        ' After the loop, x holds the value that ended it, so this closes the
                        ' trace to the right of the last cell.
                        g_main.m_frmDC.m_g.DrawLine(pen, x - nSam, nPrev, x, nh)

                        ' frmDC.ComputePCMPoint turns the channel's hook level into a y position
                        ' over the full bitmap height, not nh0.
                        nPrev = frmDC.ComputePCMPoint(m_pureChannels(n1).m_nHookLevel, g_main.m_frmDC.m_bitmap.Height)
                        dash.Color = m_pureChannels(n1).m_color

                        g_main.m_frmDC.m_g.DrawLine(dash, 0, nPrev, g_main.m_frmDC.m_bitmap.Width, nPrev)

                    Next


                Catch e As Exception

                End Try

                pen.Dispose()
                m_gDC = g_main.m_frmDC.m_g
            End If
            g_main.m_frmDC.m_mutex.ReleaseMutex()
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Takes the channel off the signal view: it is no longer drawn and, unless it is fixed there, its stream is
    ''' closed.
    ''' </summary>
    Public Sub DestroySignal(ByVal bFixed As Boolean, ByVal n As Integer)
        m_bFixed = bFixed
        m_bShow = False
        ' Goes through the property's stop path; because m_bShow was just cleared, the connection
        ' then stays open only while m_bOnlinePlay is set.
        If Not m_bFixed Then EnableConnection(m_bPCM, m_nType) = False
    End Sub
    ''' <summary>
    ''' Builds
    ''' StartupPath\DC\&lt;year&gt;&lt;month&gt;&lt;day&gt;\&lt;hour&gt;&lt;minute&gt;&lt;second&gt;.DC
    ''' from the current time, with two-digit month, day, hour, minute and second, and creates the
    ''' folders as needed. Any failure yields an empty string.
    ''' </summary>
    Public Function GetDCPath() As String
        Try
            Dim sPath As String = Application.StartupPath

            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\DC") Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\DC")
            End If
            Dim sDate As String = Now.Year & Now.Month.ToString("00") & Now.Day.ToString("00")
            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\DC\" & sDate) Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\DC\" & sDate)
            End If
            Dim sTime As String = Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00")

            Return Application.StartupPath & "\DC\" & sDate & "\" & sTime & ".DC"

        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Port 0 disables connecting. The mutex is named "Sig" plus the port, so all clients with the
    ''' same port, in this or another process, share one lock.
    ''' </summary>
    Public Sub New(ByVal nPort As Integer,
    ByRef lg As Object, sServer As String, ByVal b16 As Boolean, Card As String,
        Channel As String, nChannel As Integer)
        MyBase.New()
        port = nPort
        m_ar = Nothing
        m_trConnect = New Thread(New ThreadStart(AddressOf tr_Connect))
        m_trConnect.Priority = ThreadPriority.Lowest
        m_sServer = sServer
        m_iomutex = New Mutex(False, "Sig" & nPort.ToString)
        m_b16 = b16
        m_sCard = Card
        m_sChannel = Channel
        m_nch = CType(nChannel, Int16)
    End Sub

End Class


''' <summary>
''' Clients keyed by their port as text, so adding a second client with a port already present
''' throws, as KeyedCollection does for duplicate keys.
''' </summary>
Public Class clsChannelClientsMgr
    Inherits KeyedCollection(Of String, clsChannelClient)
    Protected Overrides Function GetKeyForItem(item As clsChannelClient) As String
        Try

            Return item.port.ToString
        Catch e As Exception
            Return ""
        End Try
    End Function
End Class
