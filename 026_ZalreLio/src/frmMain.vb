' On load, joins five values with pipes and passes them as sQuery, with a fixed connection string
' and user 1, to clsZalreLio.Main. Init quotes that whole text as one MessageID, and the call
' blocks until the mapper form closes.
Imports System.Net.sockets
Imports NorvivexSecurityManager

Public Class frmMain

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim mapper As New clsZalreLio
        Dim sQuery As String
        Dim sPwd As String
        Dim iUserId As String
        Dim sConStr As String
        Dim iCMD As String

        sConStr = "OfflineCallInfo"
        sPwd = "3"
        iUserId = "True"
        sQuery = ""
        iCMD = "11"
        mapper.Main("Data source=sqlserver; initial catalog=NorvivexCo;uid=sa;pwd=<password>;", 1, "", sConStr & "|" & sPwd & "|" & iUserId & "|" & sQuery & "|" & iCMD)

    End Sub
End Class
