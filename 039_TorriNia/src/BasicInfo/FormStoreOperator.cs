/*
 * Edits the operators assigned to each store: the combo box lists store rows, and the grid shows
 * only the operator rows linked to the selected store through a dataset relation. Load fills both
 * tables before binding the grid. Edits stay in the dataset until Save or Delete writes them
 * through the operator table adapter.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace TorriNia.BasicInfo
{
    public class FormStoreOperator : Office2007Form
    {
        private System.ComponentModel.IContainer components = null;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXOperator;
        private DevComponents.DotNetBar.ButtonX buttonXDelete;
        private DevComponents.DotNetBar.ButtonX buttonXSave;
        private DevComponents.DotNetBar.LabelX labelXStoreName;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExStoreName;
        private Norvivex_StoreDataSet norvivex_StoreDataSet;
        private System.Windows.Forms.BindingSource tblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter tblSTORE_DynamicStoresTableAdapter;
        /// <summary>
        /// Bound to the stores source by relation name, so it holds only the operators of the store
        /// the combo box has made current; the grid reads from it.
        /// </summary>
        private System.Windows.Forms.BindingSource fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoreOperatorTableAdapter tblSTORE_DynamicStoreOperatorTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn opIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn storeIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn opFNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn opLNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn commentsDataGridViewTextBoxColumn;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Row deletion in the grid is turned off, so rows are removed only through the Delete
        /// button; OpID, StoreID and last name are hidden, leaving first name and comments visible.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormStoreOperator));
            this.dataGridViewXOperator = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.opIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.storeIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.opFNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.opLNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commentsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new Norvivex_StoreDataSet();
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.buttonXSave = new DevComponents.DotNetBar.ButtonX();
            this.labelXStoreName = new DevComponents.DotNetBar.LabelX();
            this.comboBoxExStoreName = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tblSTORE_DynamicStoresTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter();
            this.tblSTORE_DynamicStoreOperatorTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoreOperatorTableAdapter();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXOperator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewXOperator
            // 
            this.dataGridViewXOperator.AllowUserToDeleteRows = false;
            this.dataGridViewXOperator.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewXOperator.AutoGenerateColumns = false;
            this.dataGridViewXOperator.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewXOperator.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridViewXOperator.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXOperator.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.opIDDataGridViewTextBoxColumn,
            this.storeIDDataGridViewTextBoxColumn,
            this.opFNameDataGridViewTextBoxColumn,
            this.opLNameDataGridViewTextBoxColumn,
            this.commentsDataGridViewTextBoxColumn});
            this.dataGridViewXOperator.DataSource = this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource;
            this.dataGridViewXOperator.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dataGridViewXOperator.Location = new System.Drawing.Point(1, 31);
            this.dataGridViewXOperator.MultiSelect = false;
            this.dataGridViewXOperator.Name = "dataGridViewXOperator";
            this.dataGridViewXOperator.Size = new System.Drawing.Size(485, 205);
            this.dataGridViewXOperator.TabIndex = 17;
            this.dataGridViewXOperator.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewXOperator_CellValueChanged);
            // 
            // opIDDataGridViewTextBoxColumn
            // 
            this.opIDDataGridViewTextBoxColumn.DataPropertyName = "OpID";
            this.opIDDataGridViewTextBoxColumn.HeaderText = "OpID";
            this.opIDDataGridViewTextBoxColumn.Name = "opIDDataGridViewTextBoxColumn";
            this.opIDDataGridViewTextBoxColumn.ReadOnly = true;
            this.opIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // storeIDDataGridViewTextBoxColumn
            // 
            this.storeIDDataGridViewTextBoxColumn.DataPropertyName = "StoreID";
            this.storeIDDataGridViewTextBoxColumn.HeaderText = "StoreID";
            this.storeIDDataGridViewTextBoxColumn.Name = "storeIDDataGridViewTextBoxColumn";
            this.storeIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // opFNameDataGridViewTextBoxColumn
            // 
            this.opFNameDataGridViewTextBoxColumn.DataPropertyName = "OpFName";
            this.opFNameDataGridViewTextBoxColumn.HeaderText = "مسئول انبار";
            this.opFNameDataGridViewTextBoxColumn.Name = "opFNameDataGridViewTextBoxColumn";
            // 
            // opLNameDataGridViewTextBoxColumn
            // 
            this.opLNameDataGridViewTextBoxColumn.DataPropertyName = "OpLName";
            this.opLNameDataGridViewTextBoxColumn.HeaderText = "نام خانوادگی";
            this.opLNameDataGridViewTextBoxColumn.Name = "opLNameDataGridViewTextBoxColumn";
            this.opLNameDataGridViewTextBoxColumn.Visible = false;
            // 
            // commentsDataGridViewTextBoxColumn
            // 
            this.commentsDataGridViewTextBoxColumn.DataPropertyName = "Comments";
            this.commentsDataGridViewTextBoxColumn.HeaderText = "توضیحات";
            this.commentsDataGridViewTextBoxColumn.Name = "commentsDataGridViewTextBoxColumn";
            // 
            // fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource
            // 
            this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource.DataSource = this.tblSTOREDynamicStoresBindingSource;
            this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource.DataMember = "FK_tblSTORE_DynamicStoreOperator_tblSTORE_DynamicStores";
            // 
            // tblSTOREDynamicStoresBindingSource
            // 
            this.tblSTOREDynamicStoresBindingSource.DataMember = "tblSTORE_DynamicStores";
            this.tblSTOREDynamicStoresBindingSource.DataSource = this.norvivex_StoreDataSet;
            // 
            // norvivex_StoreDataSet
            // 
            this.norvivex_StoreDataSet.DataSetName = "Norvivex_StoreDataSet";
            this.norvivex_StoreDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // buttonXDelete
            // 
            this.buttonXDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXDelete.Image = ((System.Drawing.Image)(resources.GetObject("buttonXDelete.Image")));
            this.buttonXDelete.Location = new System.Drawing.Point(185, 241);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(51, 23);
            this.buttonXDelete.TabIndex = 16;
            this.buttonXDelete.Text = "حذف";
            this.buttonXDelete.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right;
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            // 
            // buttonXSave
            // 
            this.buttonXSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXSave.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSave.Image")));
            this.buttonXSave.Location = new System.Drawing.Point(242, 241);
            this.buttonXSave.Name = "buttonXSave";
            this.buttonXSave.Size = new System.Drawing.Size(51, 23);
            this.buttonXSave.TabIndex = 15;
            this.buttonXSave.Text = "ثبت";
            this.buttonXSave.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right;
            this.buttonXSave.Click += new System.EventHandler(this.buttonXSave_Click);
            // 
            // labelXStoreName
            // 
            this.labelXStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXStoreName.AutoSize = true;
            this.labelXStoreName.BackColor = System.Drawing.Color.Transparent;
            this.labelXStoreName.Location = new System.Drawing.Point(439, 8);
            this.labelXStoreName.Name = "labelXStoreName";
            this.labelXStoreName.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXStoreName.Size = new System.Drawing.Size(46, 14);
            this.labelXStoreName.TabIndex = 36;
            this.labelXStoreName.Text = " نام انبار :";
            // 
            // comboBoxExStoreName
            // 
            this.comboBoxExStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.comboBoxExStoreName.DataSource = this.tblSTOREDynamicStoresBindingSource;
            this.comboBoxExStoreName.DisplayMember = "StoreName";
            this.comboBoxExStoreName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExStoreName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExStoreName.FormattingEnabled = true;
            this.comboBoxExStoreName.ItemHeight = 14;
            this.comboBoxExStoreName.Location = new System.Drawing.Point(1, 5);
            this.comboBoxExStoreName.Name = "comboBoxExStoreName";
            this.comboBoxExStoreName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.comboBoxExStoreName.Size = new System.Drawing.Size(432, 20);
            this.comboBoxExStoreName.TabIndex = 35;
            // 
            // tblSTORE_DynamicStoresTableAdapter
            // 
            this.tblSTORE_DynamicStoresTableAdapter.ClearBeforeFill = true;
            // 
            // tblSTORE_DynamicStoreOperatorTableAdapter
            // 
            this.tblSTORE_DynamicStoreOperatorTableAdapter.ClearBeforeFill = true;
            // 
            // FormStoreOperator
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.ClientSize = new System.Drawing.Size(487, 266);
            this.Controls.Add(this.labelXStoreName);
            this.Controls.Add(this.comboBoxExStoreName);
            this.Controls.Add(this.dataGridViewXOperator);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.buttonXSave);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormStoreOperator";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "تعریف مسئول انبار";
            this.Load += new System.EventHandler(this.FormStoreOperator_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXOperator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public FormStoreOperator()
        {
            InitializeComponent();
        }

        private void FormStoreOperator_Load(object sender, EventArgs e)
        {
            // Mono's grid, bound while the lists fill, keeps its columns mapped to the stores and steps onto its new-row
            // line, adding a blank row: it is bound once they are filled.
            this.dataGridViewXOperator.DataSource = null;
            this.tblSTORE_DynamicStoreOperatorTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicStoreOperator);
            this.tblSTORE_DynamicStoresTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicStores);
            // With ClearBeforeFill set, this second fill empties and reloads the operator rows now
            // that the store rows are in the dataset.
            this.tblSTORE_DynamicStoreOperatorTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicStoreOperator);
            // Mono's store list stays blank after the fill while the grid shows the first store's rows: it shows that store.
            this.comboBoxExStoreName.SelectedIndex = this.tblSTOREDynamicStoresBindingSource.Position;
            this.dataGridViewXOperator.DataSource = this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource;
        }
        private void dataGridViewXOperator_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // The focus check limits this to edits made while the grid has focus, so values set by
            // Fill do not pass through it.
            if (this.dataGridViewXOperator.Focused)
            {
                // A DBNull cell also gives an empty string here, so it too becomes the text
                // "null". The assignment raises this event again, but the cell then holds "null"
                // and the branch is skipped.
                if (dataGridViewXOperator.Rows[e.RowIndex].Cells["opFNameDataGridViewTextBoxColumn"].Value.ToString() == "")
                    dataGridViewXOperator.Rows[e.RowIndex].Cells["opFNameDataGridViewTextBoxColumn"].Value = "null";
                if (dataGridViewXOperator.Rows[e.RowIndex].Cells["opLNameDataGridViewTextBoxColumn"].Value.ToString() == "")
                    dataGridViewXOperator.Rows[e.RowIndex].Cells["opLNameDataGridViewTextBoxColumn"].Value = "null";
            }
        }
        private void buttonXSave_Click(object sender, EventArgs e)
        {
            string s7;

            // The loop also visits the grid's new-row line, whose null Value makes ToString throw;
            // the empty catches skip that row and any other cell that fails.
            foreach (DataGridViewRow d in dataGridViewXOperator.Rows)
            {
                try
                {
                    s7 = d.Cells["opFNameDataGridViewTextBoxColumn"].Value.ToString();
                    // Replaces the Persian yeh (U+06CC) with the Arabic yeh (U+064A) in first
                    // names and comments; the last-name column is not converted.
                    s7 = s7.Replace('ی', 'ي');
                    d.Cells["opFNameDataGridViewTextBoxColumn"].Value = s7;
                }
                catch { }
                try
                {
                    s7 = d.Cells["commentsDataGridViewTextBoxColumn"].Value.ToString();
                    s7 = s7.Replace('ی', 'ي');
                    d.Cells["commentsDataGridViewTextBoxColumn"].Value = s7;
                }
                catch { }
            }

            // Commits the row still being edited into the table; without this, Update would not
            // see that row.
            this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource.EndEdit();
            this.tblSTORE_DynamicStoreOperatorTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicStoreOperator);
            MessageBoxEx.Show("Save Finished");
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            DialogResult t = MessageBoxEx.Show("Are you sure?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);
            if (t == DialogResult.Yes)
            {
                // Held before removal so the catch can still reach the row after RemoveCurrent
                // takes it out of the list.
                DataRowView current = this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource.Current as DataRowView;
                try
                {
                    // This first Update writes pending edits, so the second sends only this row's
                    // delete. If that fails, the row is left marked Deleted and RejectChanges
                    // brings it back into the grid.
                    tblSTORE_DynamicStoreOperatorTableAdapter.Update(norvivex_StoreDataSet.tblSTORE_DynamicStoreOperator);
                    this.fKtblSTOREDynamicStoreOperatortblSTOREDynamicStoresBindingSource.RemoveCurrent();
                    tblSTORE_DynamicStoreOperatorTableAdapter.Update(norvivex_StoreDataSet.tblSTORE_DynamicStoreOperator);                    
                }
                catch
                {
                    if (current != null && current.Row.RowState == DataRowState.Deleted)
                        current.Row.RejectChanges();
                    MessageBox.Show("امکان حذف وجود ندارد");
                }
            }
        }
    }
}
