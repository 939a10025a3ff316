Public Class Form1

    ''' <summary>
    ''' Starts clsObvaLio on load. Its last argument joins the serial and "OfflineCallInfo" with
    ''' "|".
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objS As New clsObvaLio
        Dim chSerial As String = ""
        chSerial = "00000000-0000-0000-0000-000000000000"
        objS.Main("data source=dbserver.example;initial catalog=SampleDb;uid=sa; pwd=<DB_PASSWORD>;", 2, "<ENCRYPTED_KEY>", chSerial + "|OfflineCallInfo")
    End Sub

End Class
