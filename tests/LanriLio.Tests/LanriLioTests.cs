/*
 * Tests the packet layer and its SQL-backed config and log. PacketTests read the subject catalogue
 * from XML and check that text packets become the expected bytes and decode back to the same text,
 * that split frames and series frames are joined, and that the shortcut and message XML files are
 * written and read. SqlJobTests share one database fixture. They check that CConfig writes entries
 * to its XML file, mirrors them to tblHW64Config on Close, and refills an empty file from that
 * table. They also check that a project status report reaches tblHW64Log. The config tests reset
 * the static CConfig.m_File and CConfig.m_Xml so that each one starts from an empty or freshly
 * read file.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Threading;
using LanriLio;
using MSITelsaCoDBMng.Tests;
using Xunit;

namespace LanriLio.Tests
{
    public class PacketTests
    {
        /// <summary>
        /// Reads the default message catalogue and fails the test with the reader's log if it
        /// cannot.
        /// </summary>
        static CXmlStructure.SubjectXmlDoc Catalogue()
        {
            string strLog = "";
            CXmlStructure.SubjectXmlDoc doc = new CXmlStructure.SubjectXmlDoc();
            Assert.True(CMsgXmlReader.Read(ref strLog, ref doc), strLog);
            return doc;
        }

        [Fact]
        public void TextPacket_GoesToBinaryAndBack_AgainstTheCatalogue()
        {
            var groups = Catalogue().GroupList;
            // Reading the catalogue gives the recorder group's code to the packets built with it.
            Assert.Equal(2, CTFConst.m_GroupCode_TelsaRecorder);
            Assert.Equal(2, CTFConst.m_GroupCode_NorvivexRecorder);

            string strText = "Card:0x1A | Channel:3 | TelsaRecorder | Number | NumberType: DTMF_CID | Digits: 1234";
            // Built from text going from Client to TsHW. The card "0x1A" is not part of the bytes;
            // it is passed again when decoding.
            CMsgPacket p = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.TsHW, groups, strText);
            Assert.True(p.m_bValid);
            // The binary form starts with the recorder group's code, 2.
            Assert.Equal(new byte[] { 2, 33, 3, 4, (byte)'1', (byte)'2', (byte)'3', (byte)'4', 2 }, p.m_BinaryPacket);

            bool bDecode = false;
            // Decoding needs the card (0x1A) passed alongside the bytes. bDecode reports whether
            // the packet is complete.
            CMsgPacket q = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, groups, p.m_BinaryPacket, 0x1A, ref bDecode);
            Assert.True(q.m_bValid && bDecode);
            Assert.Equal(strText, q.m_TextPacket);
            // m_listData keeps the value's name from the catalogue as well as its number.
            Assert.Equal("DTMF_CID", q.m_listData[0].m_strValueName);

            // A question carries no data and sets the top bit of the subject.
            CMsgPacket ask = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, groups,
                CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_Time, ulong.MaxValue, -1, true, new List<CDataStructure>());
            Assert.Equal("Card:- | Service:- | TelsaRecorder | Time | ?", ask.m_TextPacket);
            // The Time subject is written as 0x85, its code with the top bit (0x80) set, and no
            // data bytes follow.
            Assert.Equal(new byte[] { 2, 0x85 }, ask.m_BinaryPacket);

            // An unknown group leaves the packet invalid.
            Assert.False(new CMsgPacket(null, CMsgPacket.eTypeProject.None, CMsgPacket.eTypeProject.None, groups, 99, 1, 0, 0, false, new List<CDataStructure>()).m_bValid);
        }

        [Fact]
        public void SplitAndSeriesPackets_AreJoined()
        {
            var groups = Catalogue().GroupList;
            bool bDecode = true;
            // Channel_main_Information (75) is splitable: 8 payload bytes come in two frames.
            CMsgPacket part1 = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, groups,
                new byte[] { 2, 75, 1, 1, 1, 4, 0 }, 0x10, ref bDecode);
            // The first frame of a splittable subject is incomplete on its own, so bDecode comes
            // back false.
            Assert.False(bDecode);
            CMsgPacket part2 = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, groups,
                new byte[] { 2, 75, 0x01, 0x02, 0xFF, 0xFE, 0 }, 0x10, ref bDecode);
            // Joining needs the first packet and the second frame's binary data. It gives one
            // packet with all the fields.
            CMsgPacket joined = new CMsgPacket(null, CMsgPacket.eTypeProject.Self, CMsgPacket.eTypeProject.TsHW, part1, part2.m_listBinaryData, ref bDecode);
            Assert.True(bDecode);
            // The second frame's bytes are read as 16-bit big-endian pairs: 0x01,0x02 gives 258,
            // and 0xFF,0xFE as a signed value gives -2.
            Assert.Equal(new[] { "1", "1", "1", "4", "258", "-2" }, joined.m_listData.Select(d => d.m_strValue).ToArray());
            Assert.Equal("OffHook", joined.m_listData[0].m_strValueName);
            Assert.Contains("HookState: OffHook | VoxState: On | SaveState: Start | RingCount: 4 | DcLevel: 258 | VoxLevel: -2", joined.m_TextPacket);

            // Channel_Debug_HexByteBuffer_Value (38) is a series: the second frame's last item is appended.
            CMsgPacket s1 = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, groups,
                new byte[] { 2, 38, 2, 0x11, 0x22, 5 }, 0x10, ref bDecode);
            CMsgPacket s2 = new CMsgPacket(null, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW, groups,
                new byte[] { 2, 38, 1, 0x33, 5 }, 0x10, ref bDecode);
            CMsgPacket series = new CMsgPacket(null, CMsgPacket.eTypeProject.Self, CMsgPacket.eTypeProject.TsHW, s1, s2, ref bDecode);
            Assert.True(bDecode);
            Assert.Equal(new[] { "0x11", "0x22", "0x33" }, series.m_listData.Select(d => d.m_strValue).ToArray());
            // The joined packet has a count of 3, all three items, and the first frame's closing
            // byte.
            Assert.Equal(new byte[] { 2, 38, 3, 0x11, 0x22, 0x33, 5 }, series.m_BinaryPacket);
        }

        [Fact]
        public void Shortcuts_AreWrittenAndReadBack()
        {
            CXmlShortcut.ShortcutXmlDoc doc = new CXmlShortcut.ShortcutXmlDoc();
            CXmlShortcut.GroupModel g = new CXmlShortcut.GroupModel();
            g.Name = "Debug";
            doc.GroupList.Add(g);
            string strLog = "";
            // The shortcut folder under the target directory must exist before Write is called.
            Directory.CreateDirectory(Path.Combine(CGeneral.GetTarget(), "utility", "TelsaHWClientTester", "Shortcuts"));
            Assert.True(CXmlShortcut.Write(ref strLog, doc), strLog);
            Assert.True(File.Exists(Path.Combine(CGeneral.GetTarget(), "utility", "TelsaHWClientTester", "Shortcuts", "THW64Shortcuts.xml")));
            CXmlShortcut.ShortcutXmlDoc back = new CXmlShortcut.ShortcutXmlDoc();
            Assert.True(CXmlShortcut.Read(ref strLog, ref back), strLog);
            Assert.Equal("Debug", back.GroupList.Single().Name);
        }

        [Fact]
        public void MessageXml_WithAnotherRoot_ReadsAsFalseWithItsLog()
        {
            // Writes a message file whose root element is not the expected one for the name
            // "OtherRootMessage".
            string strPath = Path.Combine(CGeneral.GetTarget(), "Xml", "OtherRootMessage.xml");
            File.WriteAllText(strPath, "<THW64Message></THW64Message>");
            try
            {
                string strLog = "";
                CXmlStructure.SubjectXmlDoc doc = new CXmlStructure.SubjectXmlDoc();
                Assert.False(CMsgXmlReader.Read(ref strLog, ref doc, "OtherRootMessage"));
                // The failure is reported through the log text rather than an exception.
                Assert.StartsWith("Error in Read xml file : ", strLog);
            }
            finally
            {
                File.Delete(strPath);
            }
        }
    }

    [CollectionDefinition("Sql")]
    public class SqlCollection : ICollectionFixture<clsSqlServerFixture> { }

    [Collection("Sql")]
    public class SqlJobTests
    {
        readonly clsSqlServerFixture m_Sql;
        readonly string m_strCs;

        /// <summary>
        /// Points ZendeZa's XML search at the test database and makes sure at least one
        /// OfflineRecordServers row exists, named after this machine.
        /// </summary>
        public SqlJobTests(clsSqlServerFixture sql)
        {
            m_Sql = sql;
            m_strCs = sql.ConnectionString("TelsaCo");
            string strLog = "";
            new ZendeZa.clsXmlSearch().SetLastConnectionString(m_strCs, ref strLog);
            if (Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[OfflineRecordServers]")) == 0)
                m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflineRecordServers] ([ServerName]) VALUES (@N)", "@N", Environment.MachineName);
        }

        /// <summary>
        /// Polls every 100 ms for up to 200 tries, about 20 seconds, then checks once more.
        /// </summary>
        static bool WaitFor(Func<bool> f)
        {
            for (int i = 0; i < 200 && !f(); i++) Thread.Sleep(100);
            return f();
        }

        [Fact]
        public void Config_IsWrittenReadBack_MirroredToSql_AndRestoredFromIt()
        {
            // Empties the shared config file so that rows left by other tests do not count.
            CConfig.m_File.ClearFile();
            CConfig config = new CConfig();
            var list = new List<CDataStructure> { new CDataStructure("Action", "1", "Start") };
            // Cards below 0x100 are ignored.
            Assert.False(config.WriteToXml("Save", 0x1A, 2, list, false));
            Assert.True(config.WriteToXml("Save", 0x1A2B, 2, list, false));
            var back = new List<CDataStructure>();
            Assert.True(config.ReadFromXml("Save", 0x1A2B, 2, ref back));
            Assert.Equal("Start", back.Single().m_strValueName);

            // Close writes the file and mirrors the config to SQL.
            config.Close();
            // The card is stored in decimal: 0x1A2B = 1*4096 + 10*256 + 2*16 + 11 = 6699.
            Assert.Equal("1", m_Sql.Scalar(m_strCs, "SELECT DataValue FROM [dbo].[tblHW64Config] WHERE SubjectName = N'Save' AND CardJumper = N'6699' AND IndexNum = N'2'"));
            Assert.Contains("Start", File.ReadAllText(Path.Combine(CGeneral.GetTarget(), "Config", "THW64", "THW64MessageConfig.xml")));

            // An empty file at start is refilled from SQL.
            CConfig.m_File.ClearFile();
            // Clearing the static m_Xml makes the next CConfig read its file again instead of
            // reusing the cached document.
            CConfig.m_Xml = null;
            CConfig config2 = new CConfig();
            Assert.True(config2.ReadFromXml("Save", 0x1A2B, 2, ref back));
            Assert.Equal("1", back.Single().m_strValue);
            config2.ClearSql();
            // ClearSql empties tblHW64Config, so the later tests start with no mirrored rows.
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[tblHW64Config]")));
            config2.Close();
        }

        [Fact]
        public void Config_TakesAMessageWithFewerEntriesThanTheStoredOne()
        {
            CConfig.m_File.ClearFile();
            CConfig.m_Xml = null;
            CConfig config = new CConfig();
            try
            {
                Assert.True(config.WriteToXml("Save", 0x1A2B, 4, new List<CDataStructure> { new CDataStructure("Action", "1", "Start"), new CDataStructure("Extra", "5") }, false));
                // A second write with fewer data entries for the same subject, card and index must
                // replace the stored entries, not merge into them.
                Assert.True(config.WriteToXml("Save", 0x1A2B, 4, new List<CDataStructure> { new CDataStructure("Action", "0", "Stop") }, false));
                var back = new List<CDataStructure>();
                Assert.True(config.ReadFromXml("Save", 0x1A2B, 4, ref back));
                Assert.Equal("Stop", back.Single().m_strValueName);
            }
            finally
            {
                config.ClearSql();
                config.Close();
            }
        }

        [Fact]
        public void Config_FromAFileWithoutValueName_IsMirroredToSql()
        {
            string strDir = Path.Combine(CGeneral.GetTarget(), "Config", "THW64");
            Directory.CreateDirectory(strDir);
            // A file written by hand whose Data element has a Value but no ValueName. The card is
            // given in decimal (6699).
            File.WriteAllText(Path.Combine(strDir, "THW64MessageConfig.xml"),
                "<THW64MessageConfig><subject name=\"Save\"><Data name=\"Action\"><Value>1</Value></Data><Index>3</Index><Card>6699</Card></subject></THW64MessageConfig>");
            // Forces the new CConfig to read the file written above.
            CConfig.m_Xml = null;
            CConfig config = new CConfig();
            try
            {
                // The file's Data has no ValueName: the row is inserted with an empty one.
                Assert.True(config.LoadXml2Sql());
                Assert.Equal("", m_Sql.Scalar(m_strCs, "SELECT DataValueName FROM [dbo].[tblHW64Config] WHERE SubjectName = N'Save' AND CardJumper = N'6699' AND IndexNum = N'3'"));
            }
            finally
            {
                config.ClearSql();
                config.Close();
            }
        }

        [Fact]
        public void ProjectStart_IsLoggedToTblHW64Log_WithItsHeartbeatRow()
        {
            CProjectPresentation presentation = new CProjectPresentation();
            presentation.ProjectStatus(null, CProjectPresentation.eProjects.JalroTro, CProjectPresentation.eProjectStatus.On);
            // Reporting a project as On writes two ProjectStatus rows: the status itself and a
            // heartbeat row.
            Assert.True(WaitFor(() => Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[tblHW64Log] WHERE SubjectName = N'ProjectStatus'")) == 2));
            string strText = (string)m_Sql.Scalar(m_strCs, "SELECT TextPacket FROM [dbo].[tblHW64Log] WHERE TextPacket LIKE N'%Status: Start'");
            Assert.Equal("Card:- | Service:- | General | ProjectStatus | ProjectName: JalroTro | Status: Start", strText);
            // Reports the project as Off again at the end of the test.
            presentation.ProjectStatus(null, CProjectPresentation.eProjects.JalroTro, CProjectPresentation.eProjectStatus.Off);
        }
    }
}
