namespace TorriNia.BasicInfo
{
    partial class FormDynamicShelf
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDynamicShelf));
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.buttonXSave = new DevComponents.DotNetBar.ButtonX();
            this.dataGridViewXShelf = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.shelfIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.shelfNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.shelfCommentsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commentsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.storeIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.storeNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new TorriNia.Norvivex_StoreDataSet();
            this.comboBoxExStoreName = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelXStoreName = new DevComponents.DotNetBar.LabelX();
            this.tblSTORE_DynamicStoresTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter();
            this.tblSTORE_DynamicShelfTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicShelfTableAdapter();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXShelf)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            this.SuspendLayout();
            // 
            // buttonXDelete
            // 
            this.buttonXDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground;
            this.buttonXDelete.Image = ((System.Drawing.Image)(resources.GetObject("buttonXDelete.Image")));
            this.buttonXDelete.ImageFixedSize = new System.Drawing.Size(16, 16);
            this.buttonXDelete.Location = new System.Drawing.Point(151, 242);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(55, 23);
            this.buttonXDelete.TabIndex = 11;
            this.buttonXDelete.Text = "حذف";
            this.buttonXDelete.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right;
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            // 
            // buttonXSave
            // 
            this.buttonXSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXSave.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSave.Image")));
            this.buttonXSave.Location = new System.Drawing.Point(212, 242);
            this.buttonXSave.Name = "buttonXSave";
            this.buttonXSave.Size = new System.Drawing.Size(67, 23);
            this.buttonXSave.TabIndex = 10;
            this.buttonXSave.Text = "ثبت";
            this.buttonXSave.Click += new System.EventHandler(this.buttonXSave_Click);
            // 
            // dataGridViewXShelf
            // 
            this.dataGridViewXShelf.AllowUserToDeleteRows = false;
            this.dataGridViewXShelf.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewXShelf.AutoGenerateColumns = false;
            this.dataGridViewXShelf.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridViewXShelf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXShelf.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.shelfIDDataGridViewTextBoxColumn,
            this.shelfNameDataGridViewTextBoxColumn,
            this.shelfCommentsDataGridViewTextBoxColumn,
            this.commentsDataGridViewTextBoxColumn,
            this.storeIDDataGridViewTextBoxColumn,
            this.storeNameDataGridViewTextBoxColumn});
            this.dataGridViewXShelf.DataSource = this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource;
            this.dataGridViewXShelf.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dataGridViewXShelf.Location = new System.Drawing.Point(2, 38);
            this.dataGridViewXShelf.MultiSelect = false;
            this.dataGridViewXShelf.Name = "dataGridViewXShelf";
            this.dataGridViewXShelf.Size = new System.Drawing.Size(421, 200);
            this.dataGridViewXShelf.TabIndex = 12;
            this.dataGridViewXShelf.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridViewXShelf_CellBeginEdit);
            this.dataGridViewXShelf.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridViewXShelf_DataError);
            // 
            // shelfIDDataGridViewTextBoxColumn
            // 
            this.shelfIDDataGridViewTextBoxColumn.DataPropertyName = "ShelfID";
            this.shelfIDDataGridViewTextBoxColumn.HeaderText = "ShelfID";
            this.shelfIDDataGridViewTextBoxColumn.Name = "shelfIDDataGridViewTextBoxColumn";
            this.shelfIDDataGridViewTextBoxColumn.ReadOnly = true;
            this.shelfIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // shelfNameDataGridViewTextBoxColumn
            // 
            this.shelfNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.shelfNameDataGridViewTextBoxColumn.DataPropertyName = "ShelfName";
            this.shelfNameDataGridViewTextBoxColumn.HeaderText = "نام قفسه";
            this.shelfNameDataGridViewTextBoxColumn.Name = "shelfNameDataGridViewTextBoxColumn";
            // 
            // shelfCommentsDataGridViewTextBoxColumn
            // 
            this.shelfCommentsDataGridViewTextBoxColumn.DataPropertyName = "ShelfComments";
            this.shelfCommentsDataGridViewTextBoxColumn.HeaderText = "ShelfComments";
            this.shelfCommentsDataGridViewTextBoxColumn.Name = "shelfCommentsDataGridViewTextBoxColumn";
            this.shelfCommentsDataGridViewTextBoxColumn.Visible = false;
            // 
            // commentsDataGridViewTextBoxColumn
            // 
            this.commentsDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.commentsDataGridViewTextBoxColumn.DataPropertyName = "Comments";
            this.commentsDataGridViewTextBoxColumn.HeaderText = "توضیحات";
            this.commentsDataGridViewTextBoxColumn.Name = "commentsDataGridViewTextBoxColumn";
            // 
            // storeIDDataGridViewTextBoxColumn
            // 
            this.storeIDDataGridViewTextBoxColumn.DataPropertyName = "StoreID";
            this.storeIDDataGridViewTextBoxColumn.HeaderText = "StoreID";
            this.storeIDDataGridViewTextBoxColumn.Name = "storeIDDataGridViewTextBoxColumn";
            this.storeIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // storeNameDataGridViewTextBoxColumn
            // 
            this.storeNameDataGridViewTextBoxColumn.DataPropertyName = "StoreName";
            this.storeNameDataGridViewTextBoxColumn.HeaderText = "نام انبار";
            this.storeNameDataGridViewTextBoxColumn.Name = "storeNameDataGridViewTextBoxColumn";
            this.storeNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource
            // 
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.DataSource = this.tblSTOREDynamicStoresBindingSource;
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.DataMember = "FK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores";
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
            this.comboBoxExStoreName.Location = new System.Drawing.Point(2, 12);
            this.comboBoxExStoreName.Name = "comboBoxExStoreName";
            this.comboBoxExStoreName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.comboBoxExStoreName.Size = new System.Drawing.Size(421, 20);
            this.comboBoxExStoreName.TabIndex = 13;
            // 
            // labelXStoreName
            // 
            this.labelXStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXStoreName.AutoSize = true;
            this.labelXStoreName.BackColor = System.Drawing.Color.Transparent;
            this.labelXStoreName.Location = new System.Drawing.Point(438, 14);
            this.labelXStoreName.Name = "labelXStoreName";
            this.labelXStoreName.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXStoreName.Size = new System.Drawing.Size(46, 14);
            this.labelXStoreName.TabIndex = 34;
            this.labelXStoreName.Text = " نام انبار :";
            // 
            // tblSTORE_DynamicStoresTableAdapter
            // 
            this.tblSTORE_DynamicStoresTableAdapter.ClearBeforeFill = true;
            // 
            // tblSTORE_DynamicShelfTableAdapter
            // 
            this.tblSTORE_DynamicShelfTableAdapter.ClearBeforeFill = true;
            // 
            // FormDynamicShelf
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.ClientSize = new System.Drawing.Size(484, 266);
            this.Controls.Add(this.labelXStoreName);
            this.Controls.Add(this.comboBoxExStoreName);
            this.Controls.Add(this.dataGridViewXShelf);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.buttonXSave);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDynamicShelf";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "تعریف محل قرار گرفتن کالا در انبار";
            this.Load += new System.EventHandler(this.FormDynamicShelf_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXShelf)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private DevComponents.DotNetBar.ButtonX buttonXDelete;
        private DevComponents.DotNetBar.ButtonX buttonXSave;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXShelf;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExStoreName;
        private DevComponents.DotNetBar.LabelX labelXStoreName;
        private TorriNia.Norvivex_StoreDataSet norvivex_StoreDataSet;
        private System.Windows.Forms.BindingSource tblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter tblSTORE_DynamicStoresTableAdapter;
        private System.Windows.Forms.BindingSource fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicShelfTableAdapter tblSTORE_DynamicShelfTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn shelfIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn shelfNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn shelfCommentsDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn commentsDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn storeIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn storeNameDataGridViewTextBoxColumn;
    }
}
