''' <summary>
''' Shows and steers live playback of a streamed audio buffer. A repeating timer takes the gap
''' between iStart and the buffer's play position and shows both values. From the size of that gap
''' it resumes playback, pauses it, or lowers the buffer's playback frequency. The frequency slider
''' then mirrors the result. The trackbar, volume and frequency controls write straight to the
''' shared buffer reached through ucOnlinePlayer.this.m_play. Closing only hides the form and stops
''' online play, and every handler except two reports its failures through OnError instead of
''' throwing.
''' </summary>
Public Class frmPlayer

#Region " On Error Handling etc "
    ''' <summary>
    ''' Raised with the exception message followed directly by the name of the failing handler, with
    ''' no separator between them.
    ''' </summary>
    Public Event OnError(ByVal sError As String)
#End Region

    Private Sub TimerOnlineplay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOnlineplay.Tick
        ' The timer stays off while a tick runs so a slow tick cannot overlap the next one. The
        ' Finally turns it back on after every tick, one that returns early or fails too.
        Me.TimerOnlineplay.Enabled = False
        Dim iLead As Integer
        Try
            ' Until a play session exists the tick does nothing.
            If ucOnlinePlayer.this.m_play Is Nothing Then Return

            If Me.pnlOnlinePlay.Enabled Then
                ' The maximum is 240,000,000. It is assigned only when it differs, so the trackbar
                ' is not reset on every tick.
                If tb.Maximum <> 24000000 * 10 Then tb.Maximum = 24000000 * 10
                Me.tb.Value = ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.PlayPosition
                Me.lblPP.Text = Me.tb.Value.ToString
                Me.lblWP.Text = ucOnlinePlayer.this.m_play.m_Player.iStart.ToString
                ' The bands below are tested from the largest threshold down, so the first match
                ' wins. For example, iLead = 9700 fails the 24000, 11000 and 10000 tests and lands
                ' in the 9500 band, which sets the frequency to 7850.
                iLead = ucOnlinePlayer.this.m_play.m_Player.iStart - ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.PlayPosition
                ' Above 24000 playback resumes. The rate returns to 8000 only when chkAutoFreq is
                ' checked.
                If iLead > 24000 Then
                    Me.lblStatus.Text = "OK"
                    Me.lblStatus.ForeColor = System.Drawing.Color.Green
                    ucOnlinePlayer.this.m_play.ResumePlay()

                    If chkAutoFreq.Checked Then
                        If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 8000 Then
                            ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 8000
                        End If
                    End If
                ElseIf iLead > 11000 Then
                    Me.lblStatus.Text = "Ok!"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7980 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7980
                ElseIf iLead > 10000 Then
                    Me.lblStatus.Text = "Ok!"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7900 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7900
                ElseIf iLead > 9500 Then
                    Me.lblStatus.Text = "Ok!"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7850 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7850
                ElseIf iLead > 9000 Then
                    Me.lblStatus.Text = "Ok!"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7800 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7800
                ElseIf iLead > 8500 Then
                    Me.lblStatus.Text = "Warning"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7750 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7750
                ElseIf iLead > 8000 Then
                    Me.lblStatus.Text = "Warning"
                    Me.lblStatus.ForeColor = System.Drawing.Color.GreenYellow
                    If ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency <> 7700 Then ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = 7700
                ElseIf iLead > 0 Then
                    ' Integer division against 40000. For example, iLead = 6000 shows "Buffering(
                    ' 15%)".
                    Me.lblStatus.Text = "Buffering( " & (iLead * 100 \ 40000) & "%)"
                    ucOnlinePlayer.this.m_play.PausePlay()
                    Me.lblStatus.ForeColor = System.Drawing.Color.Red
                Else
                    ucOnlinePlayer.this.m_play.PausePlay()
                End If

                ' The slider follows the frequency the bands set. A value chosen by hand in
                ' tbFrec_Scroll can therefore be replaced on the next tick when a band applies.
                If Me.sldFreq.Value <> ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency Then Me.sldFreq.Value = ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency
                Me.sldFreq.Text = "Frequency(" & Me.sldFreq.Value.ToString & ")"

            End If
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "TimerOnlineplay_Tick")
        Finally
            Me.TimerOnlineplay.Enabled = True
        End Try
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb.Scroll
        Try
            ' Seeks the playback buffer to the trackbar position. The next tick recomputes the gap
            ' from that new position.
            ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.SetCurrentPosition(Me.tb.Value)
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "TrackBar1_Scroll")
        End Try
    End Sub

    Private Sub tbarVoice_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbarVoice.Scroll
        Try
            ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Volume = Me.tbarVoice.Value
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "tbarVoice_Scroll")
        End Try
    End Sub

    Private Sub tbFrec_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldFreq.Scroll
        Try
            ucOnlinePlayer.this.m_play.m_Player.playbackBuffer.Frequency = sldFreq.Value
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "tbFrec_Scroll")
        End Try
    End Sub

    Private Sub frmPlayer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Cancelling keeps the form instance alive. It is hidden rather than disposed, so it
            ' can be shown again, while online play is stopped.
            e.Cancel = True
            Me.Hide()
            ucOnlinePlayer.this.StopOnlinePlay()
        Catch ex As Exception
            RaiseEvent OnError(ex.Message & "frmPlayer_FormClosing")
        End Try
    End Sub

    Private Sub chkAutoFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoFreq.CheckedChanged
        ' Passes the checkbox state to the player. Unlike the other handlers this one has no Try,
        ' so a failure here is not reported through OnError. The tick also reads chkAutoFreq
        ' directly.
        ucOnlinePlayer.this.m_play.m_Player.AutoFreq = chkAutoFreq.Checked
    End Sub

    Private Sub frmPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the position trackbar 22 pixels narrower than the form.
        Me.tb.Width = Me.Width - 22
    End Sub
End Class
