/*
 * Runs the MSITelsaCoDBMng data classes against a SQL Server catalog that one shared fixture
 * builds from the TelsaCo.sql script. Each test writes rows through the classes under test or
 * through the fixture's Execute, then checks them through the same classes or through raw counts
 * from Scalar. IClassFixture gives every test in the class the same fixture, so all tests share
 * one catalog and its rows, and the order of the tests is not fixed. For that reason the tests use
 * fresh GUIDs as keys, or read the last sequence first, rather than expect an empty table.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using MSITelsaCoDBMng;
using Xunit;

namespace MSITelsaCoDBMng.Tests
{
    public class MSITelsaCoDBMngTests : IClassFixture<clsSqlServerFixture>
    {
        readonly clsSqlServerFixture m_Sql;
        /// <summary>
        /// Connection string to the TelsaCo catalog, built once and used by every test in place of
        /// an open connection.
        /// </summary>
        readonly string m_strCs;

        public MSITelsaCoDBMngTests(clsSqlServerFixture sql)
        {
            m_Sql = sql;
            m_strCs = sql.ConnectionString("TelsaCo");
        }

        [Fact]
        public void Script_RunsOnTheStandIn_AndCreatesEveryTable()
        {
            // Passing Errors as the message shows every failed batch, each with the first line of
            // its text, when the script did not run cleanly.
            Assert.True(m_Sql.Errors == "", m_Sql.Errors);
            // Takes the table names from every "CREATE TABLE [dbo].[Name]" statement in the
            // script, so the check follows the script as tables are added; a table written in
            // another form is not matched.
            List<string> arrTables = Regex.Matches(File.ReadAllText(m_Sql.m_strScript), @"CREATE TABLE \[dbo\]\.\[([^\]]+)\]")
                .Cast<Match>().Select(m => m.Groups[1].Value).ToList();
            Assert.Contains("OfflineCallInfo", arrTables);
            // Each table named in the script must appear exactly once in sys.tables; the name
            // comes from the script and is joined straight into the query.
            foreach (string strTable in arrTables)
                Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM sys.tables WHERE name = N'" + strTable + "'")));

            // A second run adds nothing; the office catalog NorvivexCo is made from the same script.
            Assert.Equal("", m_Sql.RunScript(m_strCs));
            // After the second run the setting row must still be a single row, so running the
            // script again adds no duplicate setting row.
            Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'77fdfb09-adf3-4d3e-a6f1-d660f86030fa'")));
            // The catalog is created through master, because a catalog that does not yet exist
            // cannot be named in the connection string.
            m_Sql.Execute(m_Sql.ConnectionString("master"), "CREATE DATABASE [NorvivexCo]");
            Assert.Equal("", m_Sql.RunScript(m_Sql.ConnectionString("NorvivexCo")));
        }

        [Fact]
        public void Script_PackFormDetailsGoWithTheirForm_AndIdentCurrentGivesTheNewForm()
        {
            m_Sql.Execute(m_strCs, "INSERT INTO [tblSTORE_PackForm] ([FactureNO], [IsDone]) VALUES (7, 0)");
            // IDENT_CURRENT reads the table's last identity value from any session; every fixture
            // call opens its own connection, so a session-bound function such as SCOPE_IDENTITY
            // would not see the insert above.
            decimal dFormID = Convert.ToDecimal(m_Sql.Scalar(m_strCs, "SELECT IDENT_CURRENT('tblSTORE_PackForm') AS Expr1"));
            m_Sql.Execute(m_strCs, "INSERT INTO [tblSTORE_PackFormDetails] ([ParentFormID], [StuffID], [StuffCount]) VALUES (@P, 3, 2)", "@P", dFormID);
            m_Sql.Execute(m_strCs, "DELETE FROM [tblSTORE_PackForm] WHERE FormID = @P", "@P", dFormID);
            // Deleting the form must also remove its detail row; the count covers the whole table,
            // so it assumes no other test leaves rows in tblSTORE_PackFormDetails.
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [tblSTORE_PackFormDetails]")));
        }

        [Fact]
        public void SuiteWideSetting_WrittenWithOneForm_ReadsBackWithTheOthers()
        {
            clsGeneralSetting gs = new clsGeneralSetting(m_strCs);
            // 041 registers the licence by name-passed timeout; 037 reads with the framework version as sequence.
            Assert.True(gs.UpdateStrValue_WithoutEncription("77fdfb09-adf3-4d3e-a6f1-d660f86030fa", "LIC-1", strCommandTimeOut: 1));
            Assert.Equal("LIC-1", gs.GetStrValue_WithoutEncription("77fdfb09-adf3-4d3e-a6f1-d660f86030fa", strCommandTimeOut: 1));
            // The second positional argument here is the enum's int value, while the line above
            // passes only a timeout by name; both reads must find the row written above.
            Assert.Equal("LIC-1", gs.GetStrValue_WithoutEncription("77fdfb09-adf3-4d3e-a6f1-d660f86030fa", (int)clsTelsaFramWork.eTableShared_Versioning.eTfrMw));
            // 009 raises the channel count that 037 checks the licence against.
            Assert.True(gs.UpdateIntValue("edb5c9dc-7e89-4117-b239-333b6345384a", 90, 1));
            Assert.Equal(90, gs.GetIntValue("edb5c9dc-7e89-4117-b239-333b6345384a", (int)clsTelsaFramWork.eTableShared_Versioning.eTfrMw));
            // A setting that has no row is neither read nor created by an update.
            Assert.False(gs.UpdateIntValue("b075e31c-51b2-4278-b71f-0718e062d116", 2, 1));
            Assert.Equal(0, gs.GetIntValue("b075e31c-51b2-4278-b71f-0718e062d116", 1));
            // A missing string setting reads back as "" rather than null.
            Assert.Equal("", gs.GetStrValue_WithoutEncription("cde031ae-73eb-4968-932b-df12a345266a", 1));
        }

        [Fact]
        public void PointerSetting_KeepsItsSequence_PerRecordAndUser()
        {
            clsGeneralSetting gs = new clsGeneralSetting(m_strCs);
            const string strBaud = "572be68c-e540-4f19-9555-ab310297a0b3";
            // Fresh link keys keep these rows apart from any left in the shared catalog.
            string strLinkA = Guid.NewGuid().ToString(), strLinkB = Guid.NewGuid().ToString();
            // New rows take iLast + 1 and iLast + 2, so their sequences are above every row that
            // already exists for this setting id.
            int iLast = gs.GetLastSequence(strBaud);
            Assert.True(gs.NewIntSetting(strBaud, 19200, strLinkA, iLast + 1));
            // No row exists yet for link B, so this call inserts it; its sequence then becomes the
            // setting's last one.
            Assert.True(gs.IfExistUpdateElseInsertIntValue(strBaud, 9600, strLinkB, iLast + 2));
            Assert.Equal(iLast + 2, gs.GetLastSequence(strBaud));

            int iSequence = 0;
            // The ref argument reports the sequence of the row found for the link, here iLast + 1
            // for link A.
            Assert.Equal(19200, gs.GetIntValue(strBaud, strLinkA, ref iSequence));
            Assert.Equal(iLast + 1, iSequence);
            Assert.True(gs.UpdateIntValue(strBaud, 4800, strLinkA, iSequence));
            // Link B's row now exists, so the same call updates it in place and adds no row.
            Assert.True(gs.IfExistUpdateElseInsertIntValue(strBaud, 2400, strLinkB, iLast + 2));
            Assert.Equal(4800, gs.GetIntValue(strBaud, strLinkA, ref iSequence));
            Assert.Equal(2400, gs.GetIntValue(strBaud, strLinkB, ref iSequence));
            // After link B's read, iSequence holds B's own sequence, showing that each link keeps
            // its sequence.
            Assert.Equal(iLast + 2, iSequence);

            // 004's TCP password, and 035's per-user pop-up switch (unset: 0, the ref left as given).
            Assert.True(gs.IfExistUpdateElseInsertStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", "PCCSMDR", strLinkB, 5));
            Assert.True(gs.UpdateStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", "SMDR2", strLinkB, 5));
            Assert.Equal("SMDR2", gs.GetStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", strLinkB, ref iSequence));
            int iValue = 1;
            Assert.Equal(0, gs.GetIntValue("6ed8463f-73e3-4807-a738-c786ef1bee27", strLinkA, ref iValue));
            // With no row for this id the result is 0 and the ref value stays 1 as given.
            Assert.Equal(1, iValue);
        }

        [Fact]
        public void ArchiveSetting_ReadsServerUserAndDecryptedPassword()
        {
            // Id and value pairs; the password value is stored in the form clsStringCipher.Encrypt
            // returns.
            string[] arrRows = { "5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", "ARCHSRV", "69be0beb-c101-4c00-99f3-cb5067f0bacd", "archuser",
                "342c0211-6e0d-49d4-a366-46946009584d", MSIEncryption.clsStringCipher.Encrypt("pw1", "<cipher-key>"), "2b2a0262-6173-498d-aa83-bdc6980d12bd", @"D:\Arch\" };
            for (int i = 0; i < arrRows.Length; i += 2)
                m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Sequence], [StrValue]) VALUES (@Id, 1, @Value)", "@Id", arrRows[i], "@Value", arrRows[i + 1]);
            clsArchiveSetting setting = new clsArchiveSetting(m_strCs);
            // The getters below are read after ReadSetting has loaded the four rows.
            setting.ReadSetting();
            Assert.Equal("ARCHSRV", setting.GetArchiveServerName());
            Assert.Equal("archuser", setting.GetArchiveServerUsername());
            // The password comes back as plain "pw1", so ReadSetting decrypts with the same key
            // used for Encrypt.
            Assert.Equal("pw1", setting.GetArchiveServerPassword());
            Assert.Equal(@"D:\Arch\", setting.GetArchivePath());
        }

        [Fact]
        public void GetRow_ReadsFrameworkRow_OrEmptyRowWithMessage()
        {
            string strId = Guid.NewGuid().ToString();
            m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES (@Id, N'TelsaRecycle.exe', 1)", "@Id", strId);
            string strMessage = "";
            clsTelsaFramWork.clsRow row = new clsTelsaFramWork(m_strCs).GetRow("TelsaFrameWork", strId, ref strMessage);
            Assert.Equal("TelsaRecycle.exe", row.m_strData);
            // NoActive stored as 1 reads back as true.
            Assert.True(row.m_bNoActive);
            Assert.Equal("", strMessage);

            // The id exists only in TelsaFrameWork, so this lookup finds nothing; it returns a row
            // with empty data and sets the message instead of throwing.
            clsTelsaFramWork.clsRow none = new clsNorvivexFramWork(m_strCs).GetRow("NorvivexFrameWork", strId, ref strMessage);
            Assert.Equal("", none.m_strData);
            Assert.NotEqual("", strMessage);
        }

        [Fact]
        public void TFCache_IsCleared()
        {
            m_Sql.Execute(m_strCs, "INSERT INTO [dbo].[TF_TFCache] ([CommandType], [ResultData]) VALUES (1, N'x')");
            string strError = "";
            // Returns true and leaves the cache table empty, whatever rows it held.
            Assert.True(new clsTFCache(m_strCs).DeletAllInTF_TFCache(ref strError));
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM [dbo].[TF_TFCache]")));
        }

        [Fact]
        public void PhysicalLayer_InsertsOnceThenUpdates()
        {
            clsCallCenterPhysicalLayer layer = new clsCallCenterPhysicalLayer(m_strCs);
            string strId = Guid.NewGuid().ToString();
            Assert.True(layer.IfExistUpdateElseInsert(strId, "TcpIp", "10.0.0.5", "PC1"));
            // The second call with the same id updates the row's port and computer name instead of
            // adding a second row.
            Assert.True(layer.IfExistUpdateElseInsert(strId, "TcpIp", "10.0.0.6", "PC2"));
            CallCenterRow(layer, strId, "10.0.0.6", "PC2");
            Assert.True(layer.Update(strId, "10.0.0.7", "PC3"));
            CallCenterRow(layer, strId, "10.0.0.7", "PC3");
        }

        static void CallCenterRow(clsCallCenterPhysicalLayer layer, string strId, string strPort, string strComputer)
        {
            // Single throws when no row or more than one row matches, so this also checks that the
            // id was inserted once; case is ignored because the id read back may differ in case
            // from the lowercase text of Guid.ToString.
            clsCallCenterPhysicalLayer.clsRow r = layer.GetTable().Single(x => x.m_strId.Equals(strId, StringComparison.OrdinalIgnoreCase));
            Assert.Equal("TcpIp", r.m_strType);
            Assert.Equal(strPort, r.m_strPort);
            Assert.Equal(strComputer, r.m_strComputerName);
        }
    }
}
