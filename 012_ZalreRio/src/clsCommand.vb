' Tracks requests that wait for an answer. clsCommandsMgr holds the pending clsCommand objects and
' locks itself for every change. AddCommand registers a command. Answer uses CheckAnswer to match
' incoming text to pending commands, stores the answer and signals each command's handle. A timer
' marks and removes commands older than 50 seconds. clsCommand carries the text, creation time,
' flags and the manual-reset event a caller blocks on.
Imports System.Collections.ObjectModel
Imports System.Threading

Partial Public Class clsASClient


    Private Class clsCommandsMgr
        Inherits Collection(Of clsCommand)

        Private m_timerTimeOut As Threading.Timer




        ''' <summary>
        ''' Returns Nothing if creating or adding the command throws.
        ''' </summary>
        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim c As clsCommand = Nothing
            SyncLock Me
                Try

                    c = New clsCommand(Command)
                    Me.Add(c)
                Catch ex As Exception

                End Try
            End SyncLock
            Return c
        End Function

        ''' <summary>
        ''' Stops the timer before disposing it; pending commands are left in the collection.
        ''' </summary>
        Public Sub Dispose()
            If Not (m_timerTimeOut Is Nothing) Then
                Try

                    m_timerTimeOut.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
                    m_timerTimeOut.Dispose()

                Catch ex As Exception

                End Try
                m_timerTimeOut = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Exact, case-sensitive comparison of the text against every pending command.
        ''' </summary>
        Public Function CheckCommand(ByVal sCommand As String) As Boolean
            SyncLock Me
                Try
                    For n As Integer = 0 To Me.Count - 1
                        If Me(n).Command = sCommand Then
                            Return True
                        End If
                    Next
                    Return False
                Catch ex As Exception
                    Return False
                End Try
            End SyncLock
        End Function


        ''' <summary>
        ''' Maps an unprefixed command, uppercased with spaces removed, to text the answer must
        ''' contain, compared case-insensitively. For example, 'CLIENTS LIST?' becomes
        ''' 'CLIENTSLIST?' and needs 'CLIENTS LIST' in the answer. Commands not listed never match.
        ''' </summary>
        Private Function CheckArchiveServerAnswers(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim s As String = ""

            Select Case UCase(Trim(scommand)).Replace(" ", "")
                Case "TIME?"
                    s = "TIME"
                Case "CLIENTSLIST?"
                    s = "CLIENTS LIST"
                Case "ERRORS?"
                    s = "ERRORS"
                Case "LOGOUT!"
                    s = ""
                Case "ABOUT?"
                    s = "version"
                Case "SERVERSSTATUS?"
                    s = "SERVERS STATUS"
                Case "TIMEADJUSTING?"
                    s = " Archive Server :"
                Case "SERVERSTATUS?"
                    s = "status of TVSServer"
                Case Else

                    If scommand.Contains("ONLINEINFO(") Then
                        s = "PhoneNumber"
                    ElseIf scommand.Contains("CARDINFO(") Then
                        s = "CARD INFO"
                    ElseIf scommand.Contains("SARTONLINEPLAY(") Then
                        s = "SARTONLINEPLAY"
                    ElseIf scommand.Contains("SETSAVEMODE(") Then
                        s = "save mode"

                    ElseIf scommand.Contains("GETSAVEMODE(") Then
                        s = "GETSAVEMODE"

                    ElseIf scommand.Contains("GETLOGS(") Then
                        s = "GETLOGS"

                    Else
                        Return False
                    End If

            End Select

            If UCase(sanswer).Contains(UCase(s)) Then
                Return True
            End If

            Return False
        End Function
        ''' <summary>
        ''' The sender's name is uppercased with spaces and '&gt;' removed, and a name with '&lt;'
        ''' never matches. Commands without ':' are matched only for the archive server, which
        ''' GetServer's default 'Archive Server' becomes here. Other commands must start with the
        ''' sender's name before the first ':'. For example, 'REC1:TIME?' answered by 'Rec 1' checks
        ''' 'TIME?' and needs 'TIME' in the answer.
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            sServer = UCase(sServer.Replace(" ", ""))
            If sServer.Contains("<") Then

                Return False
            End If
            sServer = UCase(sServer.Replace(">", ""))


            If (Not scommand.Contains(":")) AndAlso (UCase(Trim(sServer)) = "ARCHIVESERVER") Then
                Return CheckArchiveServerAnswers(sServer, scommand, sanswer)


            End If
            Dim s As String = ""
            Dim ss() As String = scommand.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
            Dim sComnmandName As String = UCase(Trim(scommand)).Replace(" ", "")
            If ss.Length > 1 Then
                ss(1) = UCase(ss(1).Replace(" ", ""))
                ss(0) = UCase(ss(0).Replace(" ", ""))
                ' A command target of UNKNOWNHOST with the sender's name after the ':' is accepted
                ' at once.
                If ss(0) = "UNKNOWNHOST" And ss(1) = sServer Then
                    Return True
                End If

                If ss(0) = sServer Then
                    sComnmandName = ss(1)
                Else
                    Return False
                End If

            Else

                Return False

            End If

            Dim sCheck As String = ""

            sComnmandName = sComnmandName.Replace(Chr(10), "").Replace(Chr(13), "")

            ' In Case Else the first matching test wins and it reads the whole command text, so
            ' order matters; that is why SAVEMODE excludes GETSAVEMODE and ONLINEPLAY excludes
            ' STOP.
            Select Case sComnmandName

                Case "TIME?"
                    sCheck = "TIME"
                Case "CLIENTSLIST?"
                    sCheck = "CLIENTS LIST"
                Case "CARDS?"
                    sCheck = "CARDS:"
                Case "ERRORS?"
                    sCheck = "ERRORS"
                Case "LOGOUT!"
                    sCheck = ""
                Case "SETTING?"
                    sCheck = "SETTING:"
                Case "ABOUT?"
                    sCheck = "version"

                Case "RECORDERSSTATUS?"
                    sCheck = "version"

                Case "SERVERSSTATUS?"
                    sCheck = "RECORDS SERVERS STATUS"
                Case "TIMEADJUSTING?"
                    sCheck = " Archive Server :"
                Case "RECORDSCOUNT?"
                    sCheck = "RECORDSCOUNT"
                Case "PERFORMANCE?"
                    sCheck = "PERFORMANCE"

                Case Else

                    If scommand.Contains("ONLINEINFO(") Then
                        sCheck = "ONLINEINFO:"
                    ElseIf scommand.Contains("CARDSSTRUCT(") Then
                        sCheck = "CARDS STRUCT:"
                    ElseIf scommand.Contains("CARDSETTING(") Then
                        sCheck = "CARDSETTING"
                    ElseIf scommand.Contains("CHANNELSETTING(") Then
                        sCheck = "CHANNELSETTING"
                    ElseIf scommand.Contains("SAVESTATE(") Then
                        sCheck = "SAVESTATE"
                    ElseIf scommand.Contains("STARTDC(") Then
                        sCheck = "STARTDC"
                    ElseIf scommand.Contains("STOPDC(") Then
                        sCheck = "STOPDC"

                    ElseIf scommand.Contains("ONLINEPLAY(") AndAlso (Not scommand.Contains("STOP")) Then
                        sCheck = "STARTONLINEPLAY"
                    ElseIf scommand.Contains("STOPONLINEPLAY(") Then
                        sCheck = "STOPONLINEPLAY"
                    ElseIf scommand.Contains("SAVEMODE(") AndAlso (Not scommand.Contains("GETSAVEMODE(")) Then
                        sCheck = "SAVEMODE"

                    ElseIf scommand.Contains("GETSAVEMODE(") Then
                        sCheck = "GETSAVEMODE"

                    ElseIf scommand.Contains("SETDISWATHCER(") Then
                        sCheck = "SETDISWATHCER"

                    ElseIf scommand.Contains("GETSCHEDULING") Then
                        sCheck = "GETSCHEDULING"
                    ElseIf scommand.Contains("ADDSCHEDULING") Then
                        sCheck = "ADDSCHEDULING"
                    ElseIf scommand.Contains("DELSCHEDULING") Then
                        sCheck = "DELSCHEDULING"
                    ElseIf scommand.Contains("DELALLSCHEDULING") Then
                        sCheck = "DELAllSCHEDULING"
                    ElseIf scommand.Contains("SETSCHEDULING") Then
                        sCheck = "SETSCHEDULING"
                    ElseIf scommand.Contains("VOXSENSIVITY") Then
                        sCheck = "VOXSENSIVITY"
                    ElseIf scommand.Contains("SLIENCETIMEOUT") Then
                        sCheck = "SLIENCETIMEOUT"
                    ElseIf scommand.Contains("VOXSENSITIVITY(") Then
                        sCheck = "VOXSENSITIVITY"

                    ElseIf scommand.Contains("FLASHTIME(") Then
                        sCheck = "FLASHTIME"
                    ElseIf scommand.Contains("STATECLEAR(") Then
                        sCheck = "STATECLEAR"
                    ElseIf scommand.Contains("NUMBERCLEAR(") Then
                        sCheck = "NUMBERCLEAR"
                    ElseIf scommand.Contains("CIDTIMEOUT(") Then
                        sCheck = "CIDTIMEOUT"
                    ElseIf scommand.Contains("MAXRECORDTIME(") Then
                        sCheck = "MAXRECORDTIME"
                    ElseIf scommand.Contains("OFFLINEDETECTION(") Then
                        sCheck = "OFFLINEDETECTION"
                    ElseIf scommand.Contains("STEREO(") Then
                        sCheck = "STEREO"
                    ElseIf scommand.Contains("RINGPATTERNCOUNT(") Then
                        sCheck = "RINGPATTERNCOUNT"
                    ElseIf scommand.Contains("RESETMSPTIME(") Then
                        sCheck = "RESETMSPTIME"
                    ElseIf scommand.Contains("REALIGHNTIME(") Then
                        sCheck = "REALIGHNTIME"
                    ElseIf scommand.Contains("USBWATCHER(") Then
                        sCheck = "USBWATCHER"
                    ElseIf scommand.Contains("USERDTMF(") Then
                        sCheck = "USERDTMF"
                    ElseIf scommand.Contains("ALLCHANNELSSTATUS(") Then
                        sCheck = "ALLCHANNELSTATUS"
                    Else
                        Return False
                    End If

            End Select
            If UCase(sanswer).Contains(UCase(sCheck)) Then
                Return True
            End If

            Return False
        End Function
        ''' <summary>
        ''' One answer can complete several pending commands; two waiting 'TIME?' requests to the
        ''' same server both receive it. Timed-out, canceled and already answered commands are
        ''' skipped, and every answered command is removed after signalling.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Me.Count <= 0 Then
                Return
            End If
            SyncLock Me
                Try
                    Dim n As Integer
                    For n = 0 To Me.Count - 1

                        If n >= Me.Count OrElse Me(n).TimeOut OrElse Me(n).Canceled Then Continue For
                        If CheckAnswer(sServer, Me(n).Command, sAnswer) AndAlso (Me(n).Answered = False) Then

                            Me(n).Answer = sAnswer
                            Me(n).WaitHandle.Set()
                        End If
                    Next

                    ' The For bound is fixed on entry. After RemoveAt the index steps back, and
                    ' the n < Count test ends the loop once the list has shrunk.
                    For n = 0 To Me.Count - 1

                        If n < Me.Count Then
                            If Me(n).Answered Then
                                Me.RemoveAt(n)
                                n -= 1
                            End If
                        Else
                            Exit For
                        End If

                    Next
                Catch ex As Exception

                End Try

            End SyncLock
        End Sub

        ''' <summary>
        ''' Removes every pending command with exactly this text and signals each so its waiter
        ''' returns. The scan restarts from the top after each removal because indexes shift.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)
            If Me.Count <= 0 Then
                Return
            End If
            SyncLock Me
                Try
nvCommand:
                    For n As Integer = 0 To Me.Count - 1
                        If Me(n).Command = sCommand Then
                            Me(n).Canceled = True
                            Me(n).WaitHandle.Set()
                            Me.RemoveAt(n)
                            GoTo nvCommand
                        End If

                    Next
                Catch ex As Exception

                End Try
            End SyncLock
        End Sub
        ''' <summary>
        ''' Runs on a timer thread. A command created more than 50 seconds ago is marked TimeOut and
        ''' signalled, then all timed-out commands are removed. A command created 51 s before a tick
        ''' is dropped by that tick.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim ts As New TimeSpan
            If Me.Count <= 0 Then
                Return
            End If
            SyncLock Me
                Try
                    For n As Integer = 0 To Me.Count - 1
                        ts = Now - Me(n).SentTime

                        If (ts.TotalSeconds > 50) And (Me(n).TimeOut = False) Then
                            Me(n).TimeOut = True
                            Me(n).WaitHandle.Set()

                        End If

                    Next
                    For n As Integer = 0 To Me.Count - 1
                        If n < Me.Count Then
                            If Me(n).TimeOut Then
                                Me(n).WaitHandle.Set()
                                Me.RemoveAt(n)
                                n -= 1
                            End If

                        Else
                            Exit For
                        End If


                    Next
                Catch ex As Exception

                End Try
            End SyncLock

        End Sub

        ''' <summary>
        ''' Drops every pending command without signalling it, so each waiter returns only when its
        ''' own wait runs out, holding the 'No Answer.' default.
        ''' </summary>
        Public Sub ClearCommands()
            If Me.Count <= 0 Then
                Return
            End If

            SyncLock Me
                Try
                    Me.Clear()
                Catch ex As Exception

                End Try
            End SyncLock
        End Sub

        Public Sub New()
            ' The timer first fires after 5 s, then every 2 s.
            m_timerTimeOut = New Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)

        End Sub
    End Class
    ''' <summary>
    ''' SentTime is the construction time, set in AddCommand before the text is queued, not the
    ''' moment the text is written.
    ''' </summary>
    Private Class clsCommand

        Private m_sCommand As String
        Private m_dSendTime As DateTime


        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Public Sub New(ByVal sCommand As String)
            m_dSendTime = Now
            m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New Threading.ManualResetEvent(False)
            m_evt.Reset()
            ' Answered compares against this default, so a command counts as answered once any
            ' other text is stored.
            m_sAnswer = NoAnswer
        End Sub
        Private m_evt As Threading.ManualResetEvent
        Private m_sAnswer As String
        Public Const NoAnswer As String = "No Answer."
        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal value As String)
                m_sAnswer = value
            End Set
        End Property

        Public Property WaitHandle() As Threading.ManualResetEvent
            Get
                SyncLock m_evt
                    Try
                        Return m_evt
                    Catch ex As Exception
                        Return Nothing

                    End Try
                End SyncLock
            End Get
            Set(ByVal value As Threading.ManualResetEvent)
                m_evt = value
            End Set
        End Property
        Public Property TimeOut() As Boolean
            Get
                Return m_bTimeOut
            End Get
            Set(ByVal value As Boolean)
                m_bTimeOut = value
            End Set
        End Property
        Public Property Canceled() As Boolean
            Get
                Return m_bCanceled
            End Get
            Set(ByVal value As Boolean)
                m_bCanceled = True
            End Set
        End Property

        Public ReadOnly Property Command() As String
            Get
                Return m_sCommand
            End Get
        End Property
        Public ReadOnly Property SentTime() As Date
            Get
                Return m_dSendTime
            End Get
        End Property
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property


    End Class
End Class
