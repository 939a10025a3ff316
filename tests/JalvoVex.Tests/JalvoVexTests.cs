/*
 * Tests the call-center service end to end and through its internals. PBX lines are decoded
 * directly, or pushed through a pty serial link or a TCP PBX process, and the results are checked
 * in the CallCenterMessage table and on the raw and pop-up TCP feeds. Private readers and matchers
 * are reached by reflection, often on objects made with FormatterServices.GetUninitializedObject:
 * no constructor runs, so only the fields a test sets hold values. Every test here shares one
 * fixture, so rows, settings and the running service carry over from test to test. The
 * settings-form test drives the WinForms control while a timer closes the message boxes it opens.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using JalvoVex;
using RalmeTro;
using TelsaCallCenterDecoderEngine;
using Xunit;

namespace JalvoVex.Tests
{
    /// <summary>
    /// Shares the fixture that starts the service once. The fixture's assembly turns off parallel
    /// runs, so these tests run one after another against the same database.
    /// </summary>
    [Collection("JalvoVex")]
    public class JalvoVexTests
    {
        clsJalvoVexFixture m_Fx;
        /// <summary>
        /// xUnit passes in the collection's single fixture instance, not a new one for each test.
        /// </summary>
        public JalvoVexTests(clsJalvoVexFixture fx) { m_Fx = fx; }

        /// <summary>
        /// Decodes one line with a fresh clsMain on the fixture's database, as if it came from the
        /// link strLayer (by default the fixture's serial link). Every apostrophe becomes a colon
        /// first, so "0'05 00:01'10" reaches the decoder as "0:05 00:01:10".
        /// </summary>
        clsDecodedMessage Decode(string strLine, string strLayer = null)
        {
            return new clsMain(null, m_Fx.m_strCs).Decode(strLine.Replace("'", ":"), strLayer ?? m_Fx.m_strSerialId);
        }

        [Fact]
        public void Decode_ReadsEachDefaultFormat_AndIgnoresHeadersAndFilteredLines()
        {
            // An incoming line ("<I>"): the number lands in m_strCallerID, the call number stays
            // empty, and the direction is 0.
            clsDecodedMessage m = Decode("25/06/01 09:05AM  101 01 <I>02188776655        0'05 00:01'10");
            // 09:05AM becomes 90500, ring "0:05" becomes 5, and duration "00:01:10" becomes
            // 1*60+10 = 70 seconds.
            Assert.Equal(new object[] { 0, 20250601, 90500, "101", "01", "02188776655", "", 5, 70, 0, false, false, false },
                         new object[] { m.m_iStatus, m.m_iStartDate, m.m_iStartTime, m.m_strExt, m.m_strCo, m.m_strCallerID, m.m_strCallNumber, m.m_iRing, m.m_iDuration, m.m_iDirection, m.m_bIsInternal, m.m_bIsTransfer, m.m_bIsNotAnswer });
            // Without "<I>" the number goes to m_strCallNumber and the direction is 1. 01:12PM is
            // read on a 24-hour clock as 131200, and 00:02:31 gives 2*60+31 = 151.
            m = Decode("25/06/01 01:12PM  102 02 09121234567                00:02'31");
            Assert.Equal(new object[] { 0, 131200, "102", "02", "09121234567", "", 151, 1 }, new object[] { m.m_iStatus, m.m_iStartTime, m.m_strExt, m.m_strCo, m.m_strCallNumber, m.m_strCallerID, m.m_iDuration, m.m_iDirection });
            // "EXT104" marks an internal call: the call number is "104" with the prefix dropped,
            // and the Co column is empty.
            m = Decode("25/06/01 09:20AM  103    EXT104                     00:00'12");
            Assert.Equal(new object[] { 0, "103", "104", "", true, 1 }, new object[] { m.m_iStatus, m.m_strExt, m.m_strCallNumber, m.m_strCo, m.m_bIsInternal, m.m_iDirection });
            // The trailing "TR" sets the transfer flag; 00:03:05 gives 185 seconds.
            m = Decode("25/06/01 09:31AM  101 01 <I>02144556677        0'03 00:03'05            TR");
            Assert.True(m.m_bIsTransfer && !m.m_bIsNotAnswer && m.m_iDuration == 185);
            // The trailing "NA" marks an unanswered call that has a ring count (25) but no
            // duration.
            m = Decode("25/06/01 09:40AM  105 02 <I>02133221100        0'25                     NA");
            Assert.True(m.m_bIsNotAnswer && !m.m_bIsTransfer && m.m_iRing == 25 && m.m_strCallerID == "02133221100");

            // The PBX header row is recognised and gets status 1 rather than an error.
            Assert.Equal(1, Decode(" Date     Time    Ext CO  Dial Number          Ring Duration  Acc code  CD").m_iStatus);
            // Adds a filter row. Any later line holding "LOST CALL" is filtered, which is why the
            // next decode returns status 1 with empty fields.
            m_Fx.m_Sql.Execute(m_Fx.m_strCs, "INSERT INTO CallCenterMsgFilter (chFilter, chDes) VALUES ('LOST CALL', 'test')");
            m = Decode("25/06/01 09:41AM  106 02 <I>02133221100  LOST CALL");
            Assert.Equal(new object[] { 1, "", 0 }, new object[] { m.m_iStatus, m.m_strExt, m.m_iStartDate });
            // A layer id with no stored link gives status 2, even for a line that would decode on
            // the fixture's link.
            Assert.Equal(2, Decode("25/06/01 09:05AM  101 01 <I>02188776655", Guid.NewGuid().ToString()).m_iStatus);
        }

        [Fact]
        public void Decode_ALineWithoutItsTime_GetsTheErrorStatus()
        {
            // A line holding only a date, with no time, is reported as an error (status 2).
            Assert.Equal(2, Decode("26/12/15").m_iStatus);
        }

        [Fact]
        public void SerialLink_PbxLines_LandDecoded_AndReachTheRawAndPopUpFeeds()
        {
            // Adds a phonebook person whose phone, written with a dash, matches caller ID
            // 02188776655. The pop-up line is expected to end with this entry.
            m_Fx.m_Sql.Execute(m_Fx.m_strCs, "INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, chTel1) VALUES (7, 'Ali', 'Rezaei', '021-88776655')");
            // Port 3023 carries the raw feed and 4023 the pop-up feed; both are opened before the
            // PBX sends, so no line is missed.
            using (clsConsole raw = new clsConsole(3023, "telsa"))
            using (clsConsole popup = new clsConsole(4023, "telsa"))
            {
                // The PBX stub writes to pty A, and socat carries the bytes to pty B, the port
                // stored for the serial link. The first line is garbage and must be stored as an
                // error, not dropped.
                m_Fx.Pbx("-serial " + m_Fx.Pty("A"), "#### PBX BUFFER ERR @@ garbage", "25/06/01 09:05AM  101 01 <I>02188776655        0'05 00:01'10", "25/06/01 09:12AM  102 02 09121234567                00:02'31");
                // The second call is the last line sent, so waiting for its pop-up gives the
                // earlier lines time to be stored.
                Assert.True(clsJalvoVexFixture.WaitFor(() => popup.Has("CallNumber = 09121234567")));
                Assert.Equal(2, Convert.ToInt32(m_Fx.Scalar("SELECT COUNT(*) FROM CallCenterMessage WHERE ServerName = '" + m_Fx.m_strSerialId + "' AND Status = 0 AND StartDate = 20250601 AND Co IN ('01', '02')")));
                // The garbage line is kept with status 2, an empty extension and a zero date.
                Assert.Equal(2, Convert.ToInt32(m_Fx.Scalar("SELECT Status FROM CallCenterMessage WHERE RawMessage LIKE '####%' AND Ext = '' AND StartDate = 0")));
                // Raw feed entries are the link id, "||" and the line exactly as received,
                // apostrophes included.
                Assert.Contains(m_Fx.m_strSerialId + "||25/06/01 09:12AM  102 02 09121234567                00:02'31", raw.Lines);
                string strIncoming = popup.Lines.Single(l => l.Contains("CallerId = 02188776655"));
                // "Name" carries the link's port (pty B), followed by the decoded date, time, Co
                // and extension.
                Assert.Contains("Id = " + m_Fx.m_strSerialId + " | Name = " + m_Fx.Pty("B") + " | Date = 20250601 | Time = 90500 | Co = 01 | Ext = 101 |", strIncoming);
                Assert.EndsWith("Phonbook = 7-Ali Rezaei-100-TELE", strIncoming);
                // The pop-up line has 17 " | " separators, which gives 18 pieces.
                Assert.Equal(18, strIncoming.Split('|').Length);
            }
        }

        [Fact]
        public void TcpReader_CreatedBehindTheLicenceCheck_ReadsThePbx_AndReplaysRecordFiles()
        {
            // The licence check for TCP call-center links fails on this database, so the service
            // creates no TCP reader. This test builds one itself by reflection.
            Assert.False(TFLicenceGeneralTools.clsCheck.CheckCallCenterByTcp(m_Fx.m_strCs, false));
            string strId = Guid.NewGuid().ToString();
            new clsDatabase.clsCallCenterPhysicalLayer(m_Fx.m_strCs).Insert(strId, "TcpIp", "127.0.0.1");
            // A free local port for the PBX stub to listen on.
            int iPort = TestPort();
            var gs = new MSITelsaCoDBMng.clsGeneralSetting(m_Fx.m_strCs);
            gs.NewIntSetting("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", 1, strId, 1);
            // Stores the port under the same setting id that the settings-form test later reads
            // back as a TCP link's port.
            gs.NewIntSetting("8550bf24-628a-424e-b763-570ff662b617", iPort, strId, 1);
            // The password must match the "-password" argument given to the PBX stub.
            gs.IfExistUpdateElseInsertStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", "secret", strId, 1);
            m_Fx.Pbx("-port " + iPort + " -password secret", "25/06/02 10:00AM  201 03 09125550000                00:00'40");
            // Polls until the stub accepts connections; the reader is started only after this.
            Assert.True(clsJalvoVexFixture.WaitFor(() => { try { new TcpClient("127.0.0.1", iPort).Close(); return true; } catch (SocketException) { return false; } }));
            // Replay files are read from a tree under the service assembly's folder:
            // CallCenterRecord/ReadFromFile, then the link type and address, then year, month and
            // day folders.
            string strDay = Path.Combine(Path.GetDirectoryName(typeof(svrTelsaCallCenterPhsicalLayer).Assembly.Location), "CallCenterRecord", "ReadFromFile", "TcpIp_127.0.0.1", "1404", "03", "12");
            Directory.CreateDirectory(strDay);
            // A record line carries a prefix ending in ">>" before the PBX text.
            File.WriteAllText(Path.Combine(strDay, "a.txt"), "x>>25/06/02 11:00AM  202 04 09125551111                00:01'00\r\n");

            Type t = typeof(svrTelsaCallCenterPhsicalLayer).Assembly.GetType("JalvoVex.clsReadFromTcp");
            // The true flag lets Activator call a non-public parameterless constructor.
            object reader = Activator.CreateInstance(t, true);
            // SetSetting takes the link id, host, port and password, and must be called before
            // Start.
            t.GetMethod("SetSetting").Invoke(reader, new object[] { strId, "127.0.0.1", iPort, "secret" });
            t.GetMethod("Start").Invoke(reader, null);
            try
            {
                // Two rows are expected: one from the live PBX connection and one from the
                // replayed file.
                Assert.True(clsJalvoVexFixture.WaitFor(() => Convert.ToInt32(m_Fx.Scalar("SELECT COUNT(*) FROM CallCenterMessage WHERE ServerName = '" + strId + "'")) == 2));
                Assert.Equal("09125550000", m_Fx.Scalar("SELECT CallNumber FROM CallCenterMessage WHERE ServerName = '" + strId + "' AND Ext = '201'"));
                // 00:01'00 from the file decodes to 60 seconds.
                Assert.Equal(60, Convert.ToInt32(m_Fx.Scalar("SELECT Duration FROM CallCenterMessage WHERE ServerName = '" + strId + "' AND Ext = '202'")));
                // A replayed file is deleted once it has been read to its end.
                Assert.True(clsJalvoVexFixture.WaitFor(() => !File.Exists(Path.Combine(strDay, "a.txt"))));
            }
            finally { t.GetMethod("Stop").Invoke(reader, new object[] { true }); }
        }

        [Fact]
        public void CoMatcher_WritesTheLineCo_ToTheChannelThatRecordedTheCall()
        {
            // Six minutes old, so the matcher takes it at once (a fresher one waits until it is five minutes old).
            DateTime now = DateTime.Now.AddMinutes(-6);
            PersianCalendar pc = new PersianCalendar();
            // Matching calls are kept in monthly tables named with the Persian calendar's
            // four-digit year and two-digit month, so the table is picked from the same clock as
            // the record.
            string strTable = "OfflineCallInfo_" + pc.GetYear(now).ToString("0000") + pc.GetMonth(now).ToString("00");
            // The recorded call is on channel 3 with the same caller ID. Its start is stored as a
            // yyyyMMddHHmmss number, the form the matcher compares with.
            m_Fx.m_Sql.Execute(m_Fx.m_strCs, "INSERT INTO " + strTable + " (RecordServerID, CardID, ChannelID, GregorianStartSaveDateTime, CallType, CallerID) VALUES (1, 2, 3, @t, 'Incoming_Call', '09350001111')",
                               "@t", long.Parse(now.ToString("yyyyMMddHHmmss")));
            // This line uses a 24-hour clock with seconds instead of the AM/PM form, and it still
            // decodes with status 0.
            clsDecodedMessage m = Decode(now.ToString("yy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture) + " 107 05 <I>09350001111 0'02 00:00'20");
            Assert.Equal(0, m.m_iStatus);
            svrTelsaCallCenterPhsicalLayer.SendDecodedMessage(m_Fx.m_strSerialId, "test", m);
            // The fixture created channel 3 with an empty Co. The matcher runs in the background,
            // hence the longer 20-second wait.
            Assert.True(clsJalvoVexFixture.WaitFor(() => "05".Equals(m_Fx.Scalar("SELECT CallCenterCo FROM OfflineChannel WHERE ChannelID = 3")), 20000));
        }

        [Fact]
        public void CoMatcher_ARecordAMinuteOld_WaitsOnlyUntilItIsFiveMinutesOld()
        {
            Type t = typeof(svrTelsaCallCenterPhsicalLayer).Assembly.GetType("JalvoVex.clsCallCenterCoProcess");
            // Created without running a constructor, so the check runs without any of the
            // matcher's own setup.
            object co = FormatterServices.GetUninitializedObject(t);
            DateTime dt = DateTime.Now.AddSeconds(-70);
            // The record's date and time are passed as yyyyMMdd and HHmmss integers. The third
            // slot receives the method's ref or out result.
            object[] args = { int.Parse(dt.ToString("yyyyMMdd", CultureInfo.InvariantCulture)), int.Parse(dt.ToString("HHmmss", CultureInfo.InvariantCulture)), 0 };
            // Reflection copies ref and out values back into args, which is why args[2] can be
            // read after the call.
            Assert.True((bool)t.GetMethod("IsEarlierThan5Minut", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(co, args));
            // A record 70 seconds old returns true, and the test expects 4 in the third slot.
            Assert.Equal(4, args[2]);
        }

        [Fact]
        public void FileReader_ClosedBeforeAFileIsReadToItsEnd_KeepsTheFile()
        {
            Type t = typeof(svrTelsaCallCenterPhsicalLayer).Assembly.GetType("JalvoVex.clsReadFromFile");
            // Created without a constructor, so the reader has no decoder and its flags start
            // false.
            object reader = FormatterServices.GetUninitializedObject(t);
            // Closing first leaves the reader stopped before DecodeV7 starts on the file.
            t.GetMethod("Close").Invoke(reader, null);
            string strFile = Path.Combine(m_Fx.m_strDir, "record.txt");
            File.WriteAllText(strFile, "x>>25/06/02 11:00AM  202 04 09125551111                00:01'00\r\n");
            // DecodeV7 takes a day string and the file path. A reader stopped before the end of a
            // file must leave the file in place.
            t.GetMethod("DecodeV7", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(reader, new object[] { "14040312", strFile });
            Assert.True(File.Exists(strFile));
        }

        [Fact]
        public void FileReader_ALineThatFails_LeavesTheFileClosed()
        {
            Type t = typeof(svrTelsaCallCenterPhsicalLayer).Assembly.GetType("JalvoVex.clsReadFromFile");
            object reader = FormatterServices.GetUninitializedObject(t);
            // m_bContinu set to true lets DecodeV7 go on reading, so it reaches the line that
            // throws.
            t.GetField("m_bContinu", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(reader, true);
            string strFile = Path.Combine(m_Fx.m_strDir, "failing.txt");
            File.WriteAllText(strFile, "x>>25/06/02 11:00AM  202 04 09125551111                00:01'00\r\n");
            // This reader has no decoder, so handling the line throws.
            t.GetMethod("DecodeV7", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(reader, new object[] { "14040312", strFile });
            // Opening with FileShare.None throws if DecodeV7 left any handle on the file, so the
            // test fails unless the file was closed.
            using (File.Open(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)) { }
        }

        [Fact]
        public void FileReader_AFolderLandingInAnEmptyYearFolderDuringThePause_DoesNotEndTheReader()
        {
            Type t = typeof(svrTelsaCallCenterPhsicalLayer).Assembly.GetType("JalvoVex.clsReadFromFile");
            object reader = FormatterServices.GetUninitializedObject(t);
            string strRoot = Path.Combine(m_Fx.m_strDir, "replay");
            // The year folder exists but is empty when the scan starts.
            Directory.CreateDirectory(Path.Combine(strRoot, "1404"));
            t.GetField("m_strDirectory", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(reader, strRoot);
            t.GetField("m_bContinu", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(reader, true);
            Exception error = null;
            // The scan runs on a background thread, and any exception it throws is kept for the
            // failure message.
            Thread thr = new Thread(() => { try { t.GetMethod("CheckExistanceOfFile", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(reader, null); } catch (Exception ex) { error = ex; } }) { IsBackground = true };
            thr.Start();
            Thread.Sleep(1000);
            // The month folder appears while the scan is paused between passes.
            Directory.CreateDirectory(Path.Combine(strRoot, "1404", "03"));
            // Join returning false after 12 seconds means the scan is still running. If it ended,
            // the kept exception is shown.
            try { Assert.False(thr.Join(12000), error?.ToString()); }
            finally { t.GetMethod("Close").Invoke(reader, null); }
        }

        [Fact]
        public void Console_AnswersGetPortsAndRereadsTheSettings_OnlyForAnAuthenticatedClient()
        {
            // Both clients use port 2023; one gives a wrong password and must get no answers.
            using (clsConsole stranger = new clsConsole(2023, "wrong"))
            using (clsConsole console = new clsConsole(2023, "<tcp-password>"))
            {
                console.Send("GetPorts?");
                Assert.True(clsJalvoVexFixture.WaitFor(() => console.Has("PORTS:")));
                // The ports answer is "PORTS:" followed by this machine's serial port names joined
                // with "|".
                Assert.Contains("PORTS:" + string.Join("|", SerialPort.GetPortNames()), console.Lines);
                // UpdateSetting! makes the service reread both TCP and serial settings; with
                // nothing changed, it also reports that.
                console.Send("UpdateSetting!");
                Assert.True(clsJalvoVexFixture.WaitFor(() => console.Has("update tcp setting")));
                Assert.Contains(console.Lines, l => l.Contains("update serial port setting"));
                Assert.Contains(console.Lines, l => l.Contains("Setting not changed"));
                stranger.Send("GetPorts?");
                // The stranger gets a fixed second to receive an answer, since there is no reply
                // to wait for.
                Thread.Sleep(1000);
                Assert.DoesNotContain(stranger.Lines, l => l.Contains("PORTS:"));
            }
        }

        [Fact]
        public void PopUpFeed_AnInternalCall_MovesOnlyTheOpenCallOfItsOwnExtension_AndAHeldCallStaysOpen()
        {
            // Each message is forced to status 0 and handed to the service as if the fixture's
            // serial link had decoded it.
            Action<clsDecodedMessage> send = m => { m.m_iStatus = 0; svrTelsaCallCenterPhsicalLayer.SendDecodedMessage(m_Fx.m_strSerialId, "test", m); };
            using (clsConsole popup = new clsConsole(4023, "telsa"))
            {
                // Extensions 301 and 302 each get an open call flagged RC; extension 303 gets a
                // call flagged D0.
                send(new clsDecodedMessage { m_strExt = "301", m_strCallerID = "02111110301", m_bIsRC = true });
                send(new clsDecodedMessage { m_strExt = "302", m_strCallerID = "02111110302", m_bIsRC = true });
                send(new clsDecodedMessage { m_strExt = "303", m_strCallerID = "02111110303", m_bD0 = true });
                // Internal calls from 301 and 303 should each move only the caller's own open call
                // to the called extension.
                send(new clsDecodedMessage { m_strExt = "301", m_strCallNumber = "304", m_bIsInternal = true });
                send(new clsDecodedMessage { m_strExt = "303", m_strCallNumber = "305", m_bIsInternal = true });
                try
                {
                    // The moved call is sent again with the new extension and the original caller
                    // ID, and with an empty call number.
                    Assert.True(clsJalvoVexFixture.WaitFor(() => popup.Has("Ext = 304 | CallNumber =  | CallerId = 02111110301")));
                    Assert.True(clsJalvoVexFixture.WaitFor(() => popup.Has("Ext = 305 | CallNumber =  | CallerId = 02111110303")));
                    // Gives the service time to send any wrong extra lines before the negative
                    // checks.
                    Thread.Sleep(500);
                    // The other extension's ringing call stays where it is, and the held call was sent once.
                    Assert.DoesNotContain(popup.Lines, l => l.Contains("CallerId = 02111110302") && !l.Contains("Ext = 302 |"));
                    Assert.Single(popup.Lines, l => l.Contains("Ext = 303 |") && l.Contains("D0 = Yes"));
                }
                finally
                {
                    // The calls end, which empties the service's list of open calls.
                    foreach (string strExt in new[] { "304", "302", "305" })
                        send(new clsDecodedMessage { m_strExt = strExt });
                }
            }
        }

        /// <summary>
        /// Reads a private instance field by name. It throws if the field is missing or has another
        /// type.
        /// </summary>
        static T Field<T>(object o, string strName)
        {
            return (T)o.GetType().GetField(strName, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        [Fact]
        public void Setting_AddsATcpLink_SavesRowsAndFile_AndTheServiceRereads()
        {
            // The control is hosted in a shown form so its handles exist and its timers and events
            // run while WaitFor pumps messages.
            Form form = new Form();
            ucSetting uc = new ucSetting(m_Fx.m_strCs);
            form.Controls.Add(uc);
            form.Show();
            List<string> seen = new List<string>();
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
            // Any other visible form is a message box. Its private msgbox_text is kept, and it is
            // closed so the code that opened it can go on.
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Visible).ToList())
                {
                    seen.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f));
                    f.Close();
                }
            };
            timer.Start();
            try
            {
                var arrSerial = Field<List<ucSerialPort>>(uc, "m_arrSerialPort");
                var arrTcp = Field<List<ucTcp>>(uc, "m_arrTcp");
                // The serial list fills after the control loads its rows, hence the wait.
                Assert.True(clsJalvoVexFixture.WaitFor(() => arrSerial.Count > 0));
                ucSerialPort serial = arrSerial.Single(s => s.RecordId == m_Fx.m_strSerialId);
                // These are the port, baud, data bits, parity, stop bits and sequence the fixture
                // stored for its serial link.
                Assert.Equal(new object[] { m_Fx.Pty("B"), 9600, 8, 2, 1, 1 }, new object[] { serial.GetPortName(), serial.GetBaudRate(), serial.GetDataBit(), serial.GetParity(), serial.GetStopBit(), serial.Sequence });
                Assert.True(serial.Visible);

                // Asks the service for its ports; the answer must fill the port combo with this
                // machine's port names. On a machine with no serial ports, the check passes with
                // the combo left empty.
                ucSetting.RaisedSendGetPort();
                ComboBox cmbPort = Field<ComboBox>(serial, "cmbPort");
                Assert.True(clsJalvoVexFixture.WaitFor(() => cmbPort.Items.Cast<string>().SequenceEqual(SerialPort.GetPortNames()) && cmbPort.Items.Count > 0 || SerialPort.GetPortNames().Length == 0));

                TabControl tcTcp = Field<TabControl>(uc, "tcTcp");
                // Selecting the last tab and firing its click handler adds a new TCP link, which
                // becomes the last item of m_arrTcp.
                tcTcp.SelectedIndex = tcTcp.TabPages.Count - 1;
                uc.GetType().GetMethod("tcTcp_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(uc, new object[] { tcTcp, EventArgs.Empty });
                ucTcp tcp = arrTcp.Last();
                tcp.Controls.Find("txtBoxServer", true)[0].Text = "127.0.0.1";
                tcp.Controls.Find("txtBoxPort", true)[0].Text = "2300";

                // The console connects before saving, so the service's "update tcp setting" line
                // for this save is seen.
                using (clsConsole console = new clsConsole(2023, "<tcp-password>"))
                {
                    Field<Button>(uc, "btnSave").PerformClick();
                    // The save must show exactly one message box, with the success text.
                    Assert.Equal("Update successfully.", Assert.Single(seen));
                    Assert.True(clsJalvoVexFixture.WaitFor(() => console.Has("update tcp setting")));
                }
                // The Port column of CallCenterPhysicalLayer holds the link's server address.
                Assert.Equal("127.0.0.1", m_Fx.Scalar("SELECT Port FROM CallCenterPhysicalLayer WHERE TF_Id = '" + tcp.RecordId + "'"));
                Assert.Equal(2300, Convert.ToInt32(m_Fx.Scalar("SELECT IntValue FROM GeneralSetting WHERE SettingId = '8550bf24-628a-424e-b763-570ff662b617' AND Pointer = '" + tcp.RecordId + "'")));
                // The save also writes the links to Config/RalmeTro.xml next to the assembly.
                string strFile = Path.Combine(Path.GetDirectoryName(typeof(ucSetting).Assembly.Location), "Config", "RalmeTro.xml");
                Assert.Contains(tcp.RecordId, File.ReadAllText(strFile));

                // Loading from file must replace the links in place and not add tabs.
                int iTcpTabs = tcTcp.TabPages.Count;
                Field<Button>(uc, "btnLoadFromFile").PerformClick();
                Assert.Equal(iTcpTabs, tcTcp.TabPages.Count);
                // The links loaded from the file are stored with the file's values, not with fixed starting ones.
                Assert.Equal(2300, Convert.ToInt32(m_Fx.Scalar("SELECT IntValue FROM GeneralSetting WHERE SettingId = '8550bf24-628a-424e-b763-570ff662b617' AND Pointer = '" + tcp.RecordId + "'")));
                // The serial link's baud is still the fixture's 9600 after the reload.
                Assert.Equal(9600, Convert.ToInt32(m_Fx.Scalar("SELECT IntValue FROM GeneralSetting WHERE SettingId = '572be68c-e540-4f19-9555-ab310297a0b3' AND Pointer = '" + m_Fx.m_strSerialId + "'")));
                Assert.Equal("2300", arrTcp.Single(t => t.RecordId == tcp.RecordId).Controls.Find("txtBoxPort", true)[0].Text);
                Assert.True(arrTcp.Last().Visible);
            }
            finally
            {
                timer.Dispose();
                form.Close();
                // The static TCP client of ucSetting stays open past the form, so it is disposed
                // here.
                ucSetting.m_TcpClient.Dispose();
            }
        }

        /// <summary>
        /// Binding port 0 lets the system choose a free port, and the listener is stopped at once.
        /// Another process could take the port before the test uses it.
        /// </summary>
        static int TestPort()
        {
            var l = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            l.Start();
            int iPort = ((System.Net.IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return iPort;
        }
    }
}
