/*
 * Builds its menu in code, and each menu click creates a new form and shows it modeless with this
 * window as owner, so repeated clicks open further copies. On Load it fills myForeignDataset's
 * GroupComponentProduct table from the foreign connection. The constructor takes userName from the
 * Windows account running the program. The packing form is given this window as its parentForm.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace TorriNia
{
    /// <summary>
    /// The store program's main window: its menu opens the basic-information editors, the packing form and the finance
    /// history report. It holds what the forms read from it: the products of the "Foreign" (office) database and the
    /// name of the user, which the documents record as their creator and editor.
    /// </summary>
    public class FormMain : Form
    {
        /// <summary>
        /// Every column of the product table is loaded once, at Load, so later changes in the
        /// database are not seen until the window is created again.
        /// </summary>
        public DataSet myForeignDataset = new DataSet();
        public string userName;

        private MenuStrip menuStripMain;
        private ToolStripMenuItem menuBasicInfo;
        private ToolStripMenuItem menuBank;
        private ToolStripMenuItem menuComments;
        private ToolStripMenuItem menuShelf;
        private ToolStripMenuItem menuStoreOperator;
        private ToolStripMenuItem menuPacking;
        private ToolStripMenuItem menuFinanceHistory;

        public FormMain()
        {
            InitializeComponent();
            userName = Environment.UserName;
        }

        private void FormMain_Load(object sender, EventArgs e)
        {
            // FormPacking finds each item's ID by its name in this table.
            new SqlDataAdapter("SELECT * FROM [tblIMS_GroupComponentProduct]", Properties.Settings.Default.Norvivex_ForeignConnectionString)
                .Fill(myForeignDataset, "GroupComponentProduct");
        }

        private void menuBank_Click(object sender, EventArgs e)
        {
            // Shown with an owner, the editor stays above this window and closes with it.
            new BasicInfo.FormDynamicBank().Show(this);
        }

        private void menuComments_Click(object sender, EventArgs e)
        {
            new BasicInfo.FormDynamicComments().Show(this);
        }

        private void menuShelf_Click(object sender, EventArgs e)
        {
            new BasicInfo.FormDynamicShelf().Show(this);
        }

        private void menuStoreOperator_Click(object sender, EventArgs e)
        {
            new BasicInfo.FormStoreOperator().Show(this);
        }

        private void menuPacking_Click(object sender, EventArgs e)
        {
            Pack.FormPacking frm = new Pack.FormPacking();
            // Set before Show, so it is already in place when the packing form's Load runs during
            // Show.
            frm.parentForm = this;
            frm.Show(this);
        }

        private void menuFinanceHistory_Click(object sender, EventArgs e)
        {
            new Reports.FormFinanceHistoryReport().Show(this);
        }

        private void InitializeComponent()
        {
            this.menuStripMain = new MenuStrip();
            this.menuBasicInfo = new ToolStripMenuItem("اطلاعات پایه");
            this.menuBank = new ToolStripMenuItem("بانک ها", null, this.menuBank_Click, "menuBank");
            this.menuComments = new ToolStripMenuItem("توضیحات فاکتورها", null, this.menuComments_Click, "menuComments");
            this.menuShelf = new ToolStripMenuItem("قفسه ها", null, this.menuShelf_Click, "menuShelf");
            this.menuStoreOperator = new ToolStripMenuItem("مسئول انبار", null, this.menuStoreOperator_Click, "menuStoreOperator");
            this.menuPacking = new ToolStripMenuItem("بسته بندی", null, this.menuPacking_Click, "menuPacking");
            this.menuFinanceHistory = new ToolStripMenuItem("گزارش تاریخچه مالی", null, this.menuFinanceHistory_Click, "menuFinanceHistory");
            this.menuBasicInfo.DropDownItems.AddRange(new ToolStripItem[] { this.menuBank, this.menuComments, this.menuShelf, this.menuStoreOperator });
            this.menuStripMain.Items.AddRange(new ToolStripItem[] { this.menuBasicInfo, this.menuPacking, this.menuFinanceHistory });
            this.MainMenuStrip = this.menuStripMain;
            this.Controls.Add(this.menuStripMain);
            this.ClientSize = new System.Drawing.Size(640, 400);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.RightToLeft = RightToLeft.Yes;
            this.Text = "انبار";
            this.Load += new EventHandler(this.FormMain_Load);
        }
    }
}
