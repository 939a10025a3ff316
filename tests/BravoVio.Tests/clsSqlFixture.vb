' Starts the SQL Server stand-in (bin/SqlServer.exe) on a free port with an empty data folder and creates the
' NorvivexCo catalog from 037's schema script, as README's start does.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class clsSqlFixture
    Implements IDisposable

    Private m_Process As Process
    Private m_strData As String
    Public ReadOnly Connect As String

    Public Sub New()
        Dim strRoot As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder to the one holding Directory.Build.props, which
        ' roots the bin paths below; TrimEnd drops a trailing slash so GetDirectoryName moves up
        ' one level instead of only removing the slash.
        While Not File.Exists(Path.Combine(strRoot, "Directory.Build.props"))
            strRoot = Path.GetDirectoryName(strRoot.TrimEnd("/"c))
        End While
        ' Binding to port 0 makes the OS pick a free loopback port; stopping the listener releases
        ' it so the server can take it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        ' A fresh GUID folder ("N" gives 32 hex digits without dashes) keeps each fixture's data
        ' apart from any other run.
        m_strData = Path.Combine(Path.GetTempPath(), "BravoVio.Tests." & Guid.NewGuid().ToString("N"))
        Dim strScript As String = Path.Combine(strRoot, "bin", "utility", "JalroTro", "Scripts", "TelsaCo", "TelsaCo.sql")
        ' UseShellExecute must be False for output to be redirected; the paths are quoted so
        ' spaces in them survive.
        m_Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(strRoot, "bin", "SqlServer.exe") & """ -port " & iPort & " -data """ & m_strData &
                                                       """ -script """ & strScript & """ -catalog NorvivexCo") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Pooling=false gives each Using block its own physical connection, so none stays open to
        ' the server that Dispose kills.
        Connect = "Data Source=127.0.0.1," & iPort & ";Initial Catalog=NorvivexCo;User Id=sa;Password=sa;Pooling=false"
        ' Polls up to 301 times, sleeping 100 ms after each failure: the query throws until the
        ' server listens and the script has created tblIMS_Bug.
        For i As Integer = 0 To 300
            Try
                If Scalar("SELECT COUNT(*) FROM tblIMS_Bug") IsNot Nothing Then Exit For
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Function Execute(ByVal strSql As String) As Integer
        Using cn As New SqlConnection(Connect)
            cn.Open()
            Return New SqlCommand(strSql, cn).ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal strSql As String) As Object
        Using cn As New SqlConnection(Connect)
            cn.Open()
            Return New SqlCommand(strSql, cn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Each step has its own Try so a failed Kill still lets the data folder be deleted; waiting up
    ''' to 5 s lets the process exit first.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            m_Process.Kill()
            m_Process.WaitForExit(5000)
        Catch ex As Exception
        End Try
        Try
            Directory.Delete(m_strData, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
