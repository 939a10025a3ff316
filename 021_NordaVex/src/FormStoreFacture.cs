// NordaVex.FormStoreFacture (missing from the first commit): the store in/out voucher. A voucher is a row of
// tblSTORE_StoreIOFacture (its number, date, I/O type of tblSTORE_DynamicStoreIO and the direction that type gives,
// the other party) with its lines in tblSTORE_StoreIOFactureDetails (product, count, serial), which 022's product
// totals and history read. Like the suite's other store forms, it opens only for a user whose id and password match
// a row of [User], and closes itself otherwise.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace NordaVex
{
    public class FormStoreFacture : Form
    {
        /// <summary>
        /// Connection string; each query opens its own SqlConnection or SqlDataAdapter with it.
        /// </summary>
        string con;
        int User;
        /// <summary>
        /// NickName of the matching [User] row, saved as CreatorName of each voucher.
        /// </summary>
        string strUserName;
        /// <summary>
        /// Filled on Load with ID, FType and IO of each I/O type; the combo box binds to it, so its
        /// selected item is one of these rows.
        /// </summary>
        DataTable dtIOTypes = new DataTable();
        /// <summary>
        /// Products (iId, chName); the grid's combo column points at this table from construction,
        /// so its choices appear once Load fills it.
        /// </summary>
        DataTable dtStuff = new DataTable();
        internal ComboBox cmbIOType;
        internal TextBox txtFactureNO, txtCompanyPerson, txtComments;
        internal DateTimePicker dtpDate;
        internal DataGridView dgDetails;
        internal Button btnSave, btnNew;

        public FormStoreFacture(string sConnectionString, int iUserId, string sPassword)
        {
            con = sConnectionString;
            User = iUserId;
            using (SqlConnection cn = new SqlConnection(con))
            {
                // Id and password go as parameters; ExecuteScalar yields null when no row matches.
                SqlCommand cmd = new SqlCommand("SELECT NickName FROM [User] WHERE [Id] = @Id AND [Password] = @Password", cn);
                cmd.Parameters.AddWithValue("@Id", iUserId);
                cmd.Parameters.AddWithValue("@Password", sPassword ?? "");
                cn.Open();
                object o = cmd.ExecuteScalar();
                // With no match the form is closed and the constructor returns before
                // InitializeComponent, so no controls or handlers are set up.
                if (o == null)
                {
                    MessageBox.Show("UserName or Password Is Incorrect", "Invalid user Or Pass", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    Close();
                    return;
                }
                strUserName = o.ToString();
            }
            InitializeComponent();
        }

        void InitializeComponent()
        {
            cmbIOType = new ComboBox { Name = "cmbIOType", DropDownStyle = ComboBoxStyle.DropDownList, Width = 160 };
            txtFactureNO = new TextBox { Name = "txtFactureNO", ReadOnly = true, Width = 70 };
            dtpDate = new DateTimePicker { Name = "dtpDate", Width = 120 };
            txtCompanyPerson = new TextBox { Name = "txtCompanyPerson", Width = 180 };
            txtComments = new TextBox { Name = "txtComments", Width = 220 };
            btnSave = new Button { Name = "btnSave", Text = "ثبت" };
            btnNew = new Button { Name = "btnNew", Text = "جدید" };
            FlowLayoutPanel pnl = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 64 };
            foreach (Control c in new Control[] { new Label { Text = "شماره", AutoSize = true }, txtFactureNO, new Label { Text = "تاریخ", AutoSize = true }, dtpDate,
                new Label { Text = "نوع سند", AutoSize = true }, cmbIOType, new Label { Text = "شرکت/شخص", AutoSize = true }, txtCompanyPerson,
                new Label { Text = "توضیحات", AutoSize = true }, txtComments, btnSave, btnNew })
                pnl.Controls.Add(c);
            dgDetails = new DataGridView { Name = "dgDetails", Dock = DockStyle.Fill, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };
            dgDetails.Columns.Add(new DataGridViewComboBoxColumn { Name = "ColStuff", HeaderText = "کالا", DataSource = dtStuff, ValueMember = "iId", DisplayMember = "chName" });
            dgDetails.Columns.Add("ColCount", "تعداد");
            dgDetails.Columns.Add("ColSerial", "سریال");
            dgDetails.Columns.Add("ColComments", "توضیحات");
            Controls.Add(dgDetails);
            Controls.Add(pnl);
            RightToLeft = RightToLeft.Yes;
            ClientSize = new Size(760, 420);
            Text = "سند انبار";
            Load += FormStoreFacture_Load;
            btnSave.Click += btnSave_Click;
            btnNew.Click += btnNew_Click;
        }

        void FormStoreFacture_Load(object sender, EventArgs e)
        {
            new SqlDataAdapter("SELECT [ID], [FType], [IO] FROM tblSTORE_DynamicStoreIO ORDER BY [ID]", con).Fill(dtIOTypes);
            new SqlDataAdapter("SELECT iId, chName FROM tblIMS_GroupComponentProduct ORDER BY chName", con).Fill(dtStuff);
            cmbIOType.DataSource = dtIOTypes;
            cmbIOType.DisplayMember = "FType";
            cmbIOType.ValueMember = "ID";
            // Starts with an empty voucher that carries the next number.
            btnNew_Click(sender, e);
        }

        /// <summary>An empty voucher with the next number.</summary>
        void btnNew_Click(object sender, EventArgs e)
        {
            using (SqlConnection cn = new SqlConnection(con))
            {
                cn.Open();
                // The next number is the largest stored FactureNO plus one, so 41 gives 42; ISNULL
                // makes it 1 on an empty table.
                txtFactureNO.Text = new SqlCommand("SELECT ISNULL(MAX(FactureNO), 0) + 1 FROM tblSTORE_StoreIOFacture", cn).ExecuteScalar().ToString();
            }
            dtpDate.Value = DateTime.Now;
            txtCompanyPerson.Text = "";
            txtComments.Text = "";
            dgDetails.Rows.Clear();
        }

        /// <summary>
        /// Writes the voucher and its lines in one transaction; the direction is the picked type's. Lines without a
        /// product are left out.
        /// </summary>
        void btnSave_Click(object sender, EventArgs e)
        {
            // With a DataTable as its source, the combo box's item is a DataRowView of dtIOTypes;
            // it is null when nothing is picked, and the save stops there.
            DataRowView type = cmbIOType.SelectedItem as DataRowView;
            if (type == null)
            {
                MessageBox.Show("نوع سند را انتخاب کنید");
                return;
            }
            using (SqlConnection cn = new SqlConnection(con))
            {
                cn.Open();
                // The header insert and every line insert run on this transaction, so a failure in
                // any of them undoes all of them.
                SqlTransaction tr = cn.BeginTransaction();
                try
                {
                    // SCOPE_IDENTITY() returns the new header row's identity as a decimal, which
                    // becomes each line's ParentFormID; IsDone, IsDeleted and IsPre start at 0.
                    SqlCommand cmd = new SqlCommand("INSERT INTO tblSTORE_StoreIOFacture (FactureNO, FormDate, Title, IsDone, IsDeleted, IsPre, CreatorName, CreationDate, Comments, IO, IOTypeID, CompanyPersonName) " +
                        "VALUES (@FactureNO, @FormDate, @Title, 0, 0, 0, @CreatorName, @CreationDate, @Comments, @IO, @IOTypeID, @CompanyPersonName); SELECT SCOPE_IDENTITY()", cn, tr);
                    // The number shown was set by btnNew_Click; the text box is read-only.
                    cmd.Parameters.AddWithValue("@FactureNO", decimal.Parse(txtFactureNO.Text));
                    cmd.Parameters.AddWithValue("@FormDate", dtpDate.Value);
                    cmd.Parameters.AddWithValue("@Title", type["FType"]);
                    cmd.Parameters.AddWithValue("@CreatorName", strUserName);
                    cmd.Parameters.AddWithValue("@CreationDate", DateTime.Now);
                    cmd.Parameters.AddWithValue("@Comments", txtComments.Text);
                    // The direction comes from the type's IO column, and any value that is not a
                    // bool, such as DBNull, is sent as false.
                    cmd.Parameters.AddWithValue("@IO", type["IO"] is bool ? type["IO"] : false);
                    cmd.Parameters.AddWithValue("@IOTypeID", type["ID"]);
                    cmd.Parameters.AddWithValue("@CompanyPersonName", txtCompanyPerson.Text);
                    decimal dFormID = Convert.ToDecimal(cmd.ExecuteScalar());
                    foreach (DataGridViewRow row in dgDetails.Rows)
                    {
                        // Skips the grid's new-row placeholder and any row with no product picked.
                        if (row.IsNewRow || row.Cells["ColStuff"].Value == null) continue;
                        // The cell holds the product's id (ValueMember), or under Mono, once picked in the cell, its name.
                        string strStuff = Convert.ToString(row.Cells["ColStuff"].Value);
                        // First throws when no product matches by id or by name, and the catch
                        // turns that into a rollback.
                        DataRow stuff = dtStuff.Rows.Cast<DataRow>().First(r => r["iId"].ToString() == strStuff || r["chName"].ToString() == strStuff);
                        string strSerial = Convert.ToString(row.Cells["ColSerial"].Value);
                        SqlCommand cmdLine = new SqlCommand("INSERT INTO tblSTORE_StoreIOFactureDetails (ParentFormID, StuffID, StuffName, StuffCount, StuffSerialNO, HasSerial, StuffComments, IsDone, IsDeleted) " +
                            "VALUES (@ParentFormID, @StuffID, @StuffName, @StuffCount, @StuffSerialNO, @HasSerial, @StuffComments, 0, 0)", cn, tr);
                        cmdLine.Parameters.AddWithValue("@ParentFormID", dFormID);
                        cmdLine.Parameters.AddWithValue("@StuffID", stuff["iId"]);
                        cmdLine.Parameters.AddWithValue("@StuffName", stuff["chName"]);
                        // An empty count cell counts as 1; text that is not a number throws and
                        // rolls back the whole voucher.
                        cmdLine.Parameters.AddWithValue("@StuffCount", Convert.ToInt32(row.Cells["ColCount"].Value ?? 1));
                        cmdLine.Parameters.AddWithValue("@StuffSerialNO", strSerial);
                        // Convert.ToString gives an empty string for an empty cell, so HasSerial
                        // is true only when a serial was typed.
                        cmdLine.Parameters.AddWithValue("@HasSerial", strSerial != "");
                        cmdLine.Parameters.AddWithValue("@StuffComments", Convert.ToString(row.Cells["ColComments"].Value));
                        cmdLine.ExecuteNonQuery();
                    }
                    tr.Commit();
                }
                catch (Exception ex)
                {
                    // Returning here skips the success message and the reset, so the entered
                    // voucher stays on screen to be corrected.
                    tr.Rollback();
                    MessageBox.Show(ex.Message);
                    return;
                }
            }
            MessageBox.Show("سند شماره " + txtFactureNO.Text + " ثبت شد");
            // After a commit the form resets to a new voucher with the next number.
            btnNew_Click(sender, e);
        }
    }
}
