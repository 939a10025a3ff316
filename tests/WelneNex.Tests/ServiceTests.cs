/*
 * Runs the recorder service inside the test process and checks it end to end. clsServiceFixture
 * starts it once on free ports, with its database in the TelsaCo catalog. xUnit shares that
 * fixture with every class of the Service collection, so a change one test makes, such as a second
 * card or an added shortcut, stays for the tests after it. Tests talk through CClient, which logs
 * in to the message or client-info server and keeps every line received. Most tests send
 * pipe-separated packets of card, channel, program, subject and data, then wait on channel state,
 * recorded files, SQL rows or answered lines.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using BRIREVEL;
using CyUSB;
using LanriLio;
using MSITelsaCoDBMng.Tests;
using WelneNex;
using Xunit;

namespace WelneNex.Tests
{
    /// <summary>
    /// The service started in this process on the simulated card, its servers on free ports, its
    /// database the SQL stand-in.
    /// </summary>
    public class clsServiceFixture : IDisposable
    {
        public clsSqlServerFixture m_Sql = new clsSqlServerFixture();
        public string m_strCs;
        public CMainControl m_Service;
        public CDevice m_Device;
        public CyUSBDevice m_Card;

        public clsServiceFixture()
        {
            // The TelsaCo connection string is saved through clsXmlSearch before the service
            // exists, and the SQL checks below read the service's rows through the same string.
            m_strCs = m_Sql.ConnectionString("TelsaCo");
            string strLog = "";
            new ZendeZa.clsXmlSearch().SetLastConnectionString(m_strCs, ref strLog);
            // The config folder under the target folder must exist before the config file is
            // cleared and the service starts.
            Directory.CreateDirectory(Path.Combine(CGeneral.GetTarget(), "Config", "THW64"));
            CConfig.m_File.ClearFile();
            // The ports and record path are static and must be set before the service is
            // constructed; clients and ClientTests read them back from the same fields.
            CMainControl.m_iMessagePort = TestUtil.FreePort();
            CMainControl.m_iClientInfoPort = TestUtil.FreePort();
            CMainControl.m_iCardTcpPortBase = TestUtil.FreePort();
            CMainControl.m_strRecordPath = Path.Combine(Path.GetTempPath(), "WelneNex.Tests." + Guid.NewGuid().ToString("N"));
            m_Service = new CMainControl();
            m_Service.Start();
            // Waits for exactly one started card with jumper index 1; the signal ports in later
            // tests are computed from that index.
            Assert.True(TestUtil.WaitFor(() => m_Service.GetDeviceList().Count == 1 && m_Service.GetDeviceList()[0].DeviceInfo.CardJumper_Int == 1));
            m_Device = m_Service.GetDeviceList()[0];
            // The first device of the USB list; tests feed card reports through its Report and
            // read its SoundBytesTaken counter.
            m_Card = new USBDeviceList(CyConst.DEVICES_CYUSB).Cast<CyUSBDevice>().First();
            // The service's own row of the recorder servers: its config is mirrored to SQL under it.
            if (Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[OfflineRecordServers]")) == 0)
                m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflineRecordServers] ([ServerName]) VALUES (@N)", "@N", Environment.MachineName);
        }

        /// <summary>
        /// A port with a listener accepts the connection, which is closed at once; only a
        /// SocketException from the connect counts as not listening.
        /// </summary>
        public static bool Listening(int iPort)
        {
            try
            {
                new TcpClient("127.0.0.1", iPort).Close();
                return true;
            }
            catch (SocketException)
            {
                return false;
            }
        }

        public void Dispose()
        {
            // The service is stopped before its database is dropped, and a record folder that
            // cannot be deleted is ignored.
            m_Service.Stop();
            m_Sql.Dispose();
            try { Directory.Delete(CMainControl.m_strRecordPath, true); } catch { }
        }
    }

    /// <summary>
    /// A client of the service's message or client-info server, logged in, with the lines it got.
    /// </summary>
    public class CClient : IDisposable
    {
        public clsTcpClient m_Tcp;
        public List<string> m_listLine = new List<string>();

        public CClient(int iPort, clsTcpServer server)
        {
            // Snapshot of the clients already connected: the wait below needs a new entry in state
            // eOk, so another client that is still logged in cannot satisfy it.
            List<clsAcceptableClient> listBefore = server.GetClientList();
            m_Tcp = new clsTcpClient("127.0.0.1", iPort, CMainControl.m_cPassword, false);
            // Lines arrive on the client's receive side while tests read them, so both sides lock
            // the list.
            m_Tcp.m_eventReceived += s => { lock (m_listLine) m_listLine.Add(s); };
            Assert.True(TestUtil.WaitFor(() => server.GetClientList().Any(c => !listBefore.Contains(c) && c.m_State == clsAcceptableClient.eClientState.eOk)));
        }

        /// <summary>
        /// Sends the packet, then searches every line received since login, so a matching line that
        /// came before the send is also returned.
        /// </summary>
        public string Ask(string strPacket, Func<string, bool> answer)
        {
            m_Tcp.SendMsg(strPacket);
            return WaitFor(answer);
        }

        public void Send(string strPacket)
        {
            m_Tcp.SendMsg(strPacket);
        }

        /// <summary>
        /// The first line got that answer accepts; fails with the lines got when none comes.
        /// </summary>
        public string WaitFor(Func<string, bool> answer, int iTimeoutMs = 10000)
        {
            string strLine = null;
            // FirstOrDefault gives the earliest matching line in arrival order, and strLine keeps
            // the last poll's result.
            bool bFound = TestUtil.WaitFor(() => { lock (m_listLine) return (strLine = m_listLine.FirstOrDefault(answer)) != null; }, iTimeoutMs);
            lock (m_listLine)
                Assert.True(bFound, "Lines got:" + Environment.NewLine + string.Join(Environment.NewLine, m_listLine));
            // Never null here, because the assert above has already thrown when nothing matched.
            return strLine;
        }

        public void Dispose()
        {
            m_Tcp.Dispose();
        }
    }

    /// <summary>
    /// xUnit builds one clsServiceFixture before the first test of the Service collection and
    /// disposes it after the last.
    /// </summary>
    [CollectionDefinition("Service")]
    public class ServiceCollection : ICollectionFixture<clsServiceFixture> { }

    [Collection("Service")]
    public class ServiceTests
    {
        readonly clsServiceFixture m_Fixture;
        /// <summary>
        /// The card part of a packet names the card by its jumper in hex.
        /// </summary>
        const string m_cCard = "Card:0x1A2B3C4D";

        public ServiceTests(clsServiceFixture fixture)
        {
            m_Fixture = fixture;
        }

        CClient Client()
        {
            return new CClient(CMainControl.m_iMessagePort, CMainControl.m_TcpMessage);
        }

        static string RecordingFileName(CClient client, int iChannel)
        {
            // Waits for the service's file-name line for the channel; lines from before the call
            // count too.
            string strLine = client.WaitFor(s => s.Contains("| Channel:" + iChannel + " | TelsaRecorder | RecordingFileName | FileName: "));
            Assert.NotNull(strLine);
            // The file name is everything after the 10 characters of "FileName: ", trimmed.
            return strLine.Substring(strLine.IndexOf("FileName: ") + 10).Trim();
        }

        [Fact]
        public void Card_IsStartedWithTheLayoutItReports()
        {
            CDeviceInfo info = m_Fixture.m_Device.DeviceInfo;
            Assert.Equal(0x1A2B3C4DUL, info.CardJumper_UInt64);
            Assert.Equal(8, info.ReadVoiceChannelList.Count);
            // Ten read buffers: the eight voice buffers have Information 0, and the two data
            // buffers 1 and 2.
            Assert.Equal(new[] { 0, 0, 0, 0, 0, 0, 0, 0, 1, 2 }, info.ReadBuffChList.Select(b => b.Information).ToArray());
            // The first data channel sits right after the voice buffers, at buffer 8.
            Assert.Equal(8, info.ReadDataChannelList[0].BufferIndex);
            Assert.Equal(1, info.WriteBuffChannelList.Single(b => b.RealMapChannelMode == 1 && b.RealMapChannelId == 1).BufferIndex);
            // The card's structure went into the config, and from there the clients can ask it.
            using (CClient client = Client())
                Assert.NotNull(client.Ask(m_cCard + " | Channel:- | TelsaRecorder | CardStruct | ?", s => s.Contains("| CardStruct | State: Enable | RdVoiceChNumbers: 8")));
        }

        [Fact]
        public void ServiceQuestions_AreAnswered()
        {
            using (CClient client = Client())
            {
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | About | ?", s => s.EndsWith("| About | Version: 14000505")));
                // The Cards answer gives the jumper in decimal: 0x1A2B3C4D is 439041101.
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | Cards | ?", s => s.Contains("| Cards | CardJumper: 439041101 | RdVoiceChNumbers: 8")));
                // The count is summed over all devices because SearchCards_StartsACardFoundLate
                // may already have added a second card to the shared service.
                int iChannels = m_Fixture.m_Service.GetDeviceList().Sum(d => d.DeviceInfo.ReadVoiceChannelCount);
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | AllChannelCount | ?", s => s.EndsWith("| AllChannelCount | ChannelCount: " + iChannels)));
                Assert.NotNull(client.Ask(m_cCard + " | Channel:- | TelsaRecorder | UsbInfo | ?", s => s.EndsWith("| UsbInfo | PipeCount: 3 | UsbId: 1")));
                // Time: today's weekday, both calendars' dates, the time and whether today is a holiday (the shipped calendar has none).
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | Time | ?", s => s.Contains("| Time | DayOfWeek: " + DateTime.Now.DayOfWeek + " |") && s.Contains("| Year: " + DateTime.Now.Year) && s.EndsWith("| Holiday: No")));
                // Send expects no answer; the question after it reads the setting back.
                client.Send("Card:- | Service:- | TelsaRecorder | ServiceDebug | AddIOPacketCounter: On");
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | ServiceDebug | ?", s => s.EndsWith("| ServiceDebug | AddIOPacketCounter: On")));
                client.Send("Card:- | Service:- | TelsaRecorder | ServiceDebug | AddIOPacketCounter: Off");
                Assert.True(TestUtil.WaitFor(() => CMainControl.m_iAddIOPackerCounterToRecordedFile == 0));
                client.Send("Card:- | Service:- | TelsaRecorder | DelayToStartDevices | Delay: 3");
                // The test expects Delay 3 to be held as 30.
                Assert.True(TestUtil.WaitFor(() => CMainControl.m_iDelayToStartDevices == 30));
            }
        }

        [Fact]
        public void Save_RecordsTheChannelIntoAGrowingFile_WhoseNameReachesTheClient_AndIsLoggedToSql()
        {
            using (CClient client = Client())
            {
                // Packet channels count from 1, so Channel:2 is ReadVoiceChannelList[1].
                client.Send(m_cCard + " | Channel:2 | TelsaRecorder | Save | Action: Start");
                string strFile = Path.Combine(CMainControl.m_strRecordPath, RecordingFileName(client, 2));
                // The recording is named by a GUID with no extension, inside m_strRecordPath.
                Assert.True(Guid.TryParse(Path.GetFileName(strFile), out _), strFile);
                Assert.True(TestUtil.WaitFor(() => File.Exists(strFile) && new FileInfo(strFile).Length > 0), "A1");
                long lLength = new FileInfo(strFile).Length;
                // A second, larger length shows the file is still being written, not just created.
                Assert.True(TestUtil.WaitFor(() => new FileInfo(strFile).Length > lLength), "A2");
                // The channel's tone: A-law bytes, not silence.
                Assert.Contains(File.ReadAllBytes(strFile), b => b != 0xD5 && b != 0);
                // Next to the recording, a .txt file with the same name holds an Info line naming
                // the file, machine, card and channel.
                Assert.Contains("Info: FileName:" + Path.GetFileName(strFile) + " | ServerName:" + Environment.MachineName + " | Card:0x1A2B3C4D | Channel:2", File.ReadAllText(strFile + ".txt"));
                Assert.True(m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[1].IsRecording, "A5");

                client.Send(m_cCard + " | Channel:2 | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[1].IsRecording), "A3");
                lLength = new FileInfo(strFile).Length;
                // After Stop the length must not change over 200 ms; a lack of growth can only be
                // checked with a fixed wait.
                Thread.Sleep(200);
                Assert.Equal(lLength, new FileInfo(strFile).Length);

                // Save and RecordingFileName are the catalogue's InserIntoSql subjects.
                Assert.True(TestUtil.WaitFor(() => Convert.ToInt32(m_Fixture.m_Sql.Scalar(m_Fixture.m_strCs,
                    "SELECT COUNT(*) FROM [dbo].[tblHW64Log] WHERE SubjectName = N'RecordingFileName' AND TextPacket LIKE N'%" + Path.GetFileName(strFile) + "'")) == 1), "A4");
                // At least two rows: this test's Start and Stop, with rows from other tests in the
                // same catalog allowed.
                Assert.True(TestUtil.WaitFor(() => Convert.ToInt32(m_Fixture.m_Sql.Scalar(m_Fixture.m_strCs, "SELECT COUNT(*) FROM [dbo].[tblHW64Log] WHERE SubjectName = N'Save' AND Sender = N'Client'")) >= 2), "A6");
                // Exactly zero even though ServiceQuestions_AreAnswered asks About on the shared
                // service, so About is never logged.
                Assert.Equal(0, Convert.ToInt32(m_Fixture.m_Sql.Scalar(m_Fixture.m_strCs, "SELECT COUNT(*) FROM [dbo].[tblHW64Log] WHERE SubjectName = N'About'")));
            }
        }

        /// <summary>
        /// The card reports a number dialled on channel 3, as a message in its frames.
        /// </summary>
        void Dial(string strNumber)
        {
            // Built as a card-to-service packet with the service's subject list and passed to the
            // card's Report, so it reaches the service in the card's frames like any card message.
            CMsgPacket packet = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, m_Fixture.m_Service._XmlGroupSubject.GroupList,
                m_cCard + " | Channel:3 | TelsaRecorder | Number | NumberType: DTMF_Dial | Digits: " + strNumber);
            Assert.True(packet.m_bValid);
            m_Fixture.m_Card.Report(packet.m_BinaryPacket);
        }

        [Fact]
        public void DialledShortcut_RunsItsPackets_OnTheChannel()
        {
            using (CClient client = Client())
            {
                Dial("*1#");
                // Shortcut 1 records the channel it was dialled on.
                RecordingFileName(client, 3);
                Assert.True(m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[2].IsRecording);
                // The dialled number itself is also passed on to the client.
                Assert.NotNull(client.WaitFor(s => s.EndsWith("| Channel:3 | TelsaRecorder | Number | NumberType: DTMF_Dial | Digits: *1#")));
                // Dialling *2# on the same channel is expected to end the recording.
                Dial("*2#");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[2].IsRecording));
            }
        }

        [Fact]
        public void CommandForAllCards_ReachesEveryChannelOfEveryCard()
        {
            using (CClient client = Client())
            {
                // True only when every voice channel of every device, a second card included, is
                // in state b.
                Func<bool, bool> all = b => m_Fixture.m_Service.GetDeviceList().All(d => d.DeviceInfo.ReadVoiceChannelList.All(c => c.IsRecording == b));
                client.Send("Card:All | Channel:All | TelsaRecorder | Save | Action: Start");
                Assert.True(TestUtil.WaitFor(() => all(true)));
                client.Send("Card:All | Channel:All | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => all(false)));
            }
        }

        [Fact]
        public void PacketListForAllIndexes_ReachesEveryIndexOfTheCard()
        {
            using (CClient client = Client())
            {
                // A Crystal packet asking for the read-buffer structure of every index of the
                // card.
                CMsgPacket packet = new CMsgPacket(null, CMsgPacket.eTypeProject.Crystal, CMsgPacket.eTypeProject.Crystal,
                    CMainControl.Mc._XmlGroupSubject.GroupList, m_cCard + " | RdBuffer:All | TelsaRecorder | RdBuffStruct | ?", true);
                Assert.True(packet.m_bValid);
                // One packet in the list, ten read buffers on the card: each buffer is asked and answers.
                CPacketFunction.SendToCard(m_Fixture.m_Device, new List<CMsgPacket> { packet });
                // An answer for index 9 shows that All was spread over the buffers, not sent once
                // for a single one.
                Assert.NotNull(client.WaitFor(s => s.Contains(m_cCard + " | RdBuffer:9 | TelsaRecorder | RdBuffStruct | ")));
            }
        }

        [Fact]
        public void FeatureCode_RunsWithThePasswordSetByFeatureCodePass()
        {
            using (CClient client = Client())
            {
                client.Send("Card:- | Service:- | TelsaRecorder | FeatureCodePass | Password: 4321");
                // Client to service, password, subject Save (30), data Start (1), the current channel (0).
                Dial("*2*23007*30*1*0#");
                // The wrong password 23007 must start nothing, and that can only be checked after
                // a fixed wait.
                Thread.Sleep(500);
                Assert.False(m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[2].IsRecording);
                // With 4321 the same codes start recording on channel 3, the channel the number
                // was dialled on.
                Dial("*2*4321*30*1*0#");
                Assert.True(TestUtil.WaitFor(() => m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[2].IsRecording));
                client.Send(m_cCard + " | Channel:3 | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[2].IsRecording));
            }
        }

        [Fact]
        public void RunShortcut_RunsTheShortcutOnTheGivenCardAndChannel()
        {
            using (CClient client = Client())
            {
                // RdVoiceChannel counts from 0, so 5 here is Channel:6 in the answer and
                // ReadVoiceChannelList[5]; Type 2 starts the shortcut.
                client.Send("Card:- | Service:- | TelsaRecorder | RunShortcut | Index: 1 | Type: 2 | Card: 0x1A2B3C4D | RdVoiceChannel: 5 | WrVoiceChannel: 0 | RdDataChannel: 0 | WrDataChannel: 0 | RdBuffer: 0 | WrBuffer: 0");
                RecordingFileName(client, 6);
                client.Send(m_cCard + " | Channel:6 | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[5].IsRecording));
            }
        }

        [Fact]
        public void RunShortcut_StopOfAShortcutNotRunning_LeavesItFreeToStart()
        {
            using (CClient client = Client())
            {
                // A stop of shortcut 1 where it is not running, then a start of it there.
                client.Send("Card:- | Service:- | TelsaRecorder | RunShortcut | Index: 1 | Type: 3 | Card: 0x1A2B3C4D | RdVoiceChannel: 6 | WrVoiceChannel: 0 | RdDataChannel: 0 | WrDataChannel: 0 | RdBuffer: 0 | WrBuffer: 0");
                // The Type 3 stop sent just before, for RdVoiceChannel 6 where shortcut 1 was not
                // running, must not keep this start from recording channel 7.
                client.Send("Card:- | Service:- | TelsaRecorder | RunShortcut | Index: 1 | Type: 2 | Card: 0x1A2B3C4D | RdVoiceChannel: 6 | WrVoiceChannel: 0 | RdDataChannel: 0 | WrDataChannel: 0 | RdBuffer: 0 | WrBuffer: 0");
                RecordingFileName(client, 7);
                client.Send(m_cCard + " | Channel:7 | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[6].IsRecording));
            }
        }

        [Fact]
        public void RunShortcut_StopWithoutCard_StopsTheShortcutStartedWithoutCard()
        {
            // Shortcut 91 records, waits a second, then stops recording.
            CXmlShortcut.ShortcutModel shortcut = new CXmlShortcut.ShortcutModel { Id = 91, type = CXmlShortcut.EType.Simple };
            // Card:xxx and Channel:xxx take the card and channel given to RunShortcut, so
            // RdVoiceChannel 7 records Channel:8.
            foreach (string strPacket in new[] { "Card:xxx | Channel:xxx | TelsaRecorder | Save | Action: Start", "DELAY(1000)", "Card:xxx | Channel:xxx | TelsaRecorder | Save | Action: Stop" })
                shortcut.SimplePacketList.Add(new CXmlShortcut.PacketModel { Packet = strPacket });
            CXmlShortcut.GroupModel group = new CXmlShortcut.GroupModel { Name = "Test" };
            group.ShortcutList.Add(shortcut);
            // Added straight into the running service's shortcut list; the group stays there for
            // the rest of the fixture.
            m_Fixture.m_Service._XmlShortcut.GroupList.Add(group);
            using (CClient client = Client())
            {
                client.Send("Card:- | Service:- | TelsaRecorder | RunShortcut | Index: 91 | Type: 2 | Card: 0x1A2B3C4D | RdVoiceChannel: 7 | WrVoiceChannel: 0 | RdDataChannel: 0 | WrDataChannel: 0 | RdBuffer: 0 | WrBuffer: 0");
                RecordingFileName(client, 8);
                // Type 3 stops shortcut 91 while its DELAY(1000) is still running.
                client.Send("Card:- | Service:- | TelsaRecorder | RunShortcut | Index: 91 | Type: 3 | Card: 0x1A2B3C4D | RdVoiceChannel: 7 | WrVoiceChannel: 0 | RdDataChannel: 0 | WrDataChannel: 0 | RdBuffer: 0 | WrBuffer: 0");
                // Stopped before its delay, the shortcut never sends its Save Stop.
                Thread.Sleep(3000);
                // Three seconds is well past the delay, so a Save Stop that had run would have
                // ended the recording.
                Assert.True(m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[7].IsRecording);
                client.Send(m_cCard + " | Channel:8 | TelsaRecorder | Save | Action: Stop");
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[7].IsRecording));
            }
        }

        [Fact]
        public void Dtmf_IsPlayedIntoTheWriteChannel_WithTheSettingOfTheConfig()
        {
            using (CClient client = Client())
            {
                // Tone length, gap, amplitude and silence are set through the service, read back,
                // then checked on the static CDtmf field.
                client.Send("Card:- | Service:- | TelsaRecorder | DtmfSetting | OnTime: 80 | OffTime: 40 | Amplitude: 6000 | SilenceTime: 0");
                Assert.NotNull(client.Ask("Card:- | Service:- | TelsaRecorder | DtmfSetting | ?", s => s.EndsWith("| DtmfSetting | OnTime: 80 | OffTime: 40 | Amplitude: 6000 | SilenceTime: 0")));
                Assert.Equal(80, CDtmf.m_sOnTime);
                // The card's count of taken sound bytes changes on another thread, so it is read
                // atomically with Interlocked.Read, and only the increase after lBefore counts.
                long lBefore = Interlocked.Read(ref m_Fixture.m_Card.SoundBytesTaken);
                client.Send(m_cCard + " | Channel:1 | TelsaRecorder | DtmfSend | Digits: 12");
                // Two digits of 80 ms tone: about 1280 bytes that are not silence.
                Assert.True(TestUtil.WaitFor(() => Interlocked.Read(ref m_Fixture.m_Card.SoundBytesTaken) - lBefore > 1000));
            }
        }

        [Fact]
        public void SqlConfig_MirrorsTheConfigToSql()
        {
            using (CClient client = Client())
            {
                // The CardStruct row for RdVoiceChNumbers must appear exactly once, with the
                // jumper stored as decimal text, 439041101, and the value 8 as text.
                client.Send("Card:- | Service:- | TelsaRecorder | SQLConfig | Command: LoadXml2Sql");
                Assert.True(TestUtil.WaitFor(() => Convert.ToInt32(m_Fixture.m_Sql.Scalar(m_Fixture.m_strCs,
                    "SELECT COUNT(*) FROM [dbo].[tblHW64Config] WHERE SubjectName = N'CardStruct' AND CardJumper = N'439041101' AND DataName = N'RdVoiceChNumbers' AND DataValue = N'8'")) == 1));
            }
        }

        [Fact]
        public void ShowSignal_StreamsTheChannelOnItsPort()
        {
            using (CClient client = Client())
            {
                client.Send(m_cCard + " | Channel:1 | TelsaRecorder | ShowSignal | State: On");
                // Signal port = 2500 + jumper index × 100 + channel − 1, so channel 1 of card 1
                // gives 2600.
                int iPort = 2500 + m_Fixture.m_Device.DeviceInfo.CardJumper_Int * 100 + 0;
                byte[] buffer = new byte[1024];
                int iRead = 0;
                // Each try opens a connection and reads at most 1024 bytes within 2 s; a refused
                // connect or a read timeout throws, counts as not yet, and the wait tries again.
                Assert.True(TestUtil.WaitFor(() =>
                {
                    try
                    {
                        using (TcpClient tcp = new TcpClient("127.0.0.1", iPort))
                        {
                            tcp.ReceiveTimeout = 2000;
                            iRead = tcp.GetStream().Read(buffer, 0, buffer.Length);
                            return iRead > 0;
                        }
                    }
                    catch (Exception) { return false; }
                }), "no stream on " + iPort);
                Assert.Contains(buffer.Take(iRead), b => b != 0xD5);
                client.Send(m_cCard + " | Channel:1 | TelsaRecorder | ShowSignal | State: Off");
                // State Off is expected to close the port, so a new connect is refused.
                Assert.True(TestUtil.WaitFor(() => !clsServiceFixture.Listening(iPort)));
            }
        }

        [Fact]
        public void ClientInfo_GivesTheCardsAsJson()
        {
            // The client-info server takes bare command names, not the pipe-separated packets.
            using (CClient client = new CClient(CMainControl.m_iClientInfoPort, CMainControl.m_TcpServerForClientInfo))
            {
                string strLine = client.Ask("ServerInfo", s => s.StartsWith(Environment.MachineName + ">ServerInfo>"));
                // The answer is the machine name, then ">ServerInfo>", then JSON; 12 is the length
                // of that marker.
                Newtonsoft.Json.Linq.JObject server = Newtonsoft.Json.Linq.JObject.Parse(strLine.Substring(strLine.IndexOf(">ServerInfo>") + 12));
                Newtonsoft.Json.Linq.JToken card = server["DeviceList"].First(d => (ulong)d["CardJumper_UInt64"] == 0x1A2B3C4D);
                // Ten read channels, eight voice and two data; entry 8 is the first data channel.
                Assert.Equal(10, card["ReadChannelList"].Count());
                Assert.Equal("0x1A2B3C4D-THW64 simulated card", (string)card["CardName"]);
                Assert.Equal("Message", (string)card["ReadChannelList"][8]["DataChannelMode"]);
                // 99 names neither a jumper nor a USB id, so an error line comes back instead of
                // card data.
                Assert.NotNull(client.Ask("DeviceInfo>99", s => s.EndsWith(">DeviceInfo>Invalid CardJumper or UsbId: 99.")));
            }
        }

        [Fact]
        public void SearchCards_StartsACardFoundLate()
        {
            using (CClient client = Client())
            {
                // The USB list now reports two cards, and this static stays 2 for every later
                // test.
                USBDeviceList.CyUSBCards = 2;
                client.Send("Card:- | Service:- | TelsaRecorder | SearchCards | ");
                // The new card gets jumper 0x1A2B3C4E and index 2, and clients are told of it in
                // decimal, 439041102.
                Assert.True(TestUtil.WaitFor(() => m_Fixture.m_Service.GetDeviceList().Any(d => d.DeviceInfo.CardJumper_UInt64 == 0x1A2B3C4E && d.DeviceInfo.CardJumper_Int == 2)));
                Assert.NotNull(client.WaitFor(s => s.Contains("| ServiceCardIni | CardJumper: 439041102 | Value: 2")));
            }
        }
    }
}
