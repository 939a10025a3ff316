/*
 * Drives JalroTro's jobs in this process, mostly through private methods reached by reflection,
 * against one TelsaCo catalog shared by every test of the class through a single
 * clsSqlServerFixture. Service() has to run before a private method is invoked, because it sets
 * the static log and the private connection string those methods read. Because the catalog is
 * shared, tests first set the rows they depend on, for example by deleting old rows or clearing a
 * setting, rather than assuming empty tables. Results are checked in the database, on disk, over
 * the TCP console on port 2000, or in private fields read back by reflection.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using MSITelsaCoDBMng.Tests;
using Telsa4FrameWork;
using Xunit;

/// <summary>JalroTro's jobs run in this process, as its service or its debug window runs them, on a TelsaCo made by the script.</summary>
public class JalroTroJobTests : IClassFixture<clsSqlServerFixture>
{
    /// <summary>
    /// One instance serves the whole class, so rows that one test leaves behind are seen by the
    /// next.
    /// </summary>
    readonly clsSqlServerFixture m_Sql;
    readonly string m_strCs;

    public JalroTroJobTests(clsSqlServerFixture sql)
    {
        m_Sql = sql;
        m_strCs = sql.ConnectionString("TelsaCo");
    }

    /// <summary>The service object as OnStart leaves it: its log and connection string set.</summary>
    JalroTro.JalroTro Service()
    {
        // Static, so this replaces the log for every service object.
        JalroTro.JalroTro.m_LogFile = new BriraTix.clsLog("JalroTro.Tests");
        JalroTro.JalroTro service = new JalroTro.JalroTro();
        // The field name must match exactly; otherwise GetField returns null and SetValue throws
        // NullReferenceException.
        typeof(JalroTro.JalroTro).GetField("m_strTelsaCoConnectionString", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(service, m_strCs);
        return service;
    }

    static void Call(object o, string strMethod)
    {
        // Invokes a parameterless non-public instance method; an exception thrown inside it
        // arrives wrapped in TargetInvocationException.
        o.GetType().GetMethod(strMethod, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, null);
    }

    [Fact]
    public void Backup_WritesThisHoursFile_AndKeepsOnlyTheNewestOfThisAndLastMonth()
    {
        // Installed as <root>/bin beside <root>/TelsaDB.
        string strBackup = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(typeof(JalroTro.JalroTro).Assembly.Location)), "TelsaDB", "Backup");
        // Leftovers of an earlier run would change the file counts below.
        if (Directory.Exists(strBackup)) Directory.Delete(strBackup, true);
        string strThis = Path.Combine(strBackup, DateTime.Now.ToString("yyyy"), DateTime.Now.ToString("MM"));
        // AddMonths(-1) crosses the year, so in January this is December under the previous year's
        // folder.
        string strLast = Path.Combine(strBackup, DateTime.Now.AddMonths(-1).ToString("yyyy"), DateTime.Now.AddMonths(-1).ToString("MM"));
        foreach (string strDir in new[] { strThis, strLast })
        {
            Directory.CreateDirectory(strDir);
            File.WriteAllText(Path.Combine(strDir, "older.bak"), "");
            // older.bak is dated 40 days back, while newest.bak keeps the current time.
            File.SetLastWriteTime(Path.Combine(strDir, "older.bak"), DateTime.Now.AddDays(-40));
            File.WriteAllText(Path.Combine(strDir, "newest.bak"), "");
        }

        Call(Service(), "DoBackup");

        // Sorted, the new file, whose name starts with digits, comes before "newest.bak".
        // older.bak must be gone, leaving two files.
        string[] arrThis = Directory.GetFiles(strThis).Select(Path.GetFileName).OrderBy(s => s).ToArray();
        Assert.Equal(2, arrThis.Length);
        Assert.Matches(new Regex(@"^\d\d_\d\d\.bak$"), arrThis[0]);
        Assert.Equal("newest.bak", arrThis[1]);
        // The backup written is not empty.
        Assert.True(new FileInfo(Path.Combine(strThis, arrThis[0])).Length > 0);
        // In last month's folder, too, only newest.bak remains.
        Assert.Equal(new[] { "newest.bak" }, Directory.GetFiles(strLast).Select(Path.GetFileName));
    }

    [Fact]
    public void MachineName_ReplacesANameThatDoesNotResolve()
    {
        const string strNameId = "4a07c1b0-e6f4-4223-9212-528896c228b8";
        // A name under .invalid never resolves in DNS, so the stored name has to be replaced.
        m_Sql.Execute(m_strCs, "UPDATE [dbo].[GeneralSetting] SET [StrValue] = N'no-such-host.invalid' WHERE [SettingId] = @Id", "@Id", strNameId);
        // SetJalroTroName takes the connection string as its argument.
        typeof(JalroTro.JalroTro).GetMethod("SetJalroTroName", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Service(), new object[] { m_strCs });
        Assert.Equal(Environment.MachineName, m_Sql.Scalar(m_strCs, "SELECT [StrValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'" + strNameId + "'"));
    }

    [Fact]
    public void AlarmsForAVersion6Database_AreTwoActiveAlarmsWithTheirActions()
    {
        // Emptied so that only the rows the call adds are read back.
        m_Sql.Execute(m_strCs, "DELETE FROM [dbo].[TF_Alarm]");
        Call(Service(), "AlarmForConvert6TO7");
        DataTable dt = new DataTable();
        string strError = "";
        // On failure FillDataTable returns false, and strError becomes the assertion's message.
        Assert.True(MSISQL.clsGeneralTools.FillDataTable(m_strCs, "SELECT [ActionPointer], [Active], [Text] FROM [dbo].[TF_Alarm] ORDER BY [ActionPointer]", ref dt, ref strError), strError);
        Assert.Equal(new[] { "953268d9-6779-42d9-bc3b-296179158ef4", "c9e27a15-0bda-4cad-b6de-5f198d9390e3" }, dt.Rows.Cast<DataRow>().Select(r => r[0].ToString()));
        Assert.All(dt.Rows.Cast<DataRow>(), r => Assert.True(Convert.ToBoolean(r[1])));
        Assert.Contains("دفترچه تلفن", dt.Rows[0][2].ToString());
    }

    [Fact]
    public void Import_AddsNewRows_KeepsOrUpdatesTheOthers_AndGoesOnPastABadFile()
    {
        // Clears ids above 900 left by earlier runs, then seeds 901 with 'OLD' to see whether an
        // import overwrites it.
        m_Sql.Execute(m_strCs, "DELETE FROM [dbo].[User] WHERE [Id] > 900; INSERT INTO [dbo].[User] ([Id], [NickName]) VALUES (901, N'OLD')");
        DataTable dt = new DataTable("User");
        dt.Columns.Add("Id", typeof(int));
        dt.Columns.Add("NickName", typeof(string));
        dt.PrimaryKey = new[] { dt.Columns[0] };
        dt.Rows.Add(901, "NEW");
        dt.Rows.Add(902, "OTHER");
        string strFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xml");
        // WriteSchema puts the column types and the key into the file beside the data.
        dt.WriteXml(strFile, XmlWriteMode.WriteSchema);
        try
        {
            TFImportExport2Xml.clsImport import = new TFImportExport2Xml.clsImport(false);
            // The first path does not exist: the call returns false yet still imports the second
            // file, adding 902. With the last argument false, the existing row 901 keeps 'OLD'.
            Assert.False(import.ImportListOfFile(m_strCs, new[] { strFile + ".missing", strFile }, false, false, false));
            Assert.Equal("OLD", m_Sql.Scalar(m_strCs, "SELECT [NickName] FROM [dbo].[User] WHERE [Id] = 901"));
            Assert.Equal("OTHER", m_Sql.Scalar(m_strCs, "SELECT [NickName] FROM [dbo].[User] WHERE [Id] = 902"));
            // The same file with the last argument true succeeds and updates 901 to 'NEW'.
            Assert.True(import.ImportListOfFile(m_strCs, new[] { strFile }, false, false, true));
            Assert.Equal("NEW", m_Sql.Scalar(m_strCs, "SELECT [NickName] FROM [dbo].[User] WHERE [Id] = 901"));
            // Still two rows, so 902 is not added a second time.
            Assert.Equal(2, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[User] WHERE [Id] > 900")));
        }
        finally { File.Delete(strFile); }
    }

    /// <summary>The helper programs JalroTro reads, and the metadata reads of 042's clsTFMng (GUIDs as it spells them).</summary>
    [Fact]
    public void FrameWork_ReadsTheHelperPrograms_AndTheColumnsPropertiesAndLinksOfATable()
    {
        // Fresh ids keep these rows apart from the schema's rows and from earlier runs.
        string strTable = Guid.NewGuid().ToString(), strColumn = Guid.NewGuid().ToString(), strFKColumn = Guid.NewGuid().ToString();
        const string strColumnsOf = "5c49e033-53ae-4a9b-8751-a6709846e2f4", strUIName = "2821fc02-abea-4eac-ae5f-5469d30fb604",
            strFK = "f140aa61-f803-404f-a88f-efd6fed8e67f", strPK = "f0d888a4-968b-4027-bf47-8c28a93b1abd";
        string strInsert = "INSERT INTO [dbo].[SharedColumnTelsaFrameWork] ([RowPointer], [ColumnPointer], [ValuePointer], [Data]) VALUES (@Row, @Column, @Value, @Data)";
        // The rows link up: the table lists both columns under strColumnsOf, strColumn has a UI
        // name and a row with no ColumnPointer whose value is strPK, and strFKColumn points at
        // strColumn through strFK.
        m_Sql.Execute(m_strCs, strInsert, "@Row", strTable, "@Column", strColumnsOf, "@Value", strColumn, "@Data", "");
        m_Sql.Execute(m_strCs, strInsert, "@Row", strTable, "@Column", strColumnsOf, "@Value", strFKColumn, "@Data", "");
        m_Sql.Execute(m_strCs, strInsert, "@Row", strColumn, "@Column", strUIName, "@Value", DBNull.Value, "@Data", "نام");
        m_Sql.Execute(m_strCs, strInsert, "@Row", strColumn, "@Column", DBNull.Value, "@Value", strPK, "@Data", "");
        m_Sql.Execute(m_strCs, strInsert, "@Row", strFKColumn, "@Column", strFK, "@Value", strColumn, "@Data", "");

        MainClass main = new MainClass(m_strCs);
        // Ids are lower-cased and sorted, so the comparisons ignore case and order.
        Func<eCommandType, string, string, List<string>> read = (e, a, b) =>
            main.MainFunc(new Collection<sTelsaFrameWorkInputs> { new sTelsaFrameWorkInputs(e, a, b) }, null).Select(r => r.m_strId.ToLower()).OrderBy(s => s).ToList();
        try
        {
            // The column pointer is passed upper-cased and still matches the stored lower-case
            // value.
            Assert.Equal(new[] { strColumn, strFKColumn }.OrderBy(s => s), read(eCommandType.GetSharedColumnFirstValue, strTable, strColumnsOf.ToUpper()));
            // Read the other way, this gives the rows that hold strColumn as value under that
            // pointer, which is the table.
            Assert.Equal(new[] { strTable }, read(eCommandType.GetSharedColumnValue, strColumn, strColumnsOf.ToUpper()));
            // strFKColumn is found because its strFK row has strColumn as value.
            Assert.Equal(new[] { strFKColumn }, read(eCommandType.GetSharedColumnValue, strColumn, strFK));
            // Reads the Data of the UI name row, not its id.
            Assert.Equal("نام", main.MainFunc(new Collection<sTelsaFrameWorkInputs> { new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strColumn, strUIName) }, null).Single().m_strData);
            // With an empty column pointer, strColumn's row that has no ColumnPointer gives strPK.
            Assert.Equal(new[] { strPK }, read(eCommandType.GetSharedTableValue, strColumn, ""));
            // One row has strPK as value and strColumn as row, and it is found with strPK
            // upper-cased; strFKColumn has no such row.
            Assert.Single(read(eCommandType.GetSharedTableFirstValue, strPK.ToUpper(), strColumn));
            Assert.Empty(read(eCommandType.GetSharedTableFirstValue, strPK, strFKColumn));
            // The schema's helper programs, read as 037 reads them (TelsaFrameWork rows by their id).
            string strMessage = "";
            // Each id under the fixed subservice id is looked up as a TelsaFrameWork row, whose
            // Data is a program file name.
            List<string> lstPrograms = read(eCommandType.TelsaFramework_ReadSubservice, "d84c0025-1008-4a22-80f7-dcea552f78d3", "")
                .Select(id => new MSITelsaCoDBMng.clsTelsaFramWork(m_strCs).GetRow("TelsaFrameWork", id, ref strMessage).m_strData).OrderBy(s => s).ToList();
            Assert.Equal(new[] { "AllaRo.exe", "Telsa4Centralizer.exe", "TelsaAiServer.exe" }, lstPrograms);
        }
        finally { main.Close(); }
    }

    [Fact]
    public void FrmMain_Start_TakesTheServicesConnection_WritesTheMachineName_AndStartsNothingWithoutLicence()
    {
        // The connection string the service uses, as 011 keeps it next to the program.
        string strConfig = Path.Combine(Path.GetDirectoryName(typeof(ZendeZa.clsXmlSearch).Assembly.Location), "Config");
        // A Config folder beside the ZendeZa assembly, holding a file with an empty
        // ConnectionString element for SetLastConnectionString to fill.
        Directory.CreateDirectory(strConfig);
        File.WriteAllText(Path.Combine(strConfig, "JalroTro.xml"), "<Config><ServerCongig><ConnectionString /></ServerCongig></Config>");
        string strError = "";
        Assert.True(new ZendeZa.clsXmlSearch().SetLastConnectionString(m_strCs, ref strError), strError);
        const string strNameId = "4a07c1b0-e6f4-4223-9212-528896c228b8";
        // Emptied, so the wait below shows that the start writes the machine name.
        m_Sql.Execute(m_strCs, "UPDATE [dbo].[GeneralSetting] SET [StrValue] = N'' WHERE [SettingId] = @Id", "@Id", strNameId);
        // A cache row, so the count falling to 0 shows that the start clears TF_TFCache.
        m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[TF_TFCache] ([CommandType]) VALUES (1)");

        // Shown, because PerformClick acts only on a visible, enabled button; Controls["btnStart"]
        // finds only direct children of the form.
        JalroTro.FrmMain frm = new JalroTro.FrmMain();
        frm.Show();
        ((Button)frm.Controls["btnStart"]).PerformClick();
        try
        {
            Assert.True(TestUtil.WaitFor(() => Environment.MachineName.Equals(m_Sql.Scalar(m_strCs, "SELECT [StrValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'" + strNameId + "'"))));
            Assert.True(TestUtil.WaitFor(() => Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[TF_TFCache]")) == 0));
            ConcurrentQueue<string> replies = new ConcurrentQueue<string>();
            // The console that the start opens; its help line arrives once the client is logged
            // on.
            BRIREVEL.clsTcpClient client = new BRIREVEL.clsTcpClient("127.0.0.1", 2000, "<tcp-password>");
            client.m_eventReceived += m => replies.Enqueue(m);
            try
            {
                Assert.True(TestUtil.WaitFor(() => replies.Any(m => m.Contains("? -> Help"))));
                // The version 7 licence is refused: no helper program is started.
                Assert.True(TestUtil.WaitFor(() => replies.Any(m => m.Contains("No License Version7!")), 15000));
                client.SendMsg("ProjectList?");
                // With no licence, the project list stays empty.
                Assert.True(TestUtil.WaitFor(() => replies.Contains("ProjectList : 0 project")));
            }
            finally { client.Dispose(); }
        }
        finally
        {
            ((Button)frm.Controls["btnStop"]).PerformClick();
            frm.Close();
        }
        // After Stop and Close nothing listens on 2000, so the connection is refused.
        Assert.Throws<SocketException>(() => new TcpClient("127.0.0.1", 2000));
    }

    [Fact]
    public void ExecuteProcess_WhileOtherProcessesEnd_StartsTheHelper()
    {
        // Other programs start and end on the machine meanwhile: a process listed by the lookup of the helper's running
        // copies may have ended when it is looked at. Each helper is still taken into the list of started ones.
        JalroTro.JalroTro service = Service();
        MethodInfo execute = typeof(JalroTro.JalroTro).GetMethod("ExecuteProcess", BindingFlags.NonPublic | BindingFlags.Instance);
        // A shell loop that runs /bin/true over and over keeps processes starting and ending while
        // the lookups run; it is killed in finally.
        System.Diagnostics.Process loop = System.Diagnostics.Process.Start("sh", "-c 'while :; do /bin/true; done'");
        try
        {
            // 40 distinct helper names, none of which exists.
            for (int i = 0; i < 40; i++)
                execute.Invoke(service, new object[] { "Absent" + i + ".exe" });
        }
        finally { loop.Kill(); }
        // Each call left one entry in m_qProjects, 40 in all.
        Assert.Equal(40, ((System.Collections.ICollection)typeof(JalroTro.JalroTro).GetField("m_qProjects", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(service)).Count);
    }
}
