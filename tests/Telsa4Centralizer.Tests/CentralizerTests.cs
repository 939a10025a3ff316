/*
 * Integration tests for a centralizer that relays recorder packets to pop-up clients over TCP,
 * sharing the "Centralizer" collection fixture that supplies the recorder server, the database and
 * packet building. Some tests connect a plain clsTcpClient to port 3022 as a pop-up would. Others
 * host a clsMng on its own STA UI thread through clsPopupHost and read its windows only through
 * Invoke. Each test sends packets from the recorder side and polls with WaitFor until the relayed
 * lines, settings or pop-up windows appear or disappear. The console on port 2022 and a
 * call-centre server on 4023 are exercised too.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using BrabeZa;
using BRIREVEL;
using LanriLio;
using MSIAuthentication;
using MSITelsaCoDBMng;
using Xunit;
using static Telsa4Centralizer.Tests.clsCentralizerFixture;

namespace Telsa4Centralizer.Tests
{
    /// <summary>
    /// 035's clsMng as a host program runs it: made on its own UI thread, with its handle, then started.
    /// </summary>
    class clsPopupHost : IDisposable
    {
        /// <summary>
        /// Assigned on the UI thread before started.Set, so the constructor's caller sees it once
        /// WaitOne returns.
        /// </summary>
        clsMng m_Mng;
        Thread m_Thread;

        public clsPopupHost(string strConnection, string strUserTF_Id, int iUserId)
        {
            ManualResetEvent started = new ManualResetEvent(false);
            m_Thread = new Thread(() =>
            {
                m_Mng = new clsMng(strConnection, strUserTF_Id, iUserId, "");
                // Reading Handle creates the window handle on this thread, so Invoke calls from
                // test threads are marshalled here.
                IntPtr h = m_Mng.Handle;
                m_Mng.Start();
                started.Set();
                // Run without a form keeps this thread's message loop going until
                // Application.ExitThread in Dispose.
                Application.Run();
            });
            // WinForms forms and controls need a single-threaded apartment.
            m_Thread.SetApartmentState(ApartmentState.STA);
            m_Thread.Start();
            started.WaitOne();
        }

        /// <summary>
        /// Runs f on the host's UI thread and casts the result. Every read of a form or control
        /// goes through here.
        /// </summary>
        public T Ui<T>(Func<T> f)
        {
            return (T)m_Mng.Invoke(f);
        }

        public frmPopup[] Popups()
        {
            return Ui(() => Application.OpenForms.OfType<frmPopup>().Where(f => f.Visible).ToArray());
        }

        public string Text(frmPopup f, string strControl)
        {
            return Ui(() => f.Controls[strControl].Text);
        }

        public void Dispose()
        {
            // Windows are closed and ExitPopUp runs before ExitThread ends the loop. Join waits at
            // most 10 s, so a hung loop cannot block the test forever.
            m_Mng.Invoke(new Action(() =>
            {
                clsMng.RaisedCloseAllWindow();
                m_Mng.ExitPopUp();
                Application.ExitThread();
            }));
            m_Thread.Join(10000);
        }
    }

    [Collection("Centralizer")]
    public class CentralizerTests
    {
        clsCentralizerFixture m_F;
        public CentralizerTests(clsCentralizerFixture f) { m_F = f; }

        /// <summary>
        /// This prefix comes before every relayed recorder packet: the recorder's TF_Id, its IP and
        /// its name, each followed by '$'.
        /// </summary>
        const string m_cHeader = m_cRecorderTF_Id + "$127.0.0.1$Front desk$";

        [Fact]
        public void Centralizer_RelaysRecorderPacketsWithTheirChannel_AndAnswersANumberFromThePhoneBook()
        {
            ConcurrentQueue<string> received = new ConcurrentQueue<string>();
            using (clsTcpClient popup = new clsTcpClient("127.0.0.1", 3022, ""))
            {
                popup.m_eventReceived += received.Enqueue;
                Assert.True(WaitFor(() => popup.IsConnected));
                // The pause after connecting gives the relay time to take in the client before the
                // first packet is sent.
                Thread.Sleep(300);

                string strRing = m_F.Packet(100, 1, 2, new CDataStructure("RingStatus", "1", "Ring"), new CDataStructure("CallType", "1"), new CDataStructure("Color", "4"));
                m_F.m_Recorder.SendMsgToAllAuthenticationClient(strRing);
                // On failure the message lists every line received so far.
                Assert.True(WaitFor(() => received.Contains(m_cHeader + strRing)), string.Join("\n", received));

                // A caller id is looked up two seconds after its last digits: the contact's mobile, in full.
                string strNumber = m_F.Packet(33, 1, 2, "09121234567".Select(c => new CDataStructure("Digits", c.ToString())).Prepend(new CDataStructure("NumberType", "1", "PRI_CID")).ToArray());
                m_F.m_Recorder.SendMsgToAllAuthenticationClient(strNumber);
                Assert.True(WaitFor(() => received.Contains(m_cHeader + strNumber)));
                // The lookup answer arrives as a separate relayed packet, recognised by its "|
                // PhoneBook |" text.
                Assert.True(WaitFor(() => received.Any(s => s.Contains("| PhoneBook |"))), string.Join("\n", received));
                string strPhoneBook = received.First(s => s.Contains("| PhoneBook |"));
                Assert.StartsWith(m_cHeader, strPhoneBook);
                // The body after the header is parsed back into a packet using the fixture's group
                // catalogue.
                CMsgPacket p = new CMsgPacket(null, CMsgPacket.eTypeProject.None, CMsgPacket.eTypeProject.None, m_F.m_Catalogue.GroupList, strPhoneBook.Substring(m_cHeader.Length));
                Assert.True(p.m_bValid);
                Assert.Equal(2, p.m_iIndexValue);
                // The values in order are contact id 42, match percent 100, phone type 2 (whose
                // value name is Mob, as the next assert reads) and the contact's name.
                Assert.Equal(new[] { "42", "100", "2", "Sara Ahmadi" }, p.m_listData.Select(d => d.m_strValue));
                Assert.Equal("Mob", p.m_listData[2].m_strValueName);

                // Other subjects are not relayed.
                m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(30, 1, 2, new CDataStructure("Action", "1", "Start")));
                Thread.Sleep(1000);
                // After a one-second wait, no "| Save |" line shows the Action packet was not
                // relayed.
                Assert.DoesNotContain(received, s => s.Contains("| Save |"));
            }
        }

        [Fact]
        public void Centralizer_ReadsTheRecordersCardAlarm()
        {
            // The Alarm packet of 032's card check, as its CAlarm ticks it.
            List<CDataStructure> listAlarm = null;
            CAlarm alarm = new CAlarm();
            alarm.m_evtTick += l => listAlarm = l;
            alarm.SetStatus(CAlarm.eFlag.Alarm);
            alarm.Close();
            string strLog = Path.Combine(m_F.m_Sql.m_strRoot, "bin", "Log", "Telsa4Centralizer", "TCP_Client");
            // Counts conversion failures of the Alarm packet across every log file of the
            // centralizer's TCP client. The test passes when this count does not grow.
            Func<int> errors = () => Directory.GetFiles(strLog, "*", SearchOption.AllDirectories)
                .Sum(f => File.ReadAllLines(f).Count(s => s.Contains("Convert DataList to Binary, Alarm")));
            int iBefore = errors();
            ConcurrentQueue<string> received = new ConcurrentQueue<string>();
            using (clsTcpClient popup = new clsTcpClient("127.0.0.1", 3022, ""))
            {
                popup.m_eventReceived += received.Enqueue;
                Assert.True(WaitFor(() => popup.IsConnected));
                Thread.Sleep(300);
                m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(108, ulong.MaxValue, -1, listAlarm.ToArray()));
                // A packet relayed after it: the alarm has been read by then.
                string strStop = m_F.Packet(100, 1, 2, new CDataStructure("RingStatus", "0", "Stop"), new CDataStructure("CallType", "0"), new CDataStructure("Color", "0"));
                m_F.m_Recorder.SendMsgToAllAuthenticationClient(strStop);
                // The stop packet is relayed only after the alarm packet before it has been
                // handled, so waiting for it bounds the alarm's processing.
                Assert.True(WaitFor(() => received.Contains(m_cHeader + strStop)));
            }
            // Two seconds let any failure line reach the log files before the recount.
            Thread.Sleep(2000);
            Assert.Equal(iBefore, errors());
        }

        [Fact]
        public void PhoneBook_LeavesOutDeletedContacts()
        {
            // The contact is inserted with bDelete = 1. Find must report no match for its number,
            // and a failure message shows the name and error Find returned.
            m_F.Sql("INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, chTel1, bDelete) VALUES (43, 'Reza', 'Karimi', '021 5566 7788', 1)");
            string strError = "", strName = "";
            int iId = 0, iPercent = 0;
            TelsaPhoneBookFinder.enumPhoneType eType = TelsaPhoneBookFinder.enumPhoneType.VOIP;
            Assert.False(new TelsaPhoneBookFinder.clsMain().Find(m_F.m_strConnection, "02155667788", ref strError, ref iId, ref strName, ref iPercent, ref eType), strName + strError);
        }

        [Fact]
        public void Centralizer_RaisesTheTotalChannelCountToWhatItsRecordersReport()
        {
            clsGeneralSetting gs = new clsGeneralSetting(m_F.m_strConnection);
            // The first packet of a recorder whose count is not known yet makes 009 ask for it.
            m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(100, 1, 0, new CDataStructure("RingStatus", "0", "Stop"), new CDataStructure("CallType", "0"), new CDataStructure("Color", "0")));
            // Polls for up to 20 s until the setting reaches 30, the count the recorder reports.
            // On failure it prints what the recorder received.
            Assert.True(WaitFor(() => gs.GetIntValue("edb5c9dc-7e89-4117-b239-333b6345384a", 1) == 30, 20000),
                string.Join("\n", m_F.m_RecorderReceived));
        }

        [Fact]
        public void Centralizer_Console_GivesItsConnectionStringEncrypted()
        {
            ConcurrentQueue<string> received = new ConcurrentQueue<string>();
            using (clsTcpClient console = new clsTcpClient("127.0.0.1", 2022, "<tcp-password>"))
            {
                console.m_eventReceived += received.Enqueue;
                // The console sends its "? -> Help" hint once the password is accepted, and only
                // then is the command sent.
                Assert.True(WaitFor(() => received.Contains("? -> Help")), string.Join("\n", received));
                console.SendMsg("cs?");
                Assert.True(WaitFor(() => received.Any(s => s.StartsWith("cs : "))));
                // The first 5 characters are the "cs : " prefix.
                string strEncrypted = received.First(s => s.StartsWith("cs : ")).Substring(5);
                Assert.Equal(m_F.m_strConnection, MSIEncryption.clsStringCipher.Decrypt(strEncrypted, "ENCRYPTION_KEY_PLACEHOLDER"));
            }
        }

        [Fact]
        public void Popup_OpensOnARingThroughTheCentralizer_IsFilled_AndClosesOnStop()
        {
            // A unique temporary folder stands in as share root, so the expected play path can be
            // built exactly.
            string strShares = Path.Combine(Path.GetTempPath(), "Telsa4Centralizer.Tests." + Guid.NewGuid().ToString("N"));
            // The layout is <root>\<recorder IP>\D$\Record, where the recording file is looked up.
            Directory.CreateDirectory(Path.Combine(strShares, "127.0.0.1", "D$", "Record"));
            clsAuthentication.ShareRoot = strShares;
            try
            {
                using (clsPopupHost host = new clsPopupHost(m_F.m_strConnection, m_cUserTF_Id, 5))
                {
                    m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(100, 1, 2, new CDataStructure("RingStatus", "1", "Ring"), new CDataStructure("CallType", "1"), new CDataStructure("Color", "4")));
                    Assert.True(WaitFor(() => host.Popups().Length == 1));
                    frmPopup w = host.Popups()[0];
                    // Card 0x1 is the packet's first argument. Channel 3 comes from channel index
                    // 2, which is shown plus one.
                    Assert.Equal("Front desk (Card 0x1, Channel 3)", host.Text(w, "lblGeneralInfo"));
                    // Stacked in the screen's bottom-right corner.
                    System.Drawing.Rectangle screen = Screen.PrimaryScreen.WorkingArea;
                    // The first pop-up sits 260 px from the right and 145 px from the bottom of
                    // the working area.
                    Assert.Equal(new System.Drawing.Point(screen.Width - 260, screen.Height - 145), host.Ui(() => w.GetPsition()));

                    m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(33, 1, 2, "09121234567".Select(c => new CDataStructure("Digits", c.ToString())).Prepend(new CDataStructure("NumberType", "1", "PRI_CID")).ToArray()));
                    Assert.True(WaitFor(() => host.Text(w, "lblNumber") == "PRI_CID: 09121234567"));
                    Assert.True(WaitFor(() => host.Text(w, "lblPhoneBook") == "Sara Ahmadi (Mob, 100%)"), host.Text(w, "lblPhoneBook"));

                    // The recording is played from the recorder's share, as the share root holds it.
                    m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(76, 1, 2, new CDataStructure("FileName", "rec001")));
                    Assert.True(WaitFor(() => host.Ui(() => w.m_strPlayPath) != ""));
                    // The FileName "rec001" becomes rec001.wav under the recorder's Record folder
                    // in the share root.
                    Assert.Equal(Path.Combine(strShares, "127.0.0.1", "D$", "Record", "rec001.wav"), host.Ui(() => w.m_strPlayPath));

                    m_F.m_Recorder.SendMsgToAllAuthenticationClient(m_F.Packet(100, 1, 2, new CDataStructure("RingStatus", "0", "Stop"), new CDataStructure("CallType", "1"), new CDataStructure("Color", "0")));
                    Assert.True(WaitFor(() => host.Popups().Length == 0));
                }
            }
            finally
            {
                Directory.Delete(strShares, true);
            }
        }

        /// <summary>A line of 002 JalvoVex's pop-up feed (its MakeDecodedMsgString); RC is the ringing flag.</summary>
        static string CallCenterLine(string strExt, string strRinging)
        {
            // Only Ext and RC change between lines. The fixed rest lets the labels be checked
            // exactly.
            return "Id = 1 | Name = PBX1 | Date = 14040701 | Time = 101500 | Co = 12 | Ext = " + strExt + " | CallNumber =  | CallerId = 02188776655 | "
                + "Duration = 0 | Ring = 0 | Direction = 0 | Internal = No | TR = No | NA = No | AN = No | RC = " + strRinging + " | D0 = No | "
                + "Phonbook = 42-Sara Ahmadi-100-TELE";
        }

        [Fact]
        public void Popup_ShowsCallCenterLinesOfTheUsersOwnExtensionsOnly()
        {
            // Extension 201 is listed for user 5, the user the host runs as. Extension 305 is not.
            m_F.Sql("INSERT INTO tblIMS_PersonnelInternalTel (iUserId, chTel) VALUES (5, '201')");
            // With this setting at 2, the host is expected to connect to the call-centre server on
            // 4023. The finally block puts it back to 1.
            m_F.Sql("UPDATE GeneralSetting SET IntValue = 2 WHERE SettingId = 'b075e31c-51b2-4278-b71f-0718e062d116'");
            // Waits until an earlier test's server has released port 4023 before binding it again.
            WaitPortFree(4023);
            int iClients = 0, iGone = 0;
            using (clsTcpServer callCenter = new clsTcpServer(4023))
            {
                callCenter.m_eventClientConnect += c => Interlocked.Increment(ref iClients);
                callCenter.m_eventClientDisconnect += c => Interlocked.Increment(ref iGone);
                try
                {
                    using (clsPopupHost host = new clsPopupHost(m_F.m_strConnection, m_cUserTF_Id, 5))
                    {
                        Assert.True(WaitFor(() => iClients == 1));
                        // The line for 305 is sent first. A single pop-up showing Ext 201 proves
                        // it was filtered out.
                        callCenter.SendMsgToAllAuthenticationClient(CallCenterLine("305", "Yes"));
                        callCenter.SendMsgToAllAuthenticationClient(CallCenterLine("201", "Yes"));
                        Assert.True(WaitFor(() => host.Popups().Length == 1));
                        frmPopup w = host.Popups()[0];
                        Assert.Equal("PBX1 (Co 12, Ext 201)", host.Text(w, "lblGeneralInfo"));
                        Assert.Equal("CallerId: 02188776655", host.Text(w, "lblNumber"));
                        Assert.Equal("Sara Ahmadi (TELE, 100%)", host.Text(w, "lblPhoneBook"));
                        // Half a second more shows no late second pop-up came from the 305 line.
                        Thread.Sleep(500);
                        Assert.Single(host.Popups());

                        // RC = No for the same extension closes the pop-up.
                        callCenter.SendMsgToAllAuthenticationClient(CallCenterLine("201", "No"));
                        Assert.True(WaitFor(() => host.Popups().Length == 0));
                    }
                    // ExitPopUp (in the host's Dispose) lets the server go.
                    Assert.True(WaitFor(() => iGone == 1));
                }
                finally
                {
                    m_F.Sql("UPDATE GeneralSetting SET IntValue = 1 WHERE SettingId = 'b075e31c-51b2-4278-b71f-0718e062d116'");
                }
            }
        }
    }
}
