// 042 TFUITable's frmShowTable on the tables whose metadata the schema seeds: the VIP support table as 006 and 020 open
// it, on the SQL stand-in's NorvivexCo catalog.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using TFUITable;
using Xunit;

namespace TorriNia.Tests
{
    /// <summary>
    /// The constructor clears and reseeds the support and company tables in the class's shared
    /// catalog, so each test starts from the same 55 rows.
    /// </summary>
    public class TableViewerTests : IClassFixture<clsSqlFixture>, IDisposable
    {
        /// <summary>
        /// The id handed to clsInput to open the VIP support table.
        /// </summary>
        const string VIP = "e07eb834-0ef4-4d97-bf84-12c71090fb32";
        readonly clsSqlFixture m_Sql;
        /// <summary>
        /// Fresh company keys for each test instance, so the seeded rows link only to these two
        /// companies.
        /// </summary>
        readonly string[] m_arrCompany = { Guid.NewGuid().ToString(), Guid.NewGuid().ToString() };

        public TableViewerTests(clsSqlFixture sql)
        {
            m_Sql = sql;
            m_Sql.Execute("DELETE FROM TF_VIPSupport; DELETE FROM tblIMS_CompanyPerson");
            m_Sql.Execute("INSERT INTO tblIMS_CompanyPerson (TF_Id, iId, chName, chPFName) VALUES ('" + m_arrCompany[0] + "', 41, N'پارس', N''), ('" + m_arrCompany[1] + "', 42, N'البرز', N'')");
            // 55 rows one day apart: the first 52 belong to the first company and the last 3 to
            // the second. Rows 3, 23 and 43 (i % 20 == 3) get the other description word.
            for (int i = 0; i < 55; i++)
                m_Sql.Execute("INSERT INTO TF_VIPSupport (CompanyPersonPointer, StartDate, Description) VALUES ('" + m_arrCompany[i < 52 ? 0 : 1] + "', '" +
                    new DateTime(2024, 1, 1).AddDays(i).ToString("yyyy-MM-dd") + "', N'" + (i % 20 == 3 ? "شبکه " : "تماس ") + i + "')");
        }

        public void Dispose()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                f.Dispose();
            Application.DoEvents();
        }

        static ucTableManager Open(string strConnect, params clsInput[] inputs)
        {
            // The window is built from the inputs, shown, and pumped once, so its Load fills the
            // first tab.
            frmShowTable frm = new frmShowTable(strConnect, inputs.ToList());
            frm.Show();
            Application.DoEvents();
            return frm.Controls.OfType<ucTableManager>().Single();
        }

        /// <summary>
        /// The manager's private tab list; index 0 is the first tab.
        /// </summary>
        static List<ucTableAndDetail> Tabs(ucTableManager uc) { return clsReflect.Field<List<ucTableAndDetail>>(uc, "m_listTbl"); }

        static DataGridView Grid(ucTable tbl) { return tbl.Controls.OfType<DataGridView>().Single(); }

        static List<string> Column(ucTable tbl, string strColumn)
        {
            return Grid(tbl).Rows.Cast<DataGridViewRow>().Select(r => Convert.ToString(r.Cells[strColumn].Value)).ToList();
        }

        [Fact]
        public void VipSupport_PagesThroughItsRows_SearchesIntoANewTab_AndFollowsTheCustomerKey()
        {
            ucTableManager uc = Open(m_Sql.Connect, new clsInput(VIP, ""));
            ucTable tbl = Tabs(uc)[0].m_tblMain;
            // The tab title carries the row count, 55.
            Assert.Equal("پشتیبانی ویژه (55) ", clsReflect.Field<TabControl>(uc, "tabCtrlTable").TabPages[0].Text);
            // A page holds 50 rows.
            Assert.Equal(50, Grid(tbl).Rows.Count);
            // The pointer column shows the company's name instead of its key.
            Assert.Equal("پارس", Column(tbl, "CompanyPersonPointer")[0]);
            Assert.False(Grid(tbl).Columns["TF_Id"].Visible);
            Assert.True(clsReflect.Field<Button>(uc, "btnNext").Enabled);
            clsReflect.Call(uc, "btnNext_Click", null, EventArgs.Empty);
            // The second page holds rows 50 to 54: two of the first company and three of the
            // second. Both lists are sorted because the order is not checked.
            Assert.Equal(new[] { "البرز", "البرز", "البرز", "پارس", "پارس" }.OrderBy(s => s), Column(tbl, "CompanyPersonPointer").OrderBy(s => s));
            // No page follows the second one.
            Assert.False(clsReflect.Field<Button>(uc, "btnNext").Enabled);

            clsReflect.Field<TextBox>(uc, "txtBoxSearch").Text = "شبکه";
            // The search opens a second tab holding the matching rows, i = 3, 23 and 43.
            clsReflect.Call(uc, "btnSearch_Click", null, EventArgs.Empty);
            ucTable search = Tabs(uc)[1].m_tblMain;
            Assert.Equal(new[] { "شبکه 3", "شبکه 23", "شبکه 43" }, Column(search, "Description"));

            clsReflect.Field<TabControl>(uc, "tabCtrlTable").SelectedIndex = 1;
            Assert.Equal(3, Grid(search).Rows.Count);
            // Clicking the pointer cell of the first found row (row 3, first company) opens
            // another table window. Single requires exactly one window besides the first.
            clsReflect.Call(search, "m_dgv_CellContentClick", null, new DataGridViewCellEventArgs(Grid(search).Columns["CompanyPersonPointer"].Index, 0));
            Application.DoEvents();
            ucTableManager target = Application.OpenForms.OfType<frmShowTable>().Select(f => f.Controls.OfType<ucTableManager>().Single()).Single(m => m != uc);
            // That window lists the first company, iId 41.
            Assert.Equal(new[] { "41" }, Column(Tabs(target)[0].m_tblMain, "iId"));
        }

        [Fact]
        public void OneCustomersRows_ExportToAnExcelFileThatHoldsTheShownRows()
        {
            // The filter clause keeps only the second company's rows, 52 to 54.
            ucTableManager uc = Open(m_Sql.Connect, new clsInput(VIP, "CompanyPersonPointer='" + m_arrCompany[1] + "'"));
            ucTable tbl = Tabs(uc)[0].m_tblMain;
            Assert.Equal(new[] { "تماس 52", "تماس 53", "تماس 54" }, Column(tbl, "Description"));
            string strFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xlsx");
            try
            {
                tbl.ExportToExcel(strFile);
                // Waits up to 100 rounds of 100 ms for a wait-and-report window whose title ends
                // with Finished, pumping messages meanwhile.
                for (int i = 0; i < 100 && !Application.OpenForms.OfType<frmWaitAndReport>().Any(f => f.Text.EndsWith("Finished")); i++)
                {
                    System.Threading.Thread.Sleep(100);
                    Application.DoEvents();
                }
                using (ClosedXML.Excel.XLWorkbook wb = new ClosedXML.Excel.XLWorkbook(strFile))
                {
                    ClosedXML.Excel.IXLWorksheet ws = wb.Worksheet(1);
                    // Row 1 holds the column names, and column 1 shows the company's name.
                    Assert.Equal("CompanyPersonPointer", ws.Cell(1, 1).GetString());
                    Assert.Equal("البرز", ws.Cell(2, 1).GetString());
                    // Rows 2 to 4 hold the three descriptions in column 4, and row 5 is empty, so
                    // only the shown rows were written.
                    Assert.Equal(new[] { "تماس 52", "تماس 53", "تماس 54", "" }, Enumerable.Range(2, 4).Select(r => ws.Cell(r, 4).GetString()));
                }
            }
            finally { File.Delete(strFile); }
        }

        [Fact]
        public void AnArchiveOfTheTable_IsOfferedAndShown()
        {
            // An archive table named after the main table plus a suffix, with the same columns.
            m_Sql.Execute("CREATE TABLE TF_VIPSupport_1402 (TF_Id uniqueidentifier NOT NULL DEFAULT (newid()), CompanyPersonPointer uniqueidentifier NULL, StartDate datetime NULL, EndDate datetime NULL, Description nvarchar(max) NULL)");
            try
            {
                m_Sql.Execute("INSERT INTO TF_VIPSupport_1402 (CompanyPersonPointer, Description) VALUES ('" + m_arrCompany[0] + "', N'قدیمی')");
                ucTableManager uc = Open(m_Sql.Connect, new clsInput(VIP, ""));
                ComboBox archives = clsReflect.Field<ComboBox>(uc, "comboBox1");
                // The list offers the main table first, then the archive by its suffix.
                Assert.Equal(new[] { "TF_VIPSupport", "1402" }, archives.Items.Cast<object>().Select(o => o.ToString()));
                archives.SelectedIndex = 1;
                Application.DoEvents();
                Assert.Equal(new[] { "قدیمی" }, Column(Tabs(uc)[0].m_tblMain, "Description"));
                // The main table is picked again.
                archives.SelectedIndex = 0;
                Application.DoEvents();
                Assert.DoesNotContain("قدیمی", Column(Tabs(uc)[0].m_tblMain, "Description"));
            }
            finally { m_Sql.Execute("DROP TABLE TF_VIPSupport_1402"); }
        }

        [Fact]
        public void AnArchiveGoneBeforeItIsPicked_LogsTheFailedRead()
        {
            // A random suffix gives a table name that no other run uses.
            string strArchive = "TF_VIPSupport_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            m_Sql.Execute("CREATE TABLE " + strArchive + " (TF_Id uniqueidentifier NOT NULL DEFAULT (newid()), CompanyPersonPointer uniqueidentifier NULL, StartDate datetime NULL, EndDate datetime NULL, Description nvarchar(max) NULL)");
            // The window opens while the archive exists, so its list offers it at index 1.
            ucTableManager uc = Open(m_Sql.Connect, new clsInput(VIP, ""));
            // Dropping the table afterwards makes the read fail when the archive is picked.
            m_Sql.Execute("DROP TABLE " + strArchive);
            clsReflect.Field<ComboBox>(uc, "comboBox1").SelectedIndex = 1;
            Application.DoEvents();
            // Today's log folder for TFUITable, beside the BriraTix assembly.
            string strDir = Path.Combine(Path.GetDirectoryName(typeof(BriraTix.clsLog).Assembly.Location), "Log", "TFUITable", DateTime.Now.ToString("yyyy.MM.dd"));
            bool bLogged = false;
            // Polls up to 50 times, 200 ms apart.
            for (int i = 0; i < 50 && !bLogged; i++)
            {
                System.Threading.Thread.Sleep(200);
                bLogged = Directory.GetFiles(strDir, "*.log").Any(f =>
                {
                    // FileShare.ReadWrite lets the file be read while the logger may still hold it
                    // open for writing.
                    using (StreamReader r = new StreamReader(new FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)))
                        return r.ReadToEnd().Contains("ReadData Error: Invalid object name '" + strArchive + "'");
                });
            }
            Assert.True(bLogged);
        }
    }
}
