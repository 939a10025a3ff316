''' <summary>
''' Splits a pipe-delimited string, overwrites its fifth field with another text, then opens
''' frmAccountMng with the second field, user ID 1 and the fifth field trimmed of trailing spaces.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sSplit() As String = Split("513|data source=SQLServer;uid=sa;pwd=<password>;Database='NorvivexCo'|USER01|SQLServer|Password|Version 1.0.0.0|BravoVio", "|")
        sSplit(4) = "pOVj3lI3/dleyLZSBYa//GWw8lqki8A629GzzxQfKYdbhFJxnw==                                                                                                                                                    "
        Dim Form As New frmAccountMng(sSplit(1), 1, Trim(sSplit(4)))
        Form.Show()
    End Sub
End Class
