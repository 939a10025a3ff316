// The peers of 009 on this machine: the SQL stand-in with the schema and one recorder server, channel and
// contact; a recorder that plays the THW64 service on TCP 2001 (BRIREVEL clsTcpServer, packets from the
// catalogue); and 009 itself, started from bin/ as 037 starts it. The ports are the code's own: a test waits
// while another program holds one.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using BRIREVEL;
using LanriLio;
using MSITelsaCoDBMng.Tests;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Telsa4Centralizer.Tests
{
    public class clsCentralizerFixture : IDisposable
    {
        public const string m_cRecorderTF_Id = "6f1c2d3e-4a5b-4c6d-8e7f-901a2b3c4d5e";
        public const string m_cUserTF_Id = "0b6a3c1e-7d2f-4e8a-9c5b-1f2e3d4c5b6a";
        public clsSqlServerFixture m_Sql = new clsSqlServerFixture();
        public string m_strConnection;
        public CXmlStructure.SubjectXmlDoc m_Catalogue;
        public clsTcpServer m_Recorder;
        public ConcurrentQueue<string> m_RecorderReceived = new ConcurrentQueue<string>();
        Process m_Centralizer;

        public clsCentralizerFixture()
        {
            m_strConnection = m_Sql.ConnectionString("TelsaCo");
            Sql("INSERT INTO OfflineRecordServers (TF_Id, ServerID, ServerName, UserName, Password, iType) VALUES (@Id, 1, '127.0.0.1', 'rec', @Pass, 1)",
                "@Id", new Guid(m_cRecorderTF_Id), "@Pass", MSIEncryption.clsStringCipher.Encrypt("recpass", "<cipher-key>"));
            Sql("INSERT INTO OfflineRecordServerPath (RecorderServerPointer, IsActive, Type, Path) VALUES (@Id, 1, 1, 'D:\\Record')", "@Id", new Guid(m_cRecorderTF_Id));
            Sql("INSERT INTO OfflineCard (CardID, RecordServerID, CardNum) VALUES (7, 1, 1)");
            Sql("INSERT INTO OfflineChannel (CardID, RecordServerID, ChannelNum, Name) VALUES (7, 1, 3, 'Front desk')");
            Sql("INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, chMobile) VALUES (42, 'Sara', 'Ahmadi', '0912 123 4567')");
            // What 037 and the settings program write: the server's machine name, the pop-up mode, the user's pop-ups on.
            Sql("UPDATE GeneralSetting SET StrValue = '127.0.0.1' WHERE SettingId = '4a07c1b0-e6f4-4223-9212-528896c228b8'");
            Sql("INSERT INTO GeneralSetting (SettingId, Sequence, IntValue) VALUES ('b075e31c-51b2-4278-b71f-0718e062d116', 1, 1)");
            Sql("INSERT INTO GeneralSetting (SettingId, Pointer, Sequence, IntValue) VALUES ('6ed8463f-73e3-4807-a738-c786ef1bee27', @User, 1, 1)", "@User", m_cUserTF_Id);

            string strLog = "";
            Assert.True(CMsgXmlReader.Read(ref strLog, ref m_Catalogue), strLog);

            WaitPortFree(2001);
            m_Recorder = new clsTcpServer(2001);
            m_Recorder.m_eventReceived += (c, strMsg) =>
            {
                m_RecorderReceived.Enqueue(strMsg);
                // The recorder answers the channel-count question with its 30 channels.
                if (strMsg.Contains("| AllChannelCount | ?"))
                    c.SendMsg(Packet(29, ulong.MaxValue, -1, new CDataStructure("ChannelCount", "30")));
            };
            int iRecorderClients = 0;
            m_Recorder.m_eventClientConnect += c => Interlocked.Increment(ref iRecorderClients);

            WaitPortFree(3022);
            WaitPortFree(2022);
            string strExe = Path.Combine(m_Sql.m_strRoot, "bin", "Telsa4Centralizer.exe");
            m_Centralizer = Process.Start(new ProcessStartInfo("mono", "\"" + strExe + "\" \"" + m_strConnection + "\"") { UseShellExecute = false });
            Assert.True(WaitFor(() => iRecorderClients > 0, 30000), "009 did not connect to the recorder");
            Assert.True(WaitFor(() => Listening(3022)), "009 does not listen on 3022");
        }

        public int Sql(string strSql, params object[] arrNameValue)
        {
            return m_Sql.Execute(m_strConnection, strSql, arrNameValue);
        }

        /// <summary>A recorder packet of the catalogue's TelsaRecorder group, as text.</summary>
        public string Packet(int iSubject, ulong iCard, int iIndex, params CDataStructure[] arrData)
        {
            CMsgPacket p = new CMsgPacket(null, CMsgPacket.eTypeProject.TelsaRecorder, CMsgPacket.eTypeProject.TelsaRecorder, m_Catalogue.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, iSubject, iCard, iIndex, false, arrData.ToList());
            Assert.True(p.m_bValid);
            return p.m_TextPacket;
        }

        public static bool Listening(int iPort)
        {
            return System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners().Any(e => e.Port == iPort);
        }

        /// <summary>Another program's test may hold one of the suite's fixed ports for a while.</summary>
        public static void WaitPortFree(int iPort)
        {
            Assert.True(WaitFor(() => !Listening(iPort), 120000), "port " + iPort + " stays busy");
        }

        /// <summary>Waits for a condition, pumping this thread's window messages meanwhile.</summary>
        public static bool WaitFor(Func<bool> condition, int iTimeoutMs = 15000)
        {
            Stopwatch sw = Stopwatch.StartNew();
            while (sw.ElapsedMilliseconds < iTimeoutMs)
            {
                Application.DoEvents();
                if (condition()) return true;
                Thread.Sleep(50);
            }
            return condition();
        }

        public void Dispose()
        {
            try { m_Centralizer.Kill(); m_Centralizer.WaitForExit(5000); } catch { }
            m_Recorder.Dispose();
            m_Sql.Dispose();
        }
    }

    [CollectionDefinition("Centralizer")]
    public class CentralizerCollection : ICollectionFixture<clsCentralizerFixture> { }
}
