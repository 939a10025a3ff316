' The player window of Norvivex4MediaPlayer: a plain stand-in for the sound player, as this machine has no sound
' device. It plays a recording by reading its file through in the call's duration, with the position on a bar.
Public Class frmPlayer
    Inherits Form

    Friend lblFile As New Label With {.Dock = DockStyle.Top, .Height = 40}
    Friend pbPosition As New ProgressBar With {.Dock = DockStyle.Top}
    Friend WithEvents btnPlay As New Button With {.Text = "Play", .Location = New Point(10, 70)}
    Friend WithEvents btnStop As New Button With {.Text = "Stop", .Location = New Point(100, 70)}
    Friend WithEvents tmrPlay As New Timer With {.Interval = 100}
    Private m_sPath As String
    Private m_Stream As IO.FileStream
    Private m_Started As DateTime
    Private m_dSeconds As Double

    Public Sub New()
        Text = "Norvivex Media Player"
        ClientSize = New Size(400, 105)
        Controls.AddRange(New Control() {btnStop, btnPlay, pbPosition, lblFile})
    End Sub

    ''' <summary>
    ''' Plays the file from its start; iSeconds is its length (at least one second).
    ''' </summary>
    Public Sub Play(ByVal sPath As String, ByVal iSeconds As Integer)
        StopPlay()
        m_sPath = sPath
        m_dSeconds = Math.Max(iSeconds, 1)
        lblFile.Text = sPath
        m_Stream = IO.File.OpenRead(sPath)
        m_Started = Now
        tmrPlay.Start()
        Show()
        Activate()
    End Sub

    Private Sub StopPlay()
        tmrPlay.Stop()
        If m_Stream IsNot Nothing Then m_Stream.Dispose()
        m_Stream = Nothing
    End Sub

    Private Sub tmrPlay_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPlay.Tick
        Dim dPart As Double = Math.Min((Now - m_Started).TotalSeconds / m_dSeconds, 1)
        Dim buffer(CInt(Math.Max(m_Stream.Length * dPart - m_Stream.Position, 0))) As Byte
        m_Stream.Read(buffer, 0, buffer.Length - 1)
        pbPosition.Value = CInt(dPart * 100)
        If dPart >= 1 Then StopPlay()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlay.Click
        If m_sPath IsNot Nothing Then Play(m_sPath, CInt(m_dSeconds))
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        StopPlay()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then StopPlay()
        MyBase.Dispose(disposing)
    End Sub
End Class
