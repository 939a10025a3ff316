Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Threading
Imports SelreDor
Imports Xunit

Public Class FindUDPServerTests
    Private Shared Function FreeUdpPort() As Integer
        Using u As New UdpClient(0)
            Return CType(u.Client.LocalEndPoint, System.Net.IPEndPoint).Port
        End Using
    End Function

    <Fact>
    Public Sub ReportsEachNewPhoneIdOnceAndIgnoresOtherDatagrams()
        Dim port As Integer = FreeUdpPort()
        Dim finder As New clsFindUDPServer(port)
        Dim found As New Concurrent.ConcurrentQueue(Of String)
        Dim bw As New BackgroundWorker With {.WorkerReportsProgress = True}
        ' Only reports with percentage 20 are collected, and their UserState is taken as the phone
        ' id. The handler may run on a thread other than the test's, so a concurrent queue
        ' collects the ids. WorkerReportsProgress must be True or ReportProgress throws.
        AddHandler bw.ProgressChanged, Sub(s, e) If e.ProgressPercentage = 20 Then found.Enqueue(CStr(e.UserState))
        finder.Enable = True
        ' tr_finder is called directly on a plain thread rather than through RunWorkerAsync, so
        ' the worker serves only as the channel for its reports.
        Dim t As New Thread(Sub() finder.tr_finder(bw))
        t.Start()
        Using sender As New UdpClient()
            ' The finder binds a new socket after each datagram, so each datagram is sent three times.
            For Each msg As String In {"hello", "Ph:ab.12", "Ph:AB12", "Ph:cd.34"}
                Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(msg)
                For i As Integer = 1 To 3
                    sender.Send(bytes, bytes.Length, "127.0.0.1", port)
                    Thread.Sleep(150)
                Next
            Next
        End Using
        ' Clearing Enable lets the search loop end. Join waits at most 5 s, and the assertion runs
        ' either way.
        finder.Enable = False
        t.Join(5000)
        Assert.Equal({"ab12", "cd34"}, found.ToArray())
    End Sub

    <Fact>
    Public Sub ASearchThatNoServerAnswersEndsAfterItsTimeOut()
        Dim finder As New clsFindUDPServer(FreeUdpPort())
        finder.Enable = True
        Dim t As New Thread(Sub() finder.tr_finder(New BackgroundWorker With {.WorkerReportsProgress = True}))
        t.Start()
        ' The search times out after 15 s even while it is waiting for a datagram.
        Dim bEnded As Boolean = t.Join(20000)
        ' Cleared after the wait, so a finder that is still running is told to stop before the
        ' test fails.
        finder.Enable = False
        Assert.True(bEnded)
    End Sub
End Class
