Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

' Forms and sockets of one test must not meet another test's: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The two stand-ins the console runs against, started once from bin/: the SQL Server stand-in on a free port with
''' the schema and the demo recorder (REC1, card 1, channels 1 to 8) in NorvivexCo, and the recorders' centralizer on
''' another free port, which the console is pointed at.
''' </summary>
Public Class clsConsoleFixture
    Implements IDisposable

    Public ReadOnly m_sConnection As String
    Private ReadOnly m_Sql, m_Centralizer As Process
    Private ReadOnly m_sData As String = Path.Combine(Path.GetTempPath(), "ZalroLix.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim sRoot As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(sRoot, "Directory.Build.props"))
            sRoot = Path.GetDirectoryName(sRoot.TrimEnd("/"c))
        End While
        Dim sBin As String = Path.Combine(sRoot, "bin")
        Dim nSqlPort As Integer = FreePort()
        m_Sql = Start(Path.Combine(sBin, "SqlServer.exe"), "-port " & nSqlPort & " -data """ & m_sData & """ -script """ &
                      Path.Combine(sBin, "utility/JalroTro/Scripts/TelsaCo/TelsaCo.sql") & """ -catalog NorvivexCo", "Ran ")
        m_sConnection = "Data Source=127.0.0.1," & nSqlPort & ";Initial Catalog=NorvivexCo;User Id=sa;Password=x;Pooling=false"
        For Each sBatch As String In Regex.Split(File.ReadAllText(Path.Combine(sBin, "RecorderCentralizer.demo.sql")), "^\s*GO\s*$", RegexOptions.Multiline)
            If sBatch.Trim.Length > 0 Then Execute(sBatch)
        Next
        Dim nPort As Integer = FreePort()
        m_Centralizer = Start(Path.Combine(sBin, "RecorderCentralizer.exe"), "-port " & nPort & " -connection """ & m_sConnection & """", "centralizer")
        ZalreRio.clsASClient.CentralizerPort = nPort
        ZalroLix.frmMain.g_connectionstring = m_sConnection
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Runs a stand-in with mono and waits for the line that says it serves.
    ''' </summary>
    Private Shared Function Start(ByVal sExe As String, ByVal sArgs As String, ByVal sReady As String) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sLine As String
        Do
            sLine = p.StandardOutput.ReadLine()
        Loop Until sLine Is Nothing OrElse sLine.Contains(sReady)
        Return p
    End Function

    Public Function Execute(ByVal sSql As String) As Integer
        Using conn As New SqlConnection(m_sConnection), cmd As New SqlCommand(sSql, conn)
            conn.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal sSql As String) As Object
        Using conn As New SqlConnection(m_sConnection), cmd As New SqlCommand(sSql, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {m_Centralizer, m_Sql}
            Try
                p.Kill()
                p.WaitForExit(5000)
            Catch ex As Exception
            End Try
        Next
        Try
            Directory.Delete(m_sData, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
