Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' Forms of one test must not meet another test's: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the SQL Server stand-in (bin/SqlServer.exe) on a free port with an empty data folder and the
''' schema script run on the NorvivexCo catalog, and stops it at the end.
''' </summary>
Public Class clsSqlFixture
    Implements IDisposable

    Public ReadOnly m_sConnectionString As String
    Private ReadOnly m_Process As Process
    Private ReadOnly m_sData As String

    Public Sub New()
        Dim sRoot As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(sRoot, "Directory.Build.props"))
            sRoot = Path.GetDirectoryName(sRoot.TrimEnd("/"c))
        End While
        Dim sBin As String = Path.Combine(sRoot, "bin")
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        m_sData = Path.Combine(Path.GetTempPath(), "EvteTix.Tests." & Guid.NewGuid().ToString("N"))
        m_Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" -port {1} -data ""{2}"" -script ""{3}"" -catalog NorvivexCo",
            Path.Combine(sBin, "SqlServer.exe"), iPort, m_sData, Path.Combine(sBin, "utility", "JalroTro", "Scripts", "TelsaCo", "TelsaCo.sql"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sLine As String
        Do
            sLine = m_Process.StandardOutput.ReadLine()
        Loop Until sLine Is Nothing OrElse sLine.StartsWith("Ran ")
        Dim drain As New Thread(Sub() m_Process.StandardOutput.ReadToEnd()) With {.IsBackground = True}
        drain.Start()
        m_sConnectionString = "Data Source=127.0.0.1," & iPort & ";Initial Catalog=NorvivexCo;User Id=sa;Password=x;Pooling=false"
        ' 023's physical-layer page (004's ucSetting) works on the suite's stored connection.
        Call New ZendeZa.clsXmlSearch().SetLastConnectionString(m_sConnectionString, "")
    End Sub

    Public Function Execute(ByVal sSql As String, ByVal ParamArray arrNameValue() As Object) As Object
        Using cn As New SqlConnection(m_sConnectionString)
            Dim cmd As New SqlCommand(sSql, cn)
            For i As Integer = 0 To arrNameValue.Length - 2 Step 2
                cmd.Parameters.AddWithValue(arrNameValue(i), arrNameValue(i + 1))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            m_Process.Kill()
            m_Process.WaitForExit(5000)
        Catch ex As Exception
        End Try
        Try
            Directory.Delete(m_sData, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

Public Module TestUtil
    ''' <summary>Waits for a condition, pumping window messages meanwhile.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal iTimeoutMs As Integer = 10000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < iTimeoutMs
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(30)
        End While
        Return condition()
    End Function

    Public Function Find(Of T As Control)(ByVal root As Control, ByVal sName As String) As T
        Return CType(root.Controls.Find(sName, True)(0), T)
    End Function

    ''' <summary>A click as the user makes it: a check box toggles, then Click is raised.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Function AllNodes(ByVal nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim lst As New List(Of TreeNode)
        For Each node As TreeNode In nodes
            lst.Add(node)
            lst.AddRange(AllNodes(node.Nodes))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Closes every message box and dialog other than the forms under test (the answer is No or Cancel) and
    ''' counts them.
    ''' </summary>
    Public Function DialogCloser(ByVal counter As Action) As System.Windows.Forms.Timer
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso Not TypeOf f Is EvteTix.frmSetting Then
                                       f.Close()
                                       counter()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Module
