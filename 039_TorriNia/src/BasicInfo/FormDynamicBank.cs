/*
 * Edits a bank list held in a typed DataSet table: Load fills the table through the table adapter,
 * the grid edits it through the BindingSource, and the Save and Delete buttons write changes back
 * with the adapter's Update. Save first rewrites every BankName, then commits pending grid edits
 * before writing. Delete removes the current row and writes it at once, and restores it locally if
 * the write throws.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace TorriNia.BasicInfo
{
    public class FormDynamicBank : Office2007Form
    {
        private System.ComponentModel.IContainer components;
        private DataGridViewX dataGridViewXBank;
        private ButtonX buttonXDelete;
        private ButtonX buttonXSave;
        private Norvivex_StoreDataSet norvivex_StoreDataSet;
        private BindingSource tblSTOREDynamicBankBindingSource;
        private Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicBankTableAdapter tblSTORE_DynamicBankTableAdapter;
        private DataGridViewTextBoxColumn iDDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn bankNameDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn comments1DataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn comments2DataGridViewTextBoxColumn;

        public FormDynamicBank()
        {
            InitializeComponent();
        }

        private void FormDynamicBank_Load(object sender, EventArgs e)
        {
            tblSTORE_DynamicBankTableAdapter.Fill(norvivex_StoreDataSet.tblSTORE_DynamicBank);
        }

        private void dataGridViewXBank_CellValuechanged(object sender, DataGridViewCellEventArgs e)
        {
            // Focused limits this to edits made in the grid. An emptied BankName becomes the
            // literal text "null". Setting Value here raises CellValueChanged again, but the value
            // is then "null", not empty, so it stops there.
            if (dataGridViewXBank.Focused&&dataGridViewXBank.Rows[e.RowIndex].Cells["bankNameDataGridViewTextBoxColumn"].Value.ToString() == "")
            {
                dataGridViewXBank.Rows[e.RowIndex].Cells["bankNameDataGridViewTextBoxColumn"].Value = "null";
            }
        }

        private void buttonXSave_Click(object sender, EventArgs e)
        {
            string str;
            foreach (DataGridViewRow Row in dataGridViewXBank.Rows)
            {
                // If a row's BankName cell has no value, ToString throws, and the empty catch
                // skips that row.
                try
                {
                    str = Row.Cells["bankNameDataGridViewTextBoxColumn"].Value.ToString();
                    // Replaces the Persian yeh with the Arabic yeh, so stored names use one form
                    // of the letter.
                    str = str.Replace('ی', 'ي');
                    Row.Cells["bankNameDataGridViewTextBoxColumn"].Value = str;
                }
                catch
                {
                }
            }
            // EndEdit pushes the edit still open in the grid into the DataTable; without it,
            // Update would not send that edit.
            this.tblSTOREDynamicBankBindingSource.EndEdit();
            this.tblSTORE_DynamicBankTableAdapter.Update(this.norvivex_StoreDataSet.tblSTORE_DynamicBank);
            MessageBoxEx.Show("Save Finished");
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            DialogResult dialogResult =MessageBoxEx.Show("Are you sure?", "",MessageBoxButtons.YesNo,MessageBoxIcon.Exclamation);
            if (dialogResult == DialogResult.Yes)
            {
                try
                {
                    // The first Update writes changes made before this point. After RemoveCurrent
                    // marks the row Deleted, the second Update sends the delete.
                    tblSTORE_DynamicBankTableAdapter.Update(norvivex_StoreDataSet.tblSTORE_DynamicBank);
                    tblSTOREDynamicBankBindingSource.RemoveCurrent();
                    tblSTORE_DynamicBankTableAdapter.Update(norvivex_StoreDataSet.tblSTORE_DynamicBank);
                }
                catch
                {
                    // If either write fails, RejectChanges brings back rows still marked Deleted,
                    // so they show in the grid again.
                    foreach (DataRow deletedRow in norvivex_StoreDataSet.tblSTORE_DynamicBank.Select("", "", DataViewRowState.Deleted))
                    {
                        deletedRow.RejectChanges();
                    }
                    MessageBox.Show("امکان حذف وجود ندارد");
                }
            }
        
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Only BankName is visible, and the grid's own row deletion is off, so rows can be removed
        /// only through buttonXDelete.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDynamicBank));
            this.dataGridViewXBank = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.iDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.bankNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.comments1DataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.comments2DataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tblSTOREDynamicBankBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new TorriNia.Norvivex_StoreDataSet();
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.buttonXSave = new DevComponents.DotNetBar.ButtonX();
            this.tblSTORE_DynamicBankTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicBankTableAdapter();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXBank)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicBankBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewXBank
            // 
            this.dataGridViewXBank.AllowUserToDeleteRows = false;
            this.dataGridViewXBank.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewXBank.AutoGenerateColumns = false;
            this.dataGridViewXBank.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewXBank.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridViewXBank.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXBank.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.iDDataGridViewTextBoxColumn,
            this.bankNameDataGridViewTextBoxColumn,
            this.comments1DataGridViewTextBoxColumn,
            this.comments2DataGridViewTextBoxColumn});
            this.dataGridViewXBank.DataSource = this.tblSTOREDynamicBankBindingSource;
            this.dataGridViewXBank.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dataGridViewXBank.Location = new System.Drawing.Point(1, 2);
            this.dataGridViewXBank.MultiSelect = false;
            this.dataGridViewXBank.Name = "dataGridViewXBank";
            this.dataGridViewXBank.Size = new System.Drawing.Size(399, 237);
            this.dataGridViewXBank.TabIndex = 17;
            this.dataGridViewXBank.CellValueChanged+= new DataGridViewCellEventHandler(dataGridViewXBank_CellValuechanged);
            // 
            // iDDataGridViewTextBoxColumn
            // 
            this.iDDataGridViewTextBoxColumn.DataPropertyName = "ID";
            this.iDDataGridViewTextBoxColumn.HeaderText = "ID";
            this.iDDataGridViewTextBoxColumn.Name = "iDDataGridViewTextBoxColumn";
            this.iDDataGridViewTextBoxColumn.ReadOnly = true;
            this.iDDataGridViewTextBoxColumn.Visible = false;
            // 
            // bankNameDataGridViewTextBoxColumn
            // 
            this.bankNameDataGridViewTextBoxColumn.DataPropertyName = "BankName";
            this.bankNameDataGridViewTextBoxColumn.HeaderText = "بانک";
            this.bankNameDataGridViewTextBoxColumn.Name = "bankNameDataGridViewTextBoxColumn";
            // 
            // comments1DataGridViewTextBoxColumn
            // 
            this.comments1DataGridViewTextBoxColumn.DataPropertyName = "Comments1";
            this.comments1DataGridViewTextBoxColumn.HeaderText = "Comments1";
            this.comments1DataGridViewTextBoxColumn.Name = "comments1DataGridViewTextBoxColumn";
            this.comments1DataGridViewTextBoxColumn.Visible = false;
            // 
            // comments2DataGridViewTextBoxColumn
            // 
            this.comments2DataGridViewTextBoxColumn.DataPropertyName = "Comments2";
            this.comments2DataGridViewTextBoxColumn.HeaderText = "Comments2";
            this.comments2DataGridViewTextBoxColumn.Name = "comments2DataGridViewTextBoxColumn";
            this.comments2DataGridViewTextBoxColumn.Visible = false;
            // 
            // tblSTOREDynamicBankBindingSource
            // 
            this.tblSTOREDynamicBankBindingSource.DataMember = "tblSTORE_DynamicBank";
            this.tblSTOREDynamicBankBindingSource.DataSource = this.norvivex_StoreDataSet;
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
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta;
            this.buttonXDelete.Image = ((System.Drawing.Image)(resources.GetObject("buttonXDelete.Image")));
            this.buttonXDelete.Location = new System.Drawing.Point(142, 245);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(51, 23);
            this.buttonXDelete.TabIndex = 16;
            this.buttonXDelete.Text = "حذف";
            this.buttonXDelete.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left;
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            // 
            // buttonXSave
            // 
            this.buttonXSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXSave.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSave.Image")));
            this.buttonXSave.Location = new System.Drawing.Point(199, 245);
            this.buttonXSave.Name = "buttonXSave";
            this.buttonXSave.Size = new System.Drawing.Size(51, 23);
            this.buttonXSave.TabIndex = 15;
            this.buttonXSave.Text = "ثبت";
            this.buttonXSave.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left;
            this.buttonXSave.Click += new System.EventHandler(this.buttonXSave_Click);
            // 
            // tblSTORE_DynamicBankTableAdapter
            // 
            this.tblSTORE_DynamicBankTableAdapter.ClearBeforeFill = true;
            // 
            // FormDynamicBank
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.ClientSize = new System.Drawing.Size(400, 272);
            this.Controls.Add(this.dataGridViewXBank);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.buttonXSave);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDynamicBank";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "تعریف بانک";
            this.Load += new System.EventHandler(this.FormDynamicBank_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXBank)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicBankBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
