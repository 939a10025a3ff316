' Listens on a UDP port for datagrams that carry names, and reports each new name through a
' BackgroundWorker. tr_finder runs the receive loop on the worker's thread. Enable and the
' one-shot timer stop it from another thread by clearing m_bActive and closing the shared
' UdpClient, which ends a blocked Receive. m_tcs keeps each name once, upper-cased.
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Specialized

Public Class clsFindUDPServer
    Private m_udpFinder As UdpClient
    Private m_bActive As Boolean = True
    Private m_timer As System.Threading.Timer
    Public m_bSearch As Boolean = True
    Public m_tcs As StringCollection = New StringCollection
    ''' <summary>
    ''' The constructor overwrites this default port.
    ''' </summary>
    Private nPort As Integer = 2023

    Public Property Enable As Boolean
        Set(value As Boolean)
            If value = True Then
                m_bActive = True
                Try
                    ' One-shot timer: after 15000 ms it clears m_bActive and closes the client,
                    ' so a blocked receive ends and the loop sees the cleared flag.
                    m_timer = New System.Threading.Timer(AddressOf timer_Tick, Nothing, 15000, System.Threading.Timeout.Infinite)
                Catch ex As Exception

                End Try
            Else
                ' Closing the client makes a pending Receive throw, so the loop wakes and sees the
                ' cleared flag.
                m_bActive = False
                Try
                    If m_udpFinder IsNot Nothing Then
                        m_udpFinder.Close()
                    End If
                Catch ex As Exception

                End Try
            End If
        End Set
        Get
            Return m_bActive
        End Get
    End Property
    ''' <summary>
    ''' Each pass opens a client, takes one datagram and closes the client, so each datagram is
    ''' received on a new socket.
    ''' </summary>
    Sub tr_finder(ByRef bw As System.ComponentModel.BackgroundWorker)
        Dim rmp As IPEndPoint = New IPEndPoint(IPAddress.Any, nPort)
        Dim dataRet As Byte() = Nothing
        Dim msg As String = ""
        Dim msgParts As String() = Nothing
        Try
            ' With no network, the local machine name is reported with progress 100, and listening
            ' still goes ahead.
            If My.Computer.Network.IsAvailable = False Then
                SyncLock bw
                    bw.ReportProgress(100, My.Computer.Name)
                End SyncLock
            End If
            If m_udpFinder Is Nothing Then
                m_udpFinder = New UdpClient(nPort)
            End If
        Catch ex As Exception
        End Try
        While m_bActive
            Try
                If m_udpFinder Is Nothing Then
                    m_udpFinder = New UdpClient(nPort)
                End If
                dataRet = m_udpFinder.Receive(rmp)
                msg = System.Text.Encoding.GetEncoding(1256).GetString(dataRet)
                If msg.Contains(":") AndAlso msg.Contains("Ph") Then
                    ' Splits at the first colon: "Ph1:AB.C" gives "Ph1" and "AB.C", and removing
                    ' dots gives "ABC".
                    msgParts = msg.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
                    If msgParts.Length = 2 Then
                        msgParts(1) = msgParts(1).Replace(".", "")
                        SyncLock bw
                            ' Names are compared upper-cased, so "abc" after "ABC" is not reported
                            ' again; the report keeps the received case.
                            If Not m_tcs.Contains(UCase(msgParts(1))) Then
                                m_tcs.Add(UCase(msgParts(1)))
                                bw.ReportProgress(20, msgParts(1))
                            End If
                            ' When m_bSearch is False, the loop ends after the first message that
                            ' parses, even if its name is a duplicate.
                            If Not m_bSearch Then
                                m_bActive = False
                            End If
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
                ' Other failures keep the loop running; a stop from Enable or the timer ends it
                ' through m_bActive.
                If m_udpFinder Is Nothing Then
                    m_bActive = False
                End If
            End Try
            Try
                If m_udpFinder IsNot Nothing Then
                    m_udpFinder.Close()
                End If
                m_udpFinder = Nothing
            Catch ex As Exception

            End Try

        End While
    End Sub
    Private Sub timer_Tick(ByVal state As Object)
        m_bActive = False
        Try
            ' Copying the field to a local means a reset to Nothing by the loop between the check
            ' and Close cannot cause a null reference.
            Dim finder As UdpClient = m_udpFinder
            If finder IsNot Nothing Then
                finder.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub New(ByVal port As Integer)
        nPort = port
    End Sub
End Class
