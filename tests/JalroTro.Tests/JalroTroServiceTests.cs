using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using MSITelsaCoDBMng.Tests;
using Xunit;

/// <summary>
/// JalroTro.exe run as a service by mono-service, from an installed copy of bin/ (its own update file, Config,
/// logs and ../TelsaDB), against the SQL stand-in. The helper programs it starts are the SQL stand-in's exe under
/// the names of 009 and 034 (Telsa4Centralizer.exe, AllaRo.exe, rows of the schema), each listening on a port of its own.
/// </summary>
public class JalroTroServiceTests : IClassFixture<clsSqlServerFixture>, IDisposable
{
    readonly clsSqlServerFixture m_Sql;
    readonly string m_strRoot = Path.Combine(Path.GetTempPath(), "JalroTro.Tests." + Guid.NewGuid().ToString("N"));
    readonly string m_strBin, m_strConnection;
    readonly int m_iChildPort = TestUtil.FreePort(), m_iAllaRoPort = TestUtil.FreePort();
    Process m_Service;

    public JalroTroServiceTests(clsSqlServerFixture sql)
    {
        m_Sql = sql;
        m_strBin = Path.Combine(m_strRoot, "bin");
        // Pooled, as the service's own connections are.
        m_strConnection = sql.ConnectionString("TelsaCo").Replace(";Pooling=false", "");
        string strBuilt = Path.Combine(sql.m_strRoot, "bin");
        Directory.CreateDirectory(Path.Combine(m_strBin, "Config"));
        foreach (string strFile in Directory.GetFiles(strBuilt, "*.dll").Concat(new[] { Path.Combine(strBuilt, "JalroTro.exe") }))
            File.Copy(strFile, Path.Combine(m_strBin, Path.GetFileName(strFile)));
        foreach (string strDir in new[] { "utility", "Xml" })
            foreach (string strFile in Directory.GetFiles(Path.Combine(strBuilt, strDir), "*", SearchOption.AllDirectories))
            {
                string strTo = Path.Combine(m_strBin, strFile.Substring(strBuilt.Length + 1));
                Directory.CreateDirectory(Path.GetDirectoryName(strTo));
                File.Copy(strFile, strTo);
            }
        File.Copy(Path.Combine(sql.m_strRoot, "037_JalroTro", "update"), Path.Combine(m_strBin, "update"));
        // The licence server is this machine's, where nothing listens: the uploads give up at once.
        File.WriteAllText(Path.Combine(m_strBin, "JalroTro.exe.config"), File.ReadAllText(Path.Combine(strBuilt, "JalroTro.exe.config"))
            .Replace("203.0.113.10\" />", "127.0.0.1\" /><add key=\"LicenceServerPort\" value=\"" + TestUtil.FreePort() + "\" />"));
        // As README: the connection string goes in through 011's SetLastConnectionString (into a file that exists).
        File.WriteAllText(Path.Combine(m_strBin, "Config", "JalroTro.xml"), "<Config><ServerCongig><ConnectionString /></ServerCongig></Config>");
        Csharp("string e = \"\"; new ZendeZa.clsXmlSearch().SetLastConnectionString(\"" + m_strConnection + "\", ref e);", "ZendeZa.dll");
        foreach (var child in new[] { Tuple.Create("Telsa4Centralizer", m_iChildPort), Tuple.Create("AllaRo", m_iAllaRoPort) })
        {
            File.Copy(Path.Combine(strBuilt, "SqlServer.exe"), Path.Combine(m_strBin, child.Item1 + ".exe"));
            File.WriteAllText(Path.Combine(m_strBin, child.Item1 + ".exe.config"), "<configuration><appSettings><add key=\"Port\" value=\"" + child.Item2
                + "\" /><add key=\"DataFolder\" value=\"" + Path.Combine(m_strRoot, child.Item1) + "\" /></appSettings></configuration>");
        }
    }

    public void Dispose()
    {
        StopService();
        try { Directory.Delete(m_strRoot, true); } catch { }
    }

    void Csharp(string strCode, string strReference)
    {
        Process p = Process.Start(new ProcessStartInfo("csharp", "-r:" + strReference + " -e '" + strCode + "'") { WorkingDirectory = m_strBin, UseShellExecute = false });
        Assert.True(p.WaitForExit(60000));
    }

    /// <param name="strFakeTime">libfaketime's clock (as "@2026-01-01 08:00:00 x120": from then, two minutes a second), or null for the real one.</param>
    void StartService(string strFakeTime = null)
    {
        // Its working directory is the installed folder, as a service's (the test's own holds the same assemblies).
        string strArgs = "--no-daemon -l:" + Path.Combine(m_strRoot, "JalroTro.lock") + " -d:" + m_strBin + " " + Path.Combine(m_strBin, "JalroTro.exe");
        m_Service = Process.Start(new ProcessStartInfo(strFakeTime == null ? "mono-service" : "faketime", strFakeTime == null ? strArgs : "-f \"" + strFakeTime + "\" mono-service " + strArgs)
        { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
        m_Service.OutputDataReceived += (s, e) => { };
        m_Service.ErrorDataReceived += (s, e) => { };
        m_Service.BeginOutputReadLine();
        m_Service.BeginErrorReadLine();
    }

    /// <summary>As mono-service is told to end a service: SIGTERM, then OnStop.</summary>
    void StopService()
    {
        if (m_Service == null || m_Service.HasExited) return;
        // mono-service's own pid, from its lock file (faketime, when it runs it, passes no signal on).
        Process.Start("kill", File.ReadAllText(Path.Combine(m_strRoot, "JalroTro.lock")).Trim()).WaitForExit();
        if (!m_Service.WaitForExit(15000)) m_Service.Kill();
        foreach (int iPid in ChildPids("Telsa4Centralizer").Concat(ChildPids("AllaRo"))) try { Process.GetProcessById(iPid).Kill(); } catch { }
    }

    int[] ChildPids(string strName)
    {
        return Pids(Path.Combine(m_strBin, strName + ".exe"));
    }

    /// <summary>The running mono processes of the program.</summary>
    static int[] Pids(string strChild)
    {
        return Directory.GetDirectories("/proc").Select(d => Path.GetFileName(d)).Where(s => s.All(char.IsDigit))
            .Where(s => { try { return File.ReadAllText("/proc/" + s + "/cmdline").Contains(strChild); } catch { return false; } })
            .Select(int.Parse).ToArray();
    }

    static bool Listening(int iPort)
    {
        try { using (new TcpClient("127.0.0.1", iPort)) return true; }
        catch (SocketException) { return false; }
    }

    string Log()
    {
        string strDir = Path.Combine(m_strBin, "Log", "JalroTro");
        string strFile = Directory.Exists(strDir) ? Directory.GetFiles(strDir, "*.log", SearchOption.AllDirectories).OrderBy(f => f).LastOrDefault() : null;
        if (strFile == null) return "";
        using (StreamReader r = new StreamReader(new FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))) return r.ReadToEnd();
    }

    /// <summary>The TCP console on port 2000, logged on with clsLog's password.</summary>
    static ConcurrentQueue<string> Console(out BRIREVEL.clsTcpClient client)
    {
        ConcurrentQueue<string> replies = new ConcurrentQueue<string>();
        client = new BRIREVEL.clsTcpClient("127.0.0.1", 2000, "<tcp-password>");
        client.m_eventReceived += m => replies.Enqueue(m);
        Assert.True(TestUtil.WaitFor(() => replies.Any(m => m.Contains("? -> Help"))));
        return replies;
    }

    [Fact]
    public void OnAnEmptyServer_MakesTelsaCo_StartsItsHelperAgainWhenItDies_AndAnswersConsoleAndUdp()
    {
        m_Sql.Execute(m_Sql.ConnectionString("master"), "DROP DATABASE [TelsaCo]");
        StartService();

        // The database task: the catalog from the script, the shipped users imported, the update file marked.
        Assert.True(TestUtil.WaitFor(() => File.ReadAllText(Path.Combine(m_strBin, "update")).Contains("Script:1"), 90000), Log());
        string strCs = m_Sql.ConnectionString("TelsaCo");
        Assert.Equal("ADMIN", m_Sql.Scalar(strCs, "SELECT [NickName] FROM [dbo].[User] WHERE [Id] = 1"));
        Assert.True(TestUtil.WaitFor(() => Environment.MachineName.Equals(m_Sql.Scalar(strCs,
            "SELECT [StrValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'4a07c1b0-e6f4-4223-9212-528896c228b8'"))));

        // The helper programs of the schema's rows; a dead one is started again by the 30 s check.
        Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort), 30000), Log());
        Assert.True(TestUtil.WaitFor(() => Log().Contains("no AI Licence for TelsaAiServer.exe")));
        foreach (int iPid in ChildPids("Telsa4Centralizer")) Process.GetProcessById(iPid).Kill();
        Assert.True(TestUtil.WaitFor(() => !Listening(m_iChildPort)));
        Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort), 45000), Log());

        BRIREVEL.clsTcpClient client;
        ConcurrentQueue<string> replies = Console(out client);
        try
        {
            client.SendMsg("?");
            Assert.True(TestUtil.WaitFor(() => replies.Contains("Stop:ProjectName!     -> Stop The ProjectName")));
            client.SendMsg("ProjectList?");
            Assert.True(TestUtil.WaitFor(() => replies.Contains("     0 : Telsa4Centralizer.exe")));
            Assert.Contains("ProjectList : 2 project", replies);
            client.SendMsg("MachineCode?");
            Assert.True(TestUtil.WaitFor(() => replies.Contains(MachineCodeGenerator.CodeGenerator.GeneratedCode())));
            client.SendMsg("Stop:telsa4centralizer!");
            Assert.True(TestUtil.WaitFor(() => !Listening(m_iChildPort)));
            client.SendMsg("Start:Telsa4Centralizer!");
            Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort)));
            client.SendMsg("Stop:Telsa9!");
            Assert.True(TestUtil.WaitFor(() => replies.Contains("Your project name is not in my list.")));
        }
        finally { client.Dispose(); }

        // Discovery: the reply goes to port 2000 of the address of the setting (this machine).
        using (UdpClient udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 2000)))
        {
            udp.Client.ReceiveTimeout = 10000;
            byte[] arrAsk = Encoding.UTF8.GetBytes("GetJalroTro!");
            udp.Send(arrAsk, arrAsk.Length, "127.0.0.1", 2050);
            IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
            string[] arrReply = Encoding.UTF8.GetString(udp.Receive(ref from)).Split(new[] { "***" }, StringSplitOptions.None);
            Assert.Equal("JalroTro:" + Environment.MachineName, arrReply[0]);
            Assert.Equal(m_strConnection, MSIEncryption.clsStringCipher.Decrypt(arrReply[2], "<cipher-key>"));
        }

        // Stopping the service stops its helpers.
        StopService();
        Assert.True(TestUtil.WaitFor(() => !Listening(m_iChildPort)));
    }

    [Fact]
    public void HourlyLicenceChecksRefused_LeaveOneEntryAndOneRunningCopyOfEachHelper()
    {
        // Two hours pass in some 70 s (from a morning: the log keeps one day): each check is refused, stops the helpers,
        // and with the channel count 0 starts them again.
        StartService("@" + DateTime.Today.ToString("yyyy-MM-dd") + " 08:00:00 x120");
        Assert.True(TestUtil.WaitFor(() => Regex.Matches(Log(), "STATE --> StartProjects").Count == 3, 180000), Log());
        Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort) && Listening(m_iAllaRoPort), 30000), Log());
        BRIREVEL.clsTcpClient client;
        ConcurrentQueue<string> replies = Console(out client);
        try
        {
            client.SendMsg("ProjectList?");
            Assert.True(TestUtil.WaitFor(() => replies.Contains("     1 : AllaRo.exe")));
            Assert.Contains("ProjectList : 2 project", replies);
        }
        finally { client.Dispose(); }
        Assert.Single(ChildPids("Telsa4Centralizer"));
        Assert.Single(ChildPids("AllaRo"));
    }

    [Fact]
    public void StartedAgainAfterAKill_EndsTheHelpersTheKilledRunLeft()
    {
        StartService();
        Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort) && Listening(m_iAllaRoPort), 120000), Log());
        int[] arrLeft = ChildPids("Telsa4Centralizer").Concat(ChildPids("AllaRo")).ToArray();
        // kill -9: the helpers run on; the lock file stays, and is removed before the service starts again.
        Process.Start("kill", "-9 " + File.ReadAllText(Path.Combine(m_strRoot, "JalroTro.lock")).Trim()).WaitForExit();
        Assert.True(m_Service.WaitForExit(15000));
        File.Delete(Path.Combine(m_strRoot, "JalroTro.lock"));
        StartService();
        Assert.True(TestUtil.WaitFor(() => Log().Contains("AllaRo.exe is started"), 120000), Log());
        Assert.True(TestUtil.WaitFor(() => !ChildPids("Telsa4Centralizer").Concat(ChildPids("AllaRo")).Intersect(arrLeft).Any(), 45000));
        Assert.True(TestUtil.WaitFor(() => Listening(m_iChildPort) && Listening(m_iAllaRoPort), 45000), Log());
        Assert.Single(ChildPids("Telsa4Centralizer"));
        Assert.Single(ChildPids("AllaRo"));
    }

    [Fact]
    public void TwoStartsOfOneHelperAtOnce_StartOneCopy()
    {
        // CheckProject and the hourly re-check's ExecuteProcess start the same entry from two threads. The helper, beside
        // this process's JalroTro.exe: the SQL stand-in under another name, each copy on a port of its own.
        string strHelper = Path.Combine(Path.GetDirectoryName(typeof(JalroTro.JalroTro).Assembly.Location), "TwoStarts.exe");
        File.Copy(Path.Combine(m_Sql.m_strRoot, "bin", "SqlServer.exe"), strHelper, true);
        File.WriteAllText(strHelper + ".config", "<configuration><appSettings><add key=\"Port\" value=\"0\" /><add key=\"DataFolder\" value=\""
            + Path.Combine(m_strRoot, "TwoStarts") + "\" /></appSettings></configuration>");
        JalroTro.JalroTro.m_LogFile = new BriraTix.clsLog("JalroTro.Tests");
        Type typeProcess = typeof(JalroTro.JalroTro).Assembly.GetType("JalroTro.clsProcess");
        object qProject = Activator.CreateInstance(typeProcess, "TwoStarts.exe", m_strConnection);
        // Called, as the service calls it (Mono's reflection Invoke passes over a synchronized method's lock).
        Func<bool> start = (Func<bool>)Delegate.CreateDelegate(typeof(Func<bool>), qProject, "Start");
        try
        {
            using (Barrier barrier = new Barrier(2))
            {
                Thread[] arrThreads = Enumerable.Range(0, 2).Select(i => new Thread(() => { barrier.SignalAndWait(); start(); })).ToArray();
                foreach (Thread th in arrThreads) th.Start();
                foreach (Thread th in arrThreads) th.Join();
            }
            Thread.Sleep(2000);
            Assert.Single(Pids(strHelper));
        }
        finally
        {
            foreach (int iPid in Pids(strHelper)) try { Process.GetProcessById(iPid).Kill(); } catch { }
            File.Delete(strHelper);
            File.Delete(strHelper + ".config");
        }
    }

    [Fact]
    public void WithChannelsAndNoLicence_StartsNoHelper()
    {
        string strCs = m_Sql.ConnectionString("TelsaCo");
        m_Sql.Execute(strCs, "UPDATE [dbo].[GeneralSetting] SET [IntValue] = 8 WHERE [SettingId] = N'edb5c9dc-7e89-4117-b239-333b6345384a'");
        try
        {
            StartService();
            Assert.True(TestUtil.WaitFor(() => Log().Contains("No License Version 8!"), 90000));
            BRIREVEL.clsTcpClient client;
            ConcurrentQueue<string> replies = Console(out client);
            try
            {
                client.SendMsg("ProjectList?");
                Assert.True(TestUtil.WaitFor(() => replies.Contains("ProjectList : 0 project")));
            }
            finally { client.Dispose(); }
            Assert.False(Listening(m_iChildPort));
            Assert.DoesNotContain("STATE --> StartProjects", Log());
        }
        finally
        {
            m_Sql.Execute(strCs, "UPDATE [dbo].[GeneralSetting] SET [IntValue] = 0 WHERE [SettingId] = N'edb5c9dc-7e89-4117-b239-333b6345384a'");
        }
    }
}
