Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The recorders' database: the first argument, or else the setting NorvivexCoConnectionString.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            frmMain.g_connectionstring = If(e.CommandLine.Count > 0, e.CommandLine(0), My.Settings.NorvivexCoConnectionString)
        End Sub
    End Class
End Namespace
