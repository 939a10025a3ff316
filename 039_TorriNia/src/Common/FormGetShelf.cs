/*
 * Builds its list and button in code. The caller sets StoreID before showing the form, because
 * Load reads it once to query that store's shelves and bind them to the list. Picking a row copies
 * its ID and name into the public fields and sets DialogResult to OK, which closes the form when
 * it was opened with ShowDialog.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace TorriNia.Common
{
    /// <summary>Picks a shelf of the store StoreID: a double-click or OK on a row returns OK with ShelfID and ShelfName.</summary>
    public class FormGetShelf : Form
    {
        public int StoreID;
        public int ShelfID;
        public string ShelfName;
        private ListBox listBoxShelf;
        private Button buttonOK;

        public FormGetShelf()
        {
            // Each item is a DataRowView of the bound table, and DisplayMember shows its ShelfName
            // column.
            listBoxShelf = new ListBox { Dock = DockStyle.Fill, DisplayMember = "ShelfName", Name = "listBoxShelf" };
            buttonOK = new Button { Dock = DockStyle.Bottom, Text = "تایید", Name = "buttonOK" };
            listBoxShelf.DoubleClick += buttonOK_Click;
            buttonOK.Click += buttonOK_Click;
            Controls.Add(listBoxShelf);
            Controls.Add(buttonOK);
            ClientSize = new Size(200, 220);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
            RightToLeft = RightToLeft.Yes;
            Font = new Font("Tahoma", 8.25F);
            Text = "انتخاب قفسه";
            Load += FormGetShelf_Load;
        }

        private void FormGetShelf_Load(object sender, EventArgs e)
        {
            DataTable dt = new DataTable();
            SqlDataAdapter da = new SqlDataAdapter("SELECT [ShelfID], [ShelfName] FROM [tblSTORE_DynamicShelf] WHERE [StoreID] = @StoreID", Properties.Settings.Default.Norvivex_StoreConnectionString);
            // An unset StoreID stays 0, so the query then asks for the shelves of store 0.
            da.SelectCommand.Parameters.AddWithValue("@StoreID", StoreID);
            da.Fill(dt);
            listBoxShelf.DataSource = dt;
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            DataRowView row = listBoxShelf.SelectedItem as DataRowView;
            // With nothing selected the click does nothing and the dialog stays open.
            if (row == null) return;
            // The cast expects ShelfID to come back as an int; any other column type throws here.
            ShelfID = (int)row["ShelfID"];
            ShelfName = row["ShelfName"].ToString();
            DialogResult = DialogResult.OK;
        }
    }
}
