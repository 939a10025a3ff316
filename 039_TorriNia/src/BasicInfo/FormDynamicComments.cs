/*
 * Shows the tblSTORE_DynamicComments table in a grid for editing and writes changes back to the
 * database. On load, the table adapter fills the dataset table that the binding source and grid
 * are bound to. Save and delete both push the dataset's pending changes back through that same
 * adapter.
 */
using System;
using System.Windows.Forms;
using DevComponents.DotNetBar;


namespace TorriNia.BasicInfo
{
    public partial class FormDynamicComments : Office2007Form
    {
        public FormDynamicComments()
        {
            InitializeComponent();
        }

        private void FormDynamicComments_Load(object sender, EventArgs e)
        {
            this.tblSTORE_DynamicCommentsTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicComments);
        }

        private void buttonXSave_Click(object sender, EventArgs e)
        {

            string temp;
            // Rows whose comment cell is null make ToString throw, and the empty catch skips them.
            foreach (DataGridViewRow drd in dataGridViewXComments.Rows)
            {
                try
                {
                    temp = drd.Cells["commentDataGridViewTextBoxColumn"].Value.ToString();
                    // Replaces each Persian yeh with the Arabic yeh before saving.
                    temp = temp.Replace('ی', 'ي');
                    drd.Cells["commentDataGridViewTextBoxColumn"].Value = temp;
                }
                catch
                {
                    // NOP
                }
            }
            // Commits the grid's pending cell edit to the DataTable so Update sees it.
            this.tblSTOREDynamicCommentsBindingSource.EndEdit();
            this.tblSTORE_DynamicCommentsTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicComments);

            DevComponents.DotNetBar.MessageBoxEx.Show("Save Finished");
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            DialogResult result = DevComponents.DotNetBar.MessageBoxEx.Show("Are you sure?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);
            if (result == DialogResult.Yes)
            {
                System.Data.DataRowView current = null;
                try
                {
                    // Saves earlier edits first, so a rejected delete rolls back only the
                    // deletion.
                    this.tblSTORE_DynamicCommentsTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicComments);

                    current = this.tblSTOREDynamicCommentsBindingSource.Current as System.Data.DataRowView;
                    this.tblSTOREDynamicCommentsBindingSource.RemoveCurrent();

                    this.tblSTORE_DynamicCommentsTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicComments);
                }
                catch
                {
                    // If the database refuses the delete, RejectChanges undoes the row's local
                    // deletion.
                    if (current != null && current.Row.RowState == System.Data.DataRowState.Deleted)
                    {
                        current.Row.RejectChanges();
                    }
                    MessageBox.Show("امکان حذف وجود ندارد");
                }
            }
        }


    }
}
