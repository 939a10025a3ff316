' BravoVio.exe's start (missing from the first commit): the office client is started with the connection string,
' the user's id, login name, server and password, as its host passed them to clsMain.Main. The licence check there
' stays in force: without a licence no window opens and the program ends.
Module mdlStart
    <STAThread()>
    Sub Main(ByVal args() As String)
        If args.Length < 5 Then
            Console.Error.WriteLine("usage: BravoVio.exe <connection string> <user id> <user name> <server> <password>")
            Exit Sub
        End If
        Dim cls As New clsMain
        cls.Main(args(0), CInt(args(1)), args(2), args(3), args(4))
        If clsMain.g_mdi IsNot Nothing Then Application.Run(clsMain.g_mdi)
    End Sub
End Module
