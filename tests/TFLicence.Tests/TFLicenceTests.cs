/*
 * Integration tests for a licence check library, run against a shared SQL Server fixture and an
 * in-process licence server on a free loopback port. xUnit builds a new instance for each test.
 * The constructor blanks the stored licence and machine-code settings, starts a fresh server and
 * points the static TCP client at it, and Dispose stops the server. WithDialogs runs a call that
 * opens modal forms while a WinForms timer answers them, so tests can assert on the text each
 * dialog showed. The tests cover refusals, pasted and encoded licences, remote machine codes,
 * client error codes, the licence and statistics tables, and the date helpers.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using MSITelsaCoDBMng;
using MSITelsaCoDBMng.Tests;
using TFLicenceGeneralTools;
using Xunit;

// The dialogs of one test must not meet another's, and the licence client's server is static.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class TFLicenceTests : IClassFixture<clsSqlServerFixture>, IDisposable
{
    /// <summary>
    /// Setting id of the row holding the stored licence. Tests write it directly through m_Settings
    /// to clear or preset state.
    /// </summary>
    const string m_cLicenceId = "77fdfb09-adf3-4d3e-a6f1-d660f86030fa";
    /// <summary>
    /// Setting id of the row holding the machine code, stored as "code|date" once the check has run
    /// on the server's machine.
    /// </summary>
    const string m_cMachineCodeId = "da4824c3-96e3-4889-984a-8a8110f46dc1";
    readonly clsSqlServerFixture m_Sql;
    readonly string m_strLocal, m_strRemote;
    readonly clsGeneralSetting m_Settings;
    readonly LicenceServer.clsLicenceServer m_Server;
    /// <summary>
    /// Field initializers run before the constructor body, so the server and the static client port
    /// below get the same value.
    /// </summary>
    readonly int m_iPort = FreePort();

    public TFLicenceTests(clsSqlServerFixture sql)
    {
        m_Sql = sql;
        // "localhost" is this machine to the check; "127.1" is the same server seen as another machine.
        m_strLocal = sql.ConnectionString("TelsaCo").Replace("127.0.0.1", "localhost");
        m_strRemote = sql.ConnectionString("TelsaCo").Replace("127.0.0.1", "127.1");
        m_Settings = new clsGeneralSetting(m_strLocal);
        // Clearing both rows keeps a licence or code left by an earlier test from changing this
        // test's outcome.
        m_Settings.UpdateStrValue_WithoutEncription(m_cLicenceId, "", strCommandTimeOut: 1);
        m_Settings.UpdateStrValue_WithoutEncription(m_cMachineCodeId, "", strCommandTimeOut: 1);
        m_Server = new LicenceServer.clsLicenceServer(m_iPort);
        // The client's address and port are static. Tests that change clsClient.m_iPort rely on
        // the next test's constructor to set it back.
        BRIREVEL.clsTcp.clsClient.m_strServer = "127.0.0.1";
        BRIREVEL.clsTcp.clsClient.m_iPort = m_iPort;
    }

    public void Dispose() { m_Server.Stop(); }

    /// <summary>
    /// Binding to port 0 lets the OS pick an unused port. The listener is stopped at once, so the
    /// port is free for the server, or serves as a port no one listens on.
    /// </summary>
    static int FreePort()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    /// <summary>
    /// Runs the call while a timer answers each dialog it opens: frmMessage gets the next action, a message box
    /// is read and closed. Returns what each dialog showed.
    /// </summary>
    static List<string> WithDialogs<T>(Func<T> call, out T result, params Action<frmMessage>[] actions)
    {
        var seen = new List<string>();
        var queue = new Queue<Action<frmMessage>>(actions);
        // A System.Windows.Forms.Timer ticks through the message loop that a modal dialog pumps,
        // so the handler runs while call() is blocked inside ShowDialog.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // The forms are copied to a list first, because closing a form changes
            // Application.OpenForms during the loop.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                // Tag marks a form as handled, so a dialog still open on the next tick (every 100
                // ms) is not answered twice. Hidden forms are skipped.
                if (!f.Visible || f.Tag != null) continue;
                f.Tag = "answered";
                if (f is frmMessage m)
                {
                    seen.Add("frmMessage: " + Text(m, "lblReason") + " | " + Text(m, "txtMachineCode"));
                    // Actions are used in the order given, one per frmMessage. A frmMessage with
                    // no action left makes Dequeue throw InvalidOperationException inside the
                    // tick.
                    queue.Dequeue()(m);
                }
                else
                {
                    seen.Add(f.Name + ": " + Text(f, "lblMessage"));
                    f.Close();
                }
            }
        };
        timer.Start();
        try { result = call(); }
        finally { timer.Dispose(); }
        return seen;
    }

    /// <summary>
    /// Find searches child controls recursively and takes the first match. A name with no match
    /// throws IndexOutOfRangeException.
    /// </summary>
    static string Text(Form f, string strName) => f.Controls.Find(strName, true)[0].Text;
    static void Click(Form f, string strName) => ((Button)f.Controls.Find(strName, true)[0]).PerformClick();

    [Fact]
    public void Check_WithNoLicence_ShowsTheMachineCode_AndSiteAndTrialEndInTheRefusal()
    {
        string strCode = MachineCodeGenerator.CodeGenerator.GeneratedCode();
        // A silent check (false) opens no dialog and fails, but it still stores this machine's
        // code with today's date, as the next assert reads back.
        Assert.False(clsCheck.CheckAI(m_strLocal, false));
        // First use on the SQL Server's machine stores its code; a client elsewhere reads it back.
        Assert.Equal(strCode + "|" + clsDateTime.ConvertGorgianDateToString(DateTime.Now), m_Settings.GetStrValue_WithoutEncription(m_cMachineCodeId, strCommandTimeOut: 1));
        Assert.Equal(strCode, clsCheck.GetMachineCode(m_strRemote));

        bool bResult;
        // Choosing the trial sends a request to the in-process server. Its refusal text comes back
        // in a second dialog, so seen holds the frmMessage and then a message box.
        List<string> seen = WithDialogs(() => clsCheck.CheckAI(m_strLocal, true), out bResult, m => Click(m, "btnGetTrial"));
        Assert.False(bResult);
        Assert.Equal(2, seen.Count);
        Assert.Equal("frmMessage: There is no licence of هوش مصنوعی for this machine. | " + strCode, seen[0]);
        Assert.Contains("error: the licence server refuses this request", seen[1]);

        // With the site option the message box is seen[1], and the licence row stays empty
        // afterwards.
        seen = WithDialogs(() => clsCheck.CheckIMS1(m_strLocal, true), out bResult, m => Click(m, "btnGetFromSite"));
        Assert.False(bResult);
        Assert.Equal("frmMessageBox:  لایسنس شما از سایت یافت نشد.", seen[1]);
        Assert.Equal("", clsCheck.GetLicenceCode(m_strLocal));
    }

    [Fact]
    public void PastedLicence_IsStoredByUpdateLicense_ButDoesNotPassTheCheck()
    {
        bool bResult;
        // The pasted text has spaces around it, and GetLicenceCode returns it without them, so the
        // value is trimmed before it is stored.
        List<string> seen = WithDialogs(() => clsCheck.CheckFax(m_strLocal, true), out bResult, m =>
        {
            m.Controls.Find("txtLicense", true)[0].Text = " PASTED-LICENCE ";
            Click(m, "btnRegister");
        });
        Assert.False(bResult);
        Assert.StartsWith("frmMessageBox: لایسنس شما با موفقیت ثبت شد.", seen[1]);
        Assert.Equal("PASTED-LICENCE", clsCheck.GetLicenceCode(m_strLocal));

        // A stored licence that does not decode fails the check with the reason instead of throwing.
        seen = WithDialogs(() => clsCheck.CheckFax(m_strLocal, true), out bResult);
        Assert.False(bResult);
        Assert.StartsWith("frmMessageBox: Error in Checking Licence.Licence Code is not valid", Assert.Single(seen));
    }

    [Fact]
    public void EncodersLicence_DecryptsWithItsOwnPassphrase_AndIsRefusedByTheCheck()
    {
        string strCode = MachineCodeGenerator.CodeGenerator.GeneratedCode();
        // Two modules: ai with a count of 3, and fax with a count of 0.
        var ds = new clsLicenceDS { m_strMachineCode = strCode, m_strDescription = "customer" };
        ds.m_arrModule.Add(new clsLicenceDS.clsLicenceModuleInfo(clsCheck.GetModuleIdByName("ai"), "1/1/1500", 3));
        ds.m_arrModule.Add(new clsLicenceDS.clsLicenceModuleInfo(clsCheck.GetModuleIdByName("fax"), "2/2/1500", 0));
        string strLog = "";
        string strLicence = TFLicenceEncoder.clsEncoder.Encode(ds, ref strLog);
        // The plaintext shows the layout: modules joined by '&', each as id@expiry with '#count'
        // added only when the count is not 0 (fax has none), then '|' machine code and '|'
        // description.
        Assert.Equal("d85bc1b6-84ee-4799-b94b-8d949bcf63f0@1/1/1500#3&c2a78403-ef95-4a17-b9f2-6437675ce762@2/2/1500|" + strCode + "|customer",
                     MSIEncryption.clsStringCipher.Decrypt(strLicence, "LICENCE_KEY_PLACEHOLDER"));

        // The decoder's passphrase is another one: the check stays closed to it.
        Assert.True(clsCheck.UpdateLicense(m_strLocal, strLicence, true));
        Assert.False(clsCheck.CheckAI(m_strLocal, false));
        Assert.False(clsCheck.CheckFax(m_strLocal, false));
    }

    [Fact]
    public void MachineCode_FromAnotherMachine_NeedsTheStoredCodeInItsFormat()
    {
        // A stored value without the "code|date" shape makes a remote read return the literal
        // "BadFormat", and the remote check fails.
        m_Settings.UpdateStrValue_WithoutEncription(m_cMachineCodeId, "no-date", strCommandTimeOut: 1);
        Assert.Equal("BadFormat", clsCheck.GetMachineCode(m_strRemote));
        Assert.False(clsCheck.CheckAI(m_strRemote, false));
        // Nothing stored and no JalroTro service here: no code, where Windows' service list is missing.
        m_Settings.UpdateStrValue_WithoutEncription(m_cMachineCodeId, "", strCommandTimeOut: 1);
        Assert.Equal("", clsCheck.GetMachineCode(m_strRemote));
    }

    [Fact]
    public void LicenceClient_TellsARefusalFromAnUnreachableServer()
    {
        DataTable dt = null;
        string strLog = "", strRet = "x";
        // The in-process server refuses every request. The client turns that into -1, with the
        // refusal text in strLog.
        Assert.Equal(-1, BRIREVEL.clsTcp.clsClient.ExecuteQuery(m_strLocal, "select 1", ref dt, ref strLog));
        Assert.Contains("refuses", strLog);
        // A refused trial request also returns -1 and resets strRet from "x" to empty.
        Assert.Equal(-1, BRIREVEL.clsTcp.clsClient.GetTrialLicence(m_strLocal, "code", ref strRet));
        Assert.Equal("", strRet);

        // A fresh free port has no listener, so the connection fails and the client returns -2.
        // That keeps an unreachable server apart from a refusal (-1).
        BRIREVEL.clsTcp.clsClient.m_iPort = FreePort();
        Assert.Equal(-2, BRIREVEL.clsTcp.clsClient.ExecuteNonQuery(m_strLocal, "delete from x", ref strLog));
        // No internet: the site search gives up without a word, and nothing is stored.
        Assert.False(clsCheck.DoGetFromSite(m_strLocal, "code", true));
        Assert.Equal("", clsCheck.GetLicenceCode(m_strLocal));
    }

    [Fact]
    public void LicenceClient_WaitsForASlowServersReply()
    {
        // This hand-made server reads one request line, waits 3.5 s, then answers with one
        // encrypted error line.
        var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
        listener.Start();
        var server = new System.Threading.Thread(() =>
        {
            using (var c = listener.AcceptTcpClient())
            {
                var stream = c.GetStream();
                new System.IO.StreamReader(stream).ReadLine();
                System.Threading.Thread.Sleep(3500);
                // The reply is encrypted with the client's passphrase and ended with CRLF. The
                // client decrypts it and logs it after "Licence server: ".
                byte[] reply = System.Text.Encoding.UTF8.GetBytes(MSIEncryption.clsStringCipher.Encrypt("error: refused late", "ENCRYPTION_KEY_PLACEHOLDER") + "\r\n");
                stream.Write(reply, 0, reply.Length);
                // Keeping the socket open briefly after the write lets the client read the line
                // before the connection closes.
                System.Threading.Thread.Sleep(500);
            }
        });
        server.Start();
        BRIREVEL.clsTcp.clsClient.m_iPort = ((System.Net.IPEndPoint)listener.LocalEndpoint).Port;
        string strLog = "";
        // -1 with the late text, rather than -2, shows the client waited 3.5 s for the reply
        // instead of giving up.
        Assert.Equal(-1, BRIREVEL.clsTcp.clsClient.ExecuteNonQuery(m_strLocal, "delete from x", ref strLog));
        Assert.Equal("Licence server: error: refused late", strLog);
        // The server thread is joined before the listener stops, so its accepted connection is
        // finished first.
        server.Join();
        listener.Stop();
    }

    [Fact]
    public void TorbeTor_AsksTheLicenceServer_AndGetsItsRefusal()
    {
        Type t = typeof(TorbeTor.LicenseManager);
        // Private static endpoint fields are overwritten by reflection so the manager talks to the
        // in-process server. They keep these values for the rest of the test run.
        t.GetField("c_StaticIp", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, "127.0.0.1");
        t.GetField("c_StaticPort", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, m_iPort);
        t.GetField("c_InternetCheckHost", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, "127.0.0.1");
        string strLicence = "", strLog = "";
        Assert.Equal(-1, TorbeTor.LicenseManager.GetLicenseFromInternet("code", ref strLicence, ref strLog));
        Assert.Equal("error: the licence server refuses this request", strLog);
        Assert.Equal(-1, TorbeTor.LicenseManager.GetLicenseByQuery("code", ref strLicence, ref strLog));
        Assert.Equal("", strLicence);
    }

    [Fact]
    public void LicenceTable_AddSearchUpdateDelete()
    {
        string strLog = "";
        string strPerson = Guid.NewGuid().ToString();
        // A company person with integer id 77 and a fresh TF_Id. Search by its name and
        // GetACopmanyLicense by 77 both reach the licence through this row.
        m_Sql.Execute(m_strLocal, "INSERT INTO [dbo].[tblIMS_CompanyPerson] ([iId], [TF_Id], [chName]) VALUES (77, @Id, N'Acme')", "@Id", strPerson);
        Assert.True(clsSql.clsLicenceTbl.AddLicence(m_strLocal, "MC-77", "LIC-A", "first", strPerson, "", ref strLog), strLog);
        // The count is taken after the add, so the delete below must lower it by exactly one.
        int iRows = clsSql.GetCountOfRows(m_strLocal, clsSql.clsLicenceTbl.m_cTableName);

        var found = clsSql.clsLicenceTbl.Search(m_strLocal, "Acme", ref strLog); Assert.True(found.Count == 1, strLog); clsSql.clsLicenceTbl row = found[0];
        Assert.Equal("MC-77", row.m_strMahineCode);
        Assert.Equal("Acme", row.m_strCompanyPersonName);
        Assert.True(clsSql.clsLicenceTbl.UpdateLicence(m_strLocal, row.m_strTFId, "LIC-B", ref strLog));
        Assert.True(clsSql.clsLicenceTbl.UpdateLock(m_strLocal, row.m_strTFId, true, ref strLog));
        // m_cAcceptaneNo is stored as 2, as the later assert on m_iAcceptance reads back.
        Assert.True(clsSql.clsLicenceTbl.UpdateAcceptance(m_strLocal, row.m_strTFId, clsSql.clsLicenceTbl.m_cAcceptaneNo, ref strLog));
        row = clsSql.clsLicenceTbl.GetAllTbl(m_strLocal, ref strLog).Single(r => r.m_strTFId == row.m_strTFId);
        Assert.Equal("LIC-B", row.m_strLicenceCode);
        Assert.True(row.m_bLock);
        Assert.Equal(2, row.m_iAcceptance);
        Assert.Equal(new[] { "LIC-B" }, clsSql.clsLicenceTbl.GetACopmanyLicense(m_strLocal, 77));

        Assert.True(clsSql.clsLicenceTbl.DeleteLicence(m_strLocal, row.m_strTFId, ref strLog));
        Assert.Equal(iRows - 1, clsSql.GetCountOfRows(m_strLocal, clsSql.clsLicenceTbl.m_cTableName));
        // Search finds nothing by the machine code once the row is deleted.
        Assert.Empty(clsSql.clsLicenceTbl.Search(m_strLocal, "MC-77", ref strLog));
    }

    [Fact]
    public void StatisticalData_AddCountAndUpdate()
    {
        string strObject = clsSql.clsStatisticalData.m_cCustomerObjectLoginNumber;
        // Dates are yyyyMMddHHmmss numbers. first has the smaller local date, which makes it the
        // row the Min update picks.
        var first = new clsSql.clsStatisticalData.clsRow { m_strTF_Id = Guid.NewGuid().ToString(), m_strMachineCodePointer = "", m_strObjectName = strObject, m_strValue = "1", m_iLocalModifiedDate = 20240101000000, m_iRemoteUpdateDate = 0, m_strDescription = "" };
        var second = new clsSql.clsStatisticalData.clsRow { m_strTF_Id = Guid.NewGuid().ToString(), m_strMachineCodePointer = "MC", m_strObjectName = strObject, m_strValue = "5", m_iLocalModifiedDate = 20250101000000, m_iRemoteUpdateDate = 0, m_strDescription = "d" };
        Assert.True(clsSql.clsStatisticalData.AddToTable(m_strLocal, first));
        Assert.True(clsSql.clsStatisticalData.AddToTable(m_strLocal, second));
        // A count of exactly 2 means the object had no rows before this test.
        Assert.Equal(2, clsSql.clsStatisticalData.GetCountOfEachObject(m_strLocal, strObject));

        // The oldest row of the object takes the new value; a row chosen by id takes the remote date.
        Assert.True(clsSql.clsStatisticalData.UpdateTable_LocalDateAndValue_Min(m_strLocal, strObject, "9", 20260101000000));
        // Only second's remote date is checked afterwards. first keeps its own row, found by
        // TF_Id.
        Assert.True(clsSql.clsStatisticalData.UpdateTable_RemoteDateAndValue_Specific(m_strLocal, second.m_strTF_Id, "6", 20260202000000));
        var list = new List<clsSql.clsStatisticalData.clsRow>();
        Assert.True(clsSql.clsStatisticalData.GetRow(m_strLocal, strObject, ref list));
        Assert.Equal("9", list.Single(r => r.m_strTF_Id == first.m_strTF_Id).m_strValue);
        Assert.Equal(20260101000000, list.Single(r => r.m_strTF_Id == first.m_strTF_Id).m_iLocalModifiedDate);
        Assert.Equal(20260202000000, list.Single(r => r.m_strTF_Id == second.m_strTF_Id).m_iRemoteUpdateDate);
    }

    [Fact]
    public void DateHelpers_GoBothWays_AndTheExpiryRuleReadsPersianDayMonthYear()
    {
        var day = new DateTime(2025, 3, 21);
        Assert.Equal("2025/03/21", clsDateTime.ConvertGorgianDateToString(day));
        Assert.Equal(day, clsDateTime.ConvertStringToGorgianDate("2025/03/21"));
        DateTime persian = clsDateTime.ConvertGorgianDateToPersianDate(day);
        // A Persian date is held in a DateTime whose year, month and day fields carry the Persian
        // values. For example, 2025/03/21 becomes 1404-01-01.
        Assert.Equal(new DateTime(1404, 1, 1), persian);
        Assert.Equal(day, clsDateTime.ConvertPersianDateToGorgianDate(persian));
        // The string form read here is day-month-year separated by '-'.
        Assert.Equal(day, clsDateTime.ConvertStringToPersianDate("1-1-1404"));

        var pc = new System.Globalization.PersianCalendar();
        Func<DateTime, string> dmy = d => pc.GetDayOfMonth(d) + "/" + pc.GetMonth(d) + "/" + pc.GetYear(d);
        int iRemain = 0;
        // The expiry string is day/month/year in the Persian calendar. A date three days ahead is
        // still valid and gives iRemain = 2, one less than the day difference.
        Assert.True(clsCheck.CheckExpiredDateValidation(dmy(DateTime.Now.AddDays(3)), ref iRemain));
        Assert.Equal(2, iRemain);
        // A date two days in the past fails the check.
        Assert.False(clsCheck.CheckExpiredDateValidation(dmy(DateTime.Now.AddDays(-2)), ref iRemain));
    }
}
