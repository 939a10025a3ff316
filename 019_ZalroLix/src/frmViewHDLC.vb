''' <summary>
''' The HDLC (signalling) frames of a card as its HDLC port sends them: time, bytes in hex, and their text.
''' </summary>
Public Class frmViewHDLC
    Public m_Client As clsChannelClient

    Public Sub AddFrame(ByVal sMsg As String, ByVal bin() As Byte)
        ' bin holds one byte more than was read, left zero.
        Dim sHex As String = BitConverter.ToString(bin, 0, Math.Max(0, bin.Length - 1)).Replace("-", " ")
        txtFrames.AppendText(Now.ToString("HH:mm:ss") & "  " & sHex & vbCrLf & "          " & sMsg.TrimEnd() & vbCrLf)
    End Sub

    ''' <summary>
    ''' Closing hides the window and stops reading the card's HDLC port.
    ''' </summary>
    Private Sub frmViewHDLC_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        Hide()
        If m_Client IsNot Nothing Then m_Client.EnableConnection(False) = False
        m_Client = Nothing
    End Sub
End Class
