using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Xunit;

namespace LanriLio.Tests
{
    public class PellaZoTests
    {
        [Fact]
        public void Dc3Frame_IsDecodedIntoThirtyValues()
        {
            // A frame: 16 header bytes 0xAA, then four steps of 4 group headers 0xBB and 8 data bytes.
            List<byte> frame = new List<byte>(Enumerable.Repeat((byte)0xAA, 16));
            for (int g = 0; g < 4; g++)
            {
                frame.AddRange(new byte[] { 0xBB, 0xBB, 0xBB, 0xBB });
                for (int d = 0; d < 8; d++) frame.Add((byte)(g * 10 + d));
            }
            byte[] buffer = frame.ToArray();
            short[] dc = new short[60];
            PellaZo.TCompileResult result = PellaZo.TCompileResult.crCantCompile;
            new PellaZo.CDC3().CompileData(ref buffer, buffer.Length, ref result, ref dc);
            // Even groups skip their first data byte: 7 + 8 + 7 + 8 values.
            short[] expected = new short[] { 1, 2, 3, 4, 5, 6, 7, 10, 11, 12, 13, 14, 15, 16, 17, 21, 22, 23, 24, 25, 26, 27, 30, 31, 32, 33, 34, 35, 36, 37 };
            Assert.Equal(expected, dc.Take(30).ToArray());
            Assert.Equal(0, PellaZo.CDC.g_pMulawToLinearTable[0xFF]);
            Assert.Equal(-32124, PellaZo.CDC.g_pMulawToLinearTable[0x00]);
            Assert.Equal(32124, PellaZo.CDC.g_pMulawToLinearTable[0x80]);
        }

        [Fact]
        public void PriSetup_GivesDiallingAndCallerIdEvents()
        {
            PellaZo.PriSearchengeen pri = new PellaZo.PriSearchengeen();
            pri.Initialize();
            byte[] msg = { 0x02, 0x01, 0x00, 0x00, 0x00, 0x08, 0x02, 0x00, 0x05, 0x05,
                           0x6C, 0x06, 0x21, 0x83, (byte)'1', (byte)'2', (byte)'3', (byte)'4',
                           0x70, 0x04, 0x81, (byte)'5', (byte)'6', (byte)'7',
                           0x00, 0x00, 0x00, 0x00 };
            Array.Copy(msg, pri.m_pSharedValue[0].m_pQ931Message, msg.Length);
            pri.m_pSharedValue[0].m_nQ931ProcessIndex = msg.Length;
            ArrayList events = pri.Q931CompileMessage(0);
            var list = events.Cast<PellaZo.PriSearchengeen.TEvent>().ToList();
            Assert.Equal(new[] { PellaZo.PriSearchengeen.TeventType.Cid, PellaZo.PriSearchengeen.TeventType.Subscriber }, list.Select(e => e.m_evt).ToArray());
            // The digits of both numbers build up in one text; the caller's are taken out of the subscriber.
            Assert.Equal("1234", list[0].m_call.m_szCallerID);
            Assert.Equal("567", list[1].m_call.m_szSubscriber);
            // Too short a frame is refused.
            pri.m_pSharedValue[1].m_nQ931ProcessIndex = 5;
            Assert.Null(pri.Q931CompileMessage(1));
        }

        [Fact]
        public void Dc2Stream_IsDecodedUpToTheEndOfTheBuffer()
        {
            // 8 channels in the Channel 16 layout that stubs/RecorderCentralizer sends: a 0xFF marker, then 128 bytes
            // of (channel number, level) records. The 1023 bytes that 019's reader passes begin 100 bytes before a
            // marker, as after a read that ended inside a block.
            PellaZo.TCompileResult result;
            short[] dc = CompileDc2Stream(8, 28, 1023, out result);
            Assert.Equal(PellaZo.TCompileResult.crCompiledSuccessfully, result);
            // Channel n's levels sit at n - 1, n - 1 + 8, ... Records are decoded up to the last whole block; with
            // the remaining count taken as the end position, decoding stopped about 100 bytes (6 records) earlier.
            for (int k = 0; k < 400; k++)
                Assert.Equal((short)(0xC0 + k % 8), dc[k]);
        }

        [Fact]
        public void Dc2WholeBlocks_DecodeEveryGroup()
        {
            // 16 channels, two groups of 8, in three whole blocks: the data ends where a fourth marker would sit.
            PellaZo.TCompileResult result;
            short[] dc = CompileDc2Stream(16, 0, 3 * 129, out result);
            // The end of the data ends the last block; the second group (channels 9 to 16) is decoded too.
            Assert.Equal(PellaZo.TCompileResult.crCompiledSuccessfully, result);
            Assert.Equal(new short[] { 0xC8, 0xC9, 0xCA, 0xCB, 0xCC, 0xCD, 0xCE }, dc.Skip(8).Take(7).ToArray());
        }

        // iLength bytes of the stream from its byte iFirst on: a 0xFF marker before every 128 bytes of (channel, level)
        // records, channel n's level being 0xC0 + n - 1; decoded by CDC2 for iChannels channels.
        private static short[] CompileDc2Stream(int iChannels, int iFirst, int iLength, out PellaZo.TCompileResult result)
        {
            List<byte> stream = new List<byte>();
            for (int lByte = iFirst; stream.Count < iLength; lByte++)
            {
                if (lByte % 128 == 0) stream.Add(0xFF);
                stream.Add(lByte % 2 == 0 ? (byte)(lByte / 2 % iChannels + 1) : (byte)(0xC0 + lByte / 2 % iChannels));
            }
            byte[] buffer = stream.Take(iLength).ToArray();
            PellaZo.CDC2 dc2 = new PellaZo.CDC2();
            dc2.nChannelsCount = iChannels;
            dc2.initalize();
            short[] dc = new short[1024];
            result = PellaZo.TCompileResult.C255;
            dc2.CompileData255(ref buffer, buffer.Length, ref result, ref dc);
            return dc;
        }
    }

    public class LogServiceTests
    {
        [Fact]
        public void LogInfo_IsWrittenToTheDailyFile_AndRaisesOnLog()
        {
            string strDir = Path.Combine(Path.GetTempPath(), "LogService.Tests." + Guid.NewGuid().ToString("N"));
            // A file of this log older than the kept days is removed when the day's file opens.
            Directory.CreateDirectory(strDir);
            string strOld = Path.Combine(strDir, "Service_" + DateTime.Now.AddDays(-10).ToString("yyyy-MM-dd") + ".log");
            File.WriteAllText(strOld, "old");
            LogService.LogObject log = LogService.LogObject.Instance;
            log.Init(Path.Combine(strDir, "Service.log"), 5);
            string strSeen = null;
            ManualResetEvent seen = new ManualResetEvent(false);
            log.OnLog += (t, type, typeStr, sender, s) => { if (s == "line one") { strSeen = typeStr.Trim() + "|" + sender; seen.Set(); } };
            log.LogInfo("line one");
            // The default level (Info) keeps info lines and drops detail lines.
            log.LogDetail("detail line");
            Assert.True(seen.WaitOne(5000));
            Assert.StartsWith("INFO|[LogServiceTests].[LogInfo_IsWrittenToTheDailyFile_AndRaisesOnLog]", strSeen);
            log.Done();
            string strText = File.ReadAllText(Path.Combine(strDir, "Service_" + DateTime.Now.ToString("yyyy-MM-dd") + ".log"));
            Assert.Contains("line one", strText);
            Assert.DoesNotContain("detail line", strText);
            Assert.False(File.Exists(strOld));
        }

        [Fact]
        public void Done_Returns_WhenAListenerThrows()
        {
            string strDir = Path.Combine(Path.GetTempPath(), "LogService.Tests." + Guid.NewGuid().ToString("N"));
            LogService.LogObject log = LogService.LogObject.Instance;
            log.Init(Path.Combine(strDir, "Service.log"));
            LogService.LogObject.OnLogDelegate failing = (t, type, typeStr, sender, s) => { if (s == "listener fails") throw new InvalidOperationException("listener broke"); };
            log.OnLog += failing;
            try
            {
                log.LogInfo("listener fails");
                // The failing entry is dropped and its error written to the file, so the queue drains.
                Assert.True(System.Threading.Tasks.Task.Run(() => log.Done()).Wait(5000));
            }
            finally { log.OnLog -= failing; }
            string strText = File.ReadAllText(Path.Combine(strDir, "Service_" + DateTime.Now.ToString("yyyy-MM-dd") + ".log"));
            Assert.Contains("listener broke", strText);
        }

        [Fact]
        public void DailyLog_RollsToANewPart_PastItsSize()
        {
            string strDir = Path.Combine(Path.GetTempPath(), "CTxtDateLog.Tests." + Guid.NewGuid().ToString("N"));
            Generals.CTxtDateLog log = new Generals.CTxtDateLog();
            log.Init(Path.Combine(strDir, "Roll.log"), 90, 100);
            for (int i = 0; i < 4; i++)
                log.Log(DateTime.Now, Generals.CLogType.LogType.Error, "sender", new string('x', 60), "", "");
            log.Done();
            Assert.True(File.Exists(log.GetFileName(DateTime.Now, 1)));
            Assert.Contains("Error", File.ReadAllText(log.GetFileName(DateTime.Now, 0)));
        }
    }

    public class Telsa4ArchiveTests
    {
        [Fact]
        public void CallInfoFile_IsDecoded()
        {
            string strDir = Path.Combine(Path.GetTempPath(), "Telsa4Archive.Tests." + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(strDir);
            string strFile = Path.Combine(strDir, "call1.wav");
            File.WriteAllLines(strFile, new[] {
                "header", "STARTSAVE: 20240321101500", "StopSAVE: 20240321101630", "Server: REC1", "Card: 0x1A", "Channel: 3",
                "Diallednumbers: 123t45p6", "Cid: 5551234", "CidType: FSK", "RingCount: 2", "Subscribers: 100",
                "StartSaveType: BYHOOK", "StopSaveType: BYHOOK", "CallType: OUTGOING", "Ref: call1", "DTMF: 9" });
            Type tDecoder = typeof(Telsa4Archive.clsCallInfo).Assembly.GetType("Telsa4Archive.CallFileDecoder");
            Telsa4Archive.clsCallInfo ci = new Telsa4Archive.clsCallInfo();
            object[] args = { strFile, 7, "REC1", ci, "", strDir, "" };
            Assert.True((bool)tDecoder.GetMethod("DecodeFile").Invoke(null, args));
            ci = (Telsa4Archive.clsCallInfo)args[3];
            Assert.Equal(90, ci.m_iDuration);
            Assert.Equal(26, ci.m_iCardNum);
            Assert.Equal(3, ci.m_iChannelNum);
            Assert.Equal("123 DTMF : 456", ci.m_strCallNumbers);
            Assert.Equal("FSK_CID", ci.m_strCallerIDType);
            Assert.Equal("OffHook", ci.m_strStartSaveMode);
            Assert.Equal("OnHook", ci.m_strEndSaveMode);
            Assert.Equal("Outgoing_Call", ci.m_strCallType);
            Assert.Equal(Telsa4Archive.TWeekDay.Thursday, ci.m_nWeekDay);
            Assert.Equal(14030102, ci.m_iStartSaveDatePersian);
            Assert.Equal(Path.Combine(strDir, "1403", "01", "02", "REC1", "Card26", "Channel3"), (string)args[6]);
            // A file without STARTSAVE in its first lines is refused.
            File.WriteAllText(strFile, "a: 1\nb: 2\n");
            Assert.False((bool)tDecoder.GetMethod("DecodeFile").Invoke(null, new object[] { strFile, 7, "REC1", ci, "", strDir, "" }));
        }
    }
}
