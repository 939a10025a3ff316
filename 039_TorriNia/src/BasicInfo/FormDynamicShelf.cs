using System;
using System.Windows.Forms;

namespace TorriNia.BasicInfo
{
    public partial class FormDynamicShelf : DevComponents.DotNetBar.Office2007Form
    {
        public FormDynamicShelf()
        {
            InitializeComponent();
        }

        private void FormDynamicShelf_Load(object sender, EventArgs e)
        {
            // Mono's grid, bound while the lists fill, keeps its columns mapped to the stores and steps onto its new-row
            // line, adding a blank row: it is bound once they are filled.
            this.dataGridViewXShelf.DataSource = null;
            this.tblSTORE_DynamicShelfTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicShelf);
            this.tblSTORE_DynamicStoresTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicStores);
            // Mono's store list stays blank after the fill while the grid shows the first store's rows: it shows that store.
            this.comboBoxExStoreName.SelectedIndex = this.tblSTOREDynamicStoresBindingSource.Position;
            this.dataGridViewXShelf.DataSource = this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource;

        }

        private void buttonXSave_Click(object sender, EventArgs e)
        {
            string txt,txt2;
            foreach (DataGridViewRow dr in dataGridViewXShelf.Rows)
            {
                // Swaps one "ye" form for the form the database stores before the save. A null
                // cell throws on ToString and the empty catch leaves that cell as it is, so the
                // new-row placeholder and blank cells pass through unchanged.
                try { txt = dr.Cells["shelfNameDataGridViewTextBoxColumn"].Value.ToString(); txt = txt.Replace('ی', 'ي'); dr.Cells["shelfNameDataGridViewTextBoxColumn"].Value = txt; }
                catch { }
                try { txt2 = dr.Cells["commentsDataGridViewTextBoxColumn"].Value.ToString(); txt2 = txt2.Replace('ی', 'ي'); dr.Cells["commentsDataGridViewTextBoxColumn"].Value = txt2; }
                catch { }
            }
            // Writes every pending insert, edit and delete on the shelf table in one call. The
            // grid edits above must finish first or the old spelling is saved.
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.EndEdit();
            this.tblSTORE_DynamicShelfTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicShelf);
            DevComponents.DotNetBar.MessageBoxEx.Show("Save Finished");
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            DialogResult dialog = DevComponents.DotNetBar.MessageBoxEx.Show("Are you sure?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
            
            if (dialog == DialogResult.Yes)
            {
                try
                {
                    this.tblSTORE_DynamicShelfTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicShelf);
                    // Pending changes are flushed before and after the removal, so any failure
                    // shows the one message whichever step throws.
                    this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.RemoveCurrent();
                    this.tblSTORE_DynamicShelfTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicShelf);
                }
                catch
                {
                    foreach (System.Data.DataRow row in this.norvivex_StoreDataSet.tblSTORE_DynamicShelf.Select(null, null, System.Data.DataViewRowState.Deleted))
                        row.RejectChanges();
                    MessageBox.Show("امکان حذف وجود ندارد");
                }
            }
        }

        private void dataGridViewXShelf_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (e.RowIndex == dataGridViewXShelf.Rows.Count - 1)
            {
                // When the user starts on the new-row line, it is seeded with a placeholder name
                // and the picked storeroom's name, and that row's binding is refreshed (a whole reset
                // rebuilds Mono's grid under the edit being begun, which cancels the new row).
                dataGridViewXShelf.Rows[dataGridViewXShelf.Rows.Count - 1].Cells["shelfNameDataGridViewTextBoxColumn"].Value = "null";
                dataGridViewXShelf.Rows[dataGridViewXShelf.Rows.Count - 1].Cells["storeNameDataGridViewTextBoxColumn"].Value = comboBoxExStoreName.Text;
                this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.ResetCurrentItem();
            }
        }

        private void dataGridViewXShelf_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Drops the bad edit back to the cell's stored value instead of showing the default
            // error dialog.
            dataGridViewXShelf.RefreshEdit();
        }

    }


}
