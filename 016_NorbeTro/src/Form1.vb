''' <summary>
''' On load, hands the player control a server name and three numbers to begin online playback.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcOnlinePlayer1.StartOnlinePlay("Testserver1", 1004, 2, 1)
    End Sub
End Class
