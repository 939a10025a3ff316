/*
 * Lets the user pick one catalogue item from a list filtered by typed text. The constructor builds
 * a fixed-schema table and binds the grid to it. Each change of the search text, and the form's
 * Load, reruns a LIKE query on the catalogue and refills that same table. OK or a double-click
 * takes the current row's underlying DataRow, sets the string result and closes. Callers read the
 * dialogResult and returnRow fields, not Form.DialogResult.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace TorriNia.Sell
{
    /// <summary>
    /// Picks an item of the product catalogue (tblIMS_GroupComponentProduct of the "Foreign" database) by part of its
    /// name. On OK, dialogResult is "OK" and returnRow holds the item as FormGetSerials reads it: 0 ID, 1 name,
    /// 5 warranty, 6 price, 8 comment, 10 whether it has a serial (items of type 2 are not tracked and have none).
    /// </summary>
    public class FormInput : Form
    {
        public string CallFrom;
        /// <summary>
        /// Set to "Cancel" by every refresh, including the one at Load, and to "OK" only after a
        /// row is picked, so closing the window without picking leaves "Cancel".
        /// </summary>
        public string dialogResult;
        /// <summary>
        /// This is a row of m_dtStuffs itself, so its column indexes follow the order the
        /// constructor adds them in.
        /// </summary>
        public DataRow returnRow;
        private DataTable m_dtStuffs;
        private TextBox textBoxSearch;
        private DataGridView dataGridViewStuffs;
        private Button buttonOK;

        public FormInput()
        {
            // The order of these Add calls fixes the indexes returnRow readers use: ID is 0,
            // Warranty 5, Price 6, Comment 8 and HasSerial 10.
            m_dtStuffs = new DataTable("Stuffs");
            m_dtStuffs.Columns.Add("ID", typeof(int));
            m_dtStuffs.Columns.Add("Name", typeof(string));
            m_dtStuffs.Columns.Add("GroupCd", typeof(int));
            m_dtStuffs.Columns.Add("Type", typeof(int));
            m_dtStuffs.Columns.Add("Unit", typeof(string));
            m_dtStuffs.Columns.Add("Warranty", typeof(string));
            m_dtStuffs.Columns.Add("Price", typeof(long));
            m_dtStuffs.Columns.Add("MinCount", typeof(int));
            m_dtStuffs.Columns.Add("Comment", typeof(string));
            m_dtStuffs.Columns.Add("MaxDiscount", typeof(int));
            m_dtStuffs.Columns.Add("HasSerial", typeof(bool));

            textBoxSearch = new TextBox { Dock = DockStyle.Top, Name = "textBoxSearch" };
            // The grid is bound once; later refills change the rows of the same table, so the
            // binding never has to be redone.
            dataGridViewStuffs = new DataGridView { Dock = DockStyle.Fill, Name = "dataGridViewStuffs", ReadOnly = true, AllowUserToAddRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false, DataSource = m_dtStuffs };
            buttonOK = new Button { Dock = DockStyle.Bottom, Text = "تایید", Name = "buttonOK" };
            textBoxSearch.TextChanged += textBoxSearch_TextChanged;
            // CellDoubleClick passes DataGridViewCellEventArgs, which derives from EventArgs, so
            // the OK handler fits both events.
            dataGridViewStuffs.CellDoubleClick += buttonOK_Click;
            buttonOK.Click += buttonOK_Click;
            // The Fill grid is added before the Top box and the Bottom button so that it takes
            // only the space they leave.
            Controls.Add(dataGridViewStuffs);
            Controls.Add(textBoxSearch);
            Controls.Add(buttonOK);
            ClientSize = new Size(420, 300);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            RightToLeft = RightToLeft.Yes;
            Font = new Font("Tahoma", 8.25F);
            Text = "انتخاب کالا";
            // With the box still empty, the query is LIKE '%' + '' + '%', which matches every
            // non-null name, so the full list shows on opening.
            Load += textBoxSearch_TextChanged;
        }

        private void textBoxSearch_TextChanged(object sender, EventArgs e)
        {
            dialogResult = "Cancel";
            DataTable dt = new DataTable();
            // The typed text goes in as a parameter and the % wrapping is done in SQL, so "ab"
            // matches any name containing "ab".
            SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM [tblIMS_GroupComponentProduct] WHERE [chName] LIKE '%' + @search + '%' ORDER BY [chName]", Properties.Settings.Default.Norvivex_ForeignConnectionString);
            da.SelectCommand.Parameters.AddWithValue("@search", textBoxSearch.Text);
            da.Fill(dt);
            // Clear comes after Fill, so if the query throws, the previous list stays on screen.
            m_dtStuffs.Clear();
            foreach (DataRow r in dt.Rows)
                m_dtStuffs.Rows.Add(r["iId"], r["chName"], r["iGroupCd"], r["iType"], r["chUnit"], DBNull.Value, r["iPrice"], r["iMinCount"], r["chDes"], r["iMaxDiscount"],
                    !(r["iType"] is int) || (int)r["iType"] != 2);
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // With an empty list there is no current row, so the click does nothing and the dialog
            // stays open.
            if (dataGridViewStuffs.CurrentRow == null) return;
            // The grid is bound to a DataTable, so each bound item is a DataRowView whose Row is
            // the table's own row.
            returnRow = ((DataRowView)dataGridViewStuffs.CurrentRow.DataBoundItem).Row;
            dialogResult = "OK";
            Close();
        }
    }
}
