''' <summary>
''' A channel's voice detection: the vox average and sensitivity and the silence time-out, read from the recorder
''' and applied to it.
''' </summary>
Public Class frmVoxSetting
    Private m_sServer, m_sCard, m_sChannel As String

    ''' <summary>
    ''' Reads the channel's values; the reply is "VOXSENSITIVITY:average,sensitivity[,silence time-out]".
    ''' </summary>
    Public Sub Init(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String)
        m_sServer = sServer
        m_sCard = sCard
        m_sChannel = sChannel
        Text = "Vox Setting - " & sServer & " Card" & sCard & " Channel" & sChannel
        Dim sResult As String = frmMain.this.UcZalreRio1.GetVoxSensitivity(sServer, sCard, sChannel)
        lblResult.Text = ""
        Try
            Dim ar() As String = sResult.Split(":")(1).Split(",")
            nudVoxAvg.Value = CInt(ar(0))
            nudVoxSensitivity.Value = CInt(ar(1))
            If ar.Length > 2 Then nudSilenceTimeOut.Value = CInt(ar(2))
        Catch ex As Exception
            lblResult.Text = sResult
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        frmMain.this.UcZalreRio1.SetVoxSensitivity(m_sServer, m_sCard, m_sChannel, CStr(nudVoxSensitivity.Value), CStr(nudVoxAvg.Value))
        lblResult.Text = frmMain.this.UcZalreRio1.SetSlienceTimeOut(m_sServer, m_sCard, m_sChannel, CStr(nudSilenceTimeOut.Value))
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
