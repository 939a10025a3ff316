/*
 * Runs the TelsaFaxDetection service in-process. It writes cs.txt holding the connection string
 * beside the service assembly, invokes OnStart by reflection, and runs the ClassifyCalls loop for
 * server "rec1" on its own thread. The test polls until no OfflineCallInfo row still has IsFax
 * NULL (at most 30 s), then calls OnStop and joins the thread. Recordings are WAV files written
 * under the share root at the folder that OfflinePath maps, and calls are rows added with Call and
 * read back with Column. The second test calls clsSql.SetIsFax directly and deletes its own rows
 * afterwards.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Threading;
using MSITelsaCoDBMng.Tests;
using TelsaFaxDetection;
using Xunit;

// 030 TelsaFaxDetection: started as the service is (cs.txt beside the exe), its fax licence check refuses and keeps
// waiting; behind it, the loop classifies the new calls of recordings on the recorder server's share.
public class TelsaFaxDetectionTests : IClassFixture<clsSqlServerFixture>, IDisposable
{
    readonly clsSqlServerFixture m_Sql;
    readonly string m_strCs;
    readonly string m_strRoot = Path.Combine(Path.GetTempPath(), "TelsaFaxDetection.Tests." + Guid.NewGuid().ToString("N"));
    readonly string m_strCsFile = Path.Combine(Path.GetDirectoryName(typeof(FaxService).Assembly.Location), "cs.txt");

    public TelsaFaxDetectionTests(clsSqlServerFixture sql)
    {
        m_Sql = sql;
        m_strCs = sql.ConnectionString("TelsaCo");
        MSIAuthentication.clsAuthentication.ShareRoot = Path.Combine(m_strRoot, "shares");
        // This folder is where OfflinePath's D:\Rec\1404\ on server rec1 resolves under the share
        // root.
        Directory.CreateDirectory(Path.Combine(m_strRoot, "shares", "rec1", "D$", "Rec", "1404"));
        File.WriteAllText(m_strCsFile, m_strCs);
    }

    public void Dispose()
    {
        File.Delete(m_strCsFile);
        Process.Start("rm", "-rf " + m_strRoot).WaitForExit();
    }

    /// <summary>A 16-bit mono recording at 8 kHz.</summary>
    void WriteWav(string strName, double dSeconds, Func<double, double> sample)
    {
        // One sample per 1/8000 s. For example, 7 s gives 56000 samples, which is 112000 data
        // bytes.
        int n = (int)(dSeconds * 8000);
        using (BinaryWriter w = new BinaryWriter(File.Create(Path.Combine(m_strRoot, "shares", "rec1", "D$", "Rec", "1404", strName))))
        {
            // The RIFF size is 36 plus the data bytes: 4 for "WAVE", 8 + 16 for the fmt chunk, and
            // 8 for the data chunk header.
            w.Write("RIFF".ToCharArray()); w.Write(36 + n * 2); w.Write("WAVEfmt ".ToCharArray()); w.Write(16);
            // PCM format 1, one channel, 8000 Hz, a byte rate of 8000 × 2 = 16000, a block align
            // of 2 and 16 bits per sample.
            w.Write((short)1); w.Write((short)1); w.Write(8000); w.Write(16000); w.Write((short)2); w.Write((short)16);
            w.Write("data".ToCharArray()); w.Write(n * 2);
            // Each sample is scaled by 8000 before the cast to short. Only values within about
            // ±4.09 fit; for example, 0.4 becomes 3200.
            for (int i = 0; i < n; i++) w.Write((short)(8000 * sample(i / 8000.0)));
        }
    }

    /// <summary>
    /// Adds a call on recorder server 1 at the fixed location that OfflinePath maps. The file name
    /// is given without an extension. Returns the new TF_Id.
    /// </summary>
    string Call(int iChannel, int iSaveType, string strFile)
    {
        string strId = Guid.NewGuid().ToString();
        m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflineCallInfo] ([TF_Id], [ChannelID], [SaveType], [LocationID], [FileName], [RecordServerID]) VALUES (@Id, @Channel, @SaveType, @Location, @File, 1)",
            "@Id", strId, "@Channel", iChannel, "@SaveType", iSaveType, "@Location", "7d1e5f0a-0c3b-4a51-9f57-2b4f8a6c1d10", "@File", strFile);
        return strId;
    }

    object Column(string strId, string strColumn)
    {
        // The id and column name are spliced into the query text, so both must be plain values
        // like those this test produces.
        return m_Sql.Scalar(m_strCs, "SELECT [" + strColumn + "] FROM [dbo].[OfflineCallInfo] WHERE [TF_Id] = '" + strId + "'");
    }

    [Fact]
    public void EachNewCall_IsClassified_IntoOfflineFaxAndOfflineCallInfo()
    {
        m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflinePath] ([TF_Id], [Path]) VALUES ('7d1e5f0a-0c3b-4a51-9f57-2b4f8a6c1d10', @Path)", "@Path", @"D:\Rec\1404\");
        m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflineRecordServers] ([ServerID]) VALUES (1)");
        // Fax detection is on for channel 1, off for channel 2 and NULL for channel 3.
        m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[OfflineChannel] ([ChannelID], [FaxDetection]) VALUES (1, 1), (2, 0), (3, NULL)");
        // The calling fax machine's CNG: 1100 Hz for 0.5 s every 3.5 s. The talk: a voice whose pitch glides,
        // in syllables, over a little noise.
        WriteWav("fax.WAV", 7, t => t % 3.5 < 0.5 ? Math.Sin(2 * Math.PI * 1100 * t) : 0);
        Random r = new Random(1);
        WriteWav("talk.WAV", 5, t =>
        {
            // The phase is the integral of the frequency 110 + 60·sin(2π·0.7·t) Hz, so the pitch
            // glides between 50 and 170 Hz.
            double dPhase = 2 * Math.PI * (110 * t - 60 / (2 * Math.PI * 0.7) * Math.Cos(2 * Math.PI * 0.7 * t)), s = 0;
            // 29 harmonics at amplitude 1/h, each swelling and fading on its own slow sine.
            for (int h = 1; h < 30; h++) s += Math.Sin(h * dPhase) / h * (1 + Math.Sin(2 * Math.PI * (0.3 * h + t)));
            // A half-wave-rectified 4 Hz sine gates the voice into syllables. The noise adds
            // ±0.02.
            return 0.4 * Math.Max(0, Math.Sin(2 * Math.PI * 4 * t)) * s + 0.04 * (r.NextDouble() - 0.5);
        });
        // "gone" names no file written by this test.
        string strFax = Call(1, 1, "fax"), strTalk = Call(1, 2, "talk"), strMp3 = Call(1, 6, "song"), strGone = Call(1, 1, "gone");
        // The same fax recording is filed on the off and unset channels, so only the channel
        // setting differs.
        string strOff = Call(2, 1, "fax"), strUnset = Call(3, 1, "fax");

        FaxService service = new FaxService();
        MethodInfo onStart = typeof(FaxService).GetMethod("OnStart", BindingFlags.Instance | BindingFlags.NonPublic);
        onStart.Invoke(service, new object[] { new string[0] });
        Thread loop = new Thread(() => typeof(FaxService).GetMethod("ClassifyCalls", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, new object[] { "rec1" }));
        loop.Start();
        try
        {
            Stopwatch sw = Stopwatch.StartNew();
            // Rows left out by the loop get IsFax -1, not NULL, so they do not keep the wait
            // going.
            while (sw.ElapsedMilliseconds < 30000 && Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[OfflineCallInfo] WHERE IsFax IS NULL")) > 0)
                Thread.Sleep(200);
        }
        finally
        {
            // OnStop sits in finally so the loop is told to stop even if polling throws. Join then
            // proves the thread ends within 15 s.
            typeof(FaxService).GetMethod("OnStop", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, null);
            Assert.True(loop.Join(15000));
        }

        Assert.Equal(1, Convert.ToInt32(Column(strFax, "IsFax")));
        Assert.Equal("Fax : CNG", Column(strFax, "Comment"));
        string strFaxId = Column(strFax, "FaxID").ToString();
        Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT [PageNo] FROM [dbo].[OfflineFax] WHERE [FaxID] = '" + strFaxId + "'")));
        Assert.Equal(0, Convert.ToInt32(Column(strTalk, "IsFax")));
        Assert.Equal(DBNull.Value, Column(strTalk, "FaxID"));
        // MP3 recordings skip detection; a recording that can't be read is an error; a channel whose fax
        // detection is off or unset is left out.
        Assert.Equal(0, Convert.ToInt32(Column(strMp3, "IsFax")));
        Assert.Equal(2, Convert.ToInt32(Column(strGone, "IsFax")));
        Assert.Equal(-1, Convert.ToInt32(Column(strOff, "IsFax")));
        Assert.Equal(-1, Convert.ToInt32(Column(strUnset, "IsFax")));
        // Of the three calls on the fax recording, only the channel 1 one adds an OfflineFax row.
        Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[OfflineFax]")));
    }

    [Fact]
    public void AFaxWithNoProtocolText_IsMarkedWithItsOneOfflineFaxRow()
    {
        // What the loop stores for a detector's answer of one page and an empty protocol.
        string strId = Call(1, 1, "fax"), strFaxId = Guid.NewGuid().ToString();
        Type sql = typeof(FaxService).Assembly.GetType("TelsaFaxDetection.clsSql");
        // After Invoke, reflection writes any ref or out results back into this array. arrArgs[5]
        // is then read as the assertion's failure message.
        object[] arrArgs = { strId, 1, strFaxId, 1, "", "" };
        try
        {
            Assert.True((bool)sql.GetMethod("SetIsFax").Invoke(Activator.CreateInstance(sql, m_strCs), arrArgs), (string)arrArgs[5]);
            Assert.Equal(1, Convert.ToInt32(Column(strId, "IsFax")));
            Assert.Equal(strFaxId, Column(strId, "FaxID").ToString());
            Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[OfflineFax] WHERE [FaxID] = '" + strFaxId + "'")));
        }
        finally
        {
            // Cleanup runs whatever the outcome, so the shared database keeps none of this test's
            // rows.
            m_Sql.Execute(m_strCs, "DELETE FROM [dbo].[OfflineFax] WHERE [FaxID] = @Id", "@Id", strFaxId);
            m_Sql.Execute(m_strCs, "DELETE FROM [dbo].[OfflineCallInfo] WHERE [TF_Id] = @Id", "@Id", strId);
        }
    }
}
