// 029 DallaNor: the reversion of NorvivexCo_v0 into NorvivexCo, run through clsMain.FuncMain (its dialog under
// Xvfb) against the SQL Server stand-in, whose two catalogs are made from 037's schema script.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DallaNor.Tests
{
    /// <summary>
    /// Each [Fact] gets a new instance, so every test runs on catalogs created fresh by the
    /// constructor and removed by Dispose. Test parallelization is off for the assembly because
    /// every instance creates its catalogs under the same two names.
    /// </summary>
    public class DallaNorTests : IDisposable
    {
        readonly MSITelsaCoDBMng.Tests.clsSqlServerFixture m_Sql = new MSITelsaCoDBMng.Tests.clsSqlServerFixture();

        public DallaNorTests()
        {
            m_Sql.CreateCatalog("NorvivexCo");
            m_Sql.CreateCatalog("NorvivexCo_v0");
        }

        public void Dispose() { m_Sql.Dispose(); }

        string Cs(string strCatalog) { return m_Sql.ConnectionString(strCatalog); }

        /// <summary>
        /// Runs one statement on the catalog. Only text that begins with "SELECT" (case-sensitive)
        /// is read back; anything else, including a batch such as "DELETE ...; INSERT ...", is
        /// executed and gives an empty list. Each row becomes its values joined by "|", with NULL
        /// giving an empty field: (5, 'Tehran') gives "5|Tehran".
        /// </summary>
        List<string> Rows(string strCatalog, string strSql)
        {
            List<string> list = new List<string>();
            using (SqlConnection con = new SqlConnection(Cs(strCatalog)))
            using (SqlCommand cmd = new SqlCommand(strSql, con))
            {
                con.Open();
                if (!strSql.StartsWith("SELECT")) { cmd.ExecuteNonQuery(); return list; }
                using (SqlDataReader r = cmd.ExecuteReader())
                    while (r.Read()) list.Add(string.Join("|", Enumerable.Range(0, r.FieldCount).Select(i => r[i].ToString())));
            }
            return list;
        }

        /// <summary>Runs FuncMain as a host would; when the dialog shows its Close button, the report's lines
        /// (text and colour index) are read and Close is clicked.</summary>
        static List<string> RunDialog(string strConnectionString, eVersion version)
        {
            // Stays null if no visible frmReporter appears before FuncMain returns.
            List<string> report = null;
            // A Forms timer ticks on this thread only while a message loop runs, which is while
            // FuncMain's dialog is up, so the handler reads the form from its own UI thread.
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
            // Caps the wait for Close at 60 s, so a dialog that never finishes is still read and
            // closed instead of hanging the test.
            Stopwatch sw = Stopwatch.StartNew();
            timer.Tick += delegate
            {
                Form frm = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Name == "frmReporter" && f.Visible && !f.IsDisposed);
                if (frm == null) return;
                Button btnClose = (Button)frm.Controls.Find("btnClose", true)[0];
                if (!btnClose.Visible && sw.Elapsed < TimeSpan.FromSeconds(60)) return;
                // Stopped first so that no later tick handles the form again while it closes.
                timer.Stop();
                ListView lv = (ListView)frm.Controls.Find("lvReporter", true)[0];
                // Each line is its image index, a space and its text, e.g. "2 Finish."; the tests
                // take index 0 as a failure line.
                report = lv.Items.Cast<ListViewItem>().Select(i => i.ImageIndex + " " + i.Text).ToList();
                // Without a Close button the form is closed directly and a marker line is added,
                // so FuncMain returns and the asserts fail instead of blocking.
                if (btnClose.Visible) btnClose.PerformClick();
                else { report.Add("no Close button"); frm.Close(); }
            };
            timer.Start();
            // Returns only once the tick handler has closed the dialog.
            new clsMain().FuncMain(strConnectionString, version, true, true, true);
            timer.Dispose();
            return report;
        }

        [Fact]
        public void MergesV0ColumnsTablesAndRowsWithNewIds()
        {
            Rows("NorvivexCo_v0", "ALTER TABLE tblIMS_City ADD chOld nvarchar(40) NULL");
            Rows("NorvivexCo_v0", "CREATE TABLE tblOldThing (iId int NOT NULL, chDes nvarchar(50) NULL, nPrice decimal(18,2) NULL, iCityCd int NULL, CONSTRAINT PK_tblOldThing PRIMARY KEY (iId), CONSTRAINT FK_OldThing_City FOREIGN KEY (iCityCd) REFERENCES tblIMS_City (iCd))");
            // Tehran already has code 5 in the target and Shiraz (v0 code 2) is missing there, so
            // the merge must give Shiraz 6 and map v0 city 1 to 5.
            Rows("NorvivexCo_v0", "INSERT INTO tblIMS_City (iCd, chDes) VALUES (1, 'Tehran'), (2, 'Shiraz')");
            // Row 11 names row 10 in iCId. After the merge ADMIN keeps 1, Acme becomes 2 (city 2
            // to 6), and Ahmadi becomes 3 with iCId 2 and city 1 to 5. Row 12 has neither name and
            // is not carried over.
            Rows("NorvivexCo_v0", "DELETE FROM tblIMS_CompanyPerson; INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, iCId, iCityCd, bC, chTel1) VALUES (10, 'Acme', '', 0, 2, 1, '021 555'), (11, 'Ahmadi', 'Ali', 10, 1, 0, NULL), (12, '', '', 0, 1, 0, NULL)");
            // Only the Virtual cartable is expected in the target.
            Rows("NorvivexCo_v0", "INSERT INTO SecurityCartable (CartableName, Virtual, creator) VALUES ('Sales', 1, '1'), ('Fax', 0, '1')");
            Rows("NorvivexCo", "INSERT INTO tblIMS_City (iCd, chDes) VALUES (5, 'Tehran')");

            List<string> report = RunDialog(Cs("NorvivexCo"), eVersion.e_0);

            Assert.Equal("2 Finish.", report.Last());
            Assert.Contains("2 The Table tblOldThing is created successfully.", report);
            // No line has image index 0, so no failure was reported.
            Assert.DoesNotContain(report, s => s.StartsWith("0 "));
            Assert.Equal(new[] { "chOld" }, Rows("NorvivexCo", "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'tblIMS_City' AND COLUMN_NAME = 'chOld'"));
            Assert.Equal(new[] { "iId|int|NO||", "chDes|nvarchar|YES||", "nPrice|decimal|YES|18|2", "iCityCd|int|YES||" },
                Rows("NorvivexCo", "SELECT COLUMN_NAME, DATA_TYPE, IS_NULLABLE, NUMERIC_PRECISION, NUMERIC_SCALE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'tblOldThing' ORDER BY ORDINAL_POSITION"));
            Assert.Equal(new[] { "FK_OldThing_City|FOREIGN KEY", "PK_tblOldThing|PRIMARY KEY" }, Rows("NorvivexCo", "SELECT CONSTRAINT_NAME, CONSTRAINT_TYPE FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE TABLE_NAME = 'tblOldThing' ORDER BY CONSTRAINT_NAME"));
            // 547 is SQL Server's constraint-conflict error: city 99 does not exist, so the copied
            // foreign key is enforced.
            Assert.Equal(547, Assert.Throws<SqlException>(() => Rows("NorvivexCo", "INSERT INTO tblOldThing (iId, iCityCd) VALUES (1, 99)")).Number);
            // Tehran is there already: only Shiraz comes over, with the next code.
            Assert.Equal(new[] { "5|Tehran", "6|Shiraz" }, Rows("NorvivexCo", "SELECT iCd, chDes FROM tblIMS_City ORDER BY iCd"));
            // New ids after ADMIN's row; the parent and the cities remapped; the nameless row is left.
            Assert.Equal(new[] { "1|ADMIN|||", "2|Acme|0|6|021 555", "3|Ahmadi|2|5|" }, Rows("NorvivexCo", "SELECT iId, chName, iCId, iCityCd, chTel1 FROM tblIMS_CompanyPerson ORDER BY iId"));
            // Fax (Virtual 0) is not copied, and the bit column reads back as True.
            Assert.Equal(new[] { "Sales|True" }, Rows("NorvivexCo", "SELECT CartableName, Virtual FROM SecurityCartable"));
        }

        [Fact]
        public void EndsWithCloseShownWhenNothingToDoOrTheServerFails()
        {
            // With e_1 there is nothing to revert, so the report is only the start line. The
            // dialog had its Close button, or "no Close button" would follow.
            Assert.Equal(new[] { "1 Start ..." }, RunDialog(Cs("NorvivexCo"), eVersion.e_1));

            // A server that drops every connection: the failure is reported in red and the dialog can still be closed.
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            // Accepts each connection and drops it at once; the loop ends when Stop makes
            // AcceptTcpClient throw.
            new Thread(() => { try { while (true) l.AcceptTcpClient().Close(); } catch (SocketException) { } }) { IsBackground = true }.Start();
            // The listener was bound to port 0, so its real port is known only from LocalEndpoint
            // after Start.
            List<string> report = RunDialog("Data Source=127.0.0.1," + ((IPEndPoint)l.LocalEndpoint).Port + ";Initial Catalog=NorvivexCo;User Id=sa;Password=sa;Pooling=false", eVersion.e_0);
            l.Stop();
            // The failure line is the last one, so nothing is reported after it.
            Assert.StartsWith("0 error : ", report.Last());
        }
    }
}
