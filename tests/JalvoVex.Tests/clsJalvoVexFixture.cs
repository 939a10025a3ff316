// Starts what 002 JalvoVex needs (the SQL stand-in with one serial link of this machine on a socat pty pair, the
// pop-up feed on, one recorder channel without a Co) and the service itself, as mono-service starts it.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using BRIREVEL;
using JalvoVex;
using MSITelsaCoDBMng.Tests;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace JalvoVex.Tests
{
    /// <summary>
    /// Exposes the protected OnStart and OnStop so the fixture can run the service in this process.
    /// </summary>
    public class clsService : svrTelsaCallCenterPhsicalLayer
    {
        public void Start() { OnStart(new string[0]); }
        public void Stop() { OnStop(); }
    }

    public class clsJalvoVexFixture : IDisposable
    {
        /// <summary>
        /// The database fixture; its connection string and helpers are used for every query here.
        /// </summary>
        public clsSqlServerFixture m_Sql = new clsSqlServerFixture();
        public string m_strCs;
        /// <summary>
        /// A fresh id for the serial link, so rows from this run are told apart by ServerName.
        /// </summary>
        public string m_strSerialId = Guid.NewGuid().ToString();
        // Short: the link's port (the device path) is an nvarchar(50).
        public string m_strDir = Path.Combine(Path.GetTempPath(), "jv" + Guid.NewGuid().ToString("N").Substring(0, 8));
        /// <summary>
        /// One service instance for the whole collection: started in the constructor and stopped in
        /// Dispose.
        /// </summary>
        public clsService m_Service = new clsService();
        /// <summary>
        /// Every process started through Start is kept here so Dispose can kill it.
        /// </summary>
        List<Process> m_listProcess = new List<Process>();

        public clsJalvoVexFixture()
        {
            m_strCs = m_Sql.ConnectionString("TelsaCo");
            Directory.CreateDirectory(m_strDir);
            // socat joins two linked ptys: bytes written to pty A come out of pty B and back the
            // other way.
            Start("socat", "pty,raw,echo=0,link=" + Pty("A") + " pty,raw,echo=0,link=" + Pty("B"));
            // The link paths appear only after socat has set up the ptys, and the serial link must
            // not open pty B before that.
            WaitFor(() => File.Exists(Pty("A")) && File.Exists(Pty("B")));

            // A serial link of this machine with the default formats, 9600 8N1 without handshake, and the pop-up feed on.
            new clsDatabase.clsCallCenterPhysicalLayer(m_strCs).Insert(m_strSerialId, "SerialPort", Pty("B"));
            // Ties the serial link to this machine's name.
            new MSITelsaCoDBMng.clsCallCenterPhysicalLayer(m_strCs).Update(m_strSerialId, Pty("B"), Environment.MachineName);
            var gs = new MSITelsaCoDBMng.clsGeneralSetting(m_strCs);
            // Stores the link's integer settings under pointer m_strSerialId with sequence 1. The
            // values are the ones the settings test reads back as 9600, 8, 2 and 1.
            gs.NewIntSetting("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", 1, m_strSerialId, 1);
            gs.NewIntSetting("572be68c-e540-4f19-9555-ab310297a0b3", 9600, m_strSerialId, 1);
            gs.NewIntSetting("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", 8, m_strSerialId, 1);
            gs.NewIntSetting("950939d4-da2b-41c0-9f68-56d6837cca45", 2, m_strSerialId, 1);
            gs.NewIntSetting("77e505f8-b8c3-4306-89be-f0dfff67d649", 1, m_strSerialId, 1);
            // These settings are stored as 0 for the same link.
            foreach (string strId in new[] { "67589098-c9a5-449d-a22f-c956f387dd2c", "99f02f49-500d-4d2b-9a03-88d272b7e8f4", "464e5f23-b5ae-41f4-aa55-f6df71e8f149C" })
                gs.NewIntSetting(strId, 0, m_strSerialId, 1);
            // A global row with no pointer, stored with value 2.
            m_Sql.Execute(m_strCs, "INSERT INTO GeneralSetting (SettingId, Sequence, IntValue) VALUES ('b075e31c-51b2-4278-b71f-0718e062d116', 1, 2)");
            m_Sql.Execute(m_strCs, "UPDATE GeneralSetting SET StrValue = '127.0.0.1' WHERE SettingId = '4a07c1b0-e6f4-4223-9212-528896c228b8'");
            // Channel 3 starts with an empty Co, which the Co matcher test expects to be filled
            // with "05".
            m_Sql.Execute(m_strCs, "INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelID, CallCenterCo) VALUES (1, 2, 3, '')");

            // The static connection string must be set before Start, because the service reads it
            // when starting.
            svrTelsaCallCenterPhsicalLayer.m_strConnectionString = m_strCs;
            m_Service.Start();
            using (clsConsole console = new clsConsole(2023, "<tcp-password>"))
                Assert.True(WaitFor(() => { console.Send("GetStatus?"); Thread.Sleep(300); return console.Has("> Connected"); }, 30000));
        }

        /// <summary>
        /// The paths of the two pty ends inside the fixture's temporary folder.
        /// </summary>
        public string Pty(string strEnd) { return Path.Combine(m_strDir, "pty" + strEnd); }

        public Process Start(string strFile, string strArgs)
        {
            // Standard output is redirected, so the process writes into a pipe rather than onto
            // the test console.
            Process p = Process.Start(new ProcessStartInfo(strFile, strArgs) { UseShellExecute = false, RedirectStandardOutput = true });
            m_listProcess.Add(p);
            return p;
        }

        /// <summary>Runs stubs/Pbx on a file of these lines with these arguments.</summary>
        public Process Pbx(string strArgs, params string[] arrLines)
        {
            // A unique file name, so several PBX runs in one session never overwrite each other's
            // input.
            string strFile = Path.Combine(m_strDir, Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllLines(strFile, arrLines);
            // The stub runs under mono with the file first, then the caller's arguments, then
            // "-delay 50".
            return Start("mono", "\"" + Path.Combine(m_Sql.m_strRoot, "bin", "Pbx.exe") + "\" \"" + strFile + "\" " + strArgs + " -delay 50");
        }

        public object Scalar(string strSql) { return m_Sql.Scalar(m_strCs, strSql); }

        /// <summary>
        /// Polls every 100 ms until the condition holds or the time runs out. It checks once more
        /// at the end, so a condition that turns true at the deadline still passes.
        /// </summary>
        public static bool WaitFor(Func<bool> condition, int iTimeOut = 15000)
        {
            Stopwatch sw = Stopwatch.StartNew();
            while (sw.ElapsedMilliseconds < iTimeOut)
            {
                // Pumps WinForms messages, so form timers and control events run while a test
                // waits on the UI thread.
                System.Windows.Forms.Application.DoEvents();
                if (condition()) return true;
                Thread.Sleep(100);
            }
            return condition();
        }

        /// <summary>
        /// Stops the service before killing socat and the stubs, then drops the database and the
        /// temporary folder. Failures in the cleanup steps are ignored.
        /// </summary>
        public void Dispose()
        {
            m_Service.Stop();
            foreach (Process p in m_listProcess)
                try { p.Kill(); p.WaitForExit(3000); } catch { }
            m_Sql.Dispose();
            try { Directory.Delete(m_strDir, true); } catch { }
        }
    }

    /// <summary>A client of one of the service's TCP servers that keeps every line it receives.</summary>
    public class clsConsole : IDisposable
    {
        clsTcpClient m_Client;
        /// <summary>
        /// Filled by the client's receive event and read by tests, hence the lock on both sides.
        /// </summary>
        List<string> m_listLines = new List<string>();

        public clsConsole(int iPort, string strPassword)
        {
            // Connects to the given local port with this password.
            m_Client = new clsTcpClient("127.0.0.1", iPort, strPassword, false);
            m_Client.m_eventReceived += s => { lock (m_listLines) m_listLines.Add(s); };
            // With a password, waits for the "Enter Password" prompt. With an empty one, "" is
            // contained in any line, so it waits for the first line of any kind.
            clsJalvoVexFixture.WaitFor(() => Has(strPassword.Length > 0 ? "Enter Password" : ""));
            // A short pause so that the login exchange finishes before the test sends anything.
            Thread.Sleep(300);
        }

        public void Send(string strMsg) { m_Client.SendMsg(strMsg); }
        /// <summary>
        /// Returns a copy taken under the lock, so callers can enumerate it while new lines arrive.
        /// </summary>
        public string[] Lines { get { lock (m_listLines) return m_listLines.ToArray(); } }
        public bool Has(string strText) { return Lines.Any(l => l.Contains(strText)); }
        public void Dispose() { m_Client.Dispose(); }
    }

    [CollectionDefinition("JalvoVex")]
    public class clsJalvoVexCollection : ICollectionFixture<clsJalvoVexFixture> { }
}
