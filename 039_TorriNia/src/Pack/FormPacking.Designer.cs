namespace TorriNia.Pack
{
    partial class FormPacking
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPacking));
            this.labelXBoxSerialNO = new DevComponents.DotNetBar.LabelX();
            this.textBoxXBoxSerialNO = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.comboBoxExStoreName = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new TorriNia.Norvivex_StoreDataSet();
            this.labelXStoreName = new DevComponents.DotNetBar.LabelX();
            this.comboBoxExShelfName = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.labelXShelfName = new DevComponents.DotNetBar.LabelX();
            this.tblSTORE_DynamicStoresTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter();
            this.tblSTORE_DynamicShelfTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicShelfTableAdapter();
            this.labelXComments = new DevComponents.DotNetBar.LabelX();
            this.textBoxXComments = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.dataGridViewXStuffs = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.ColumnXStuffName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXSerialNO = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXCount = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXPrice = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXDiscount = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXStoreName = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.ColumnXShelf = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXStuffDamaged = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.ColumnXWarranty = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXComment = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXStuffID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXHasSerial = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.ColumnXStoreID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnXShelfID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.buttonXGridEdit = new DevComponents.DotNetBar.ButtonX();
            this.buttonXFactureNOSearch = new DevComponents.DotNetBar.ButtonX();
            this.labelXFactureNO = new DevComponents.DotNetBar.LabelX();
            this.textBoxXFactureNO = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.faDatePickerDate = new FarsiLibrary.Win.Controls.FADatePicker();
            this.labelXDate = new DevComponents.DotNetBar.LabelX();
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.buttonXExit = new DevComponents.DotNetBar.ButtonX();
            this.buttonXSave = new DevComponents.DotNetBar.ButtonX();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXStuffs)).BeginInit();
            this.SuspendLayout();
            // 
            // labelXBoxSerialNO
            // 
            this.labelXBoxSerialNO.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXBoxSerialNO.AutoSize = true;
            this.labelXBoxSerialNO.BackColor = System.Drawing.Color.Transparent;
            this.labelXBoxSerialNO.ForeColor = System.Drawing.Color.White;
            this.labelXBoxSerialNO.Location = new System.Drawing.Point(465, 41);
            this.labelXBoxSerialNO.Name = "labelXBoxSerialNO";
            this.labelXBoxSerialNO.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXBoxSerialNO.Size = new System.Drawing.Size(104, 14);
            this.labelXBoxSerialNO.TabIndex = 7;
            this.labelXBoxSerialNO.Text = " شمارۀ سریال بسته :";
            // 
            // textBoxXBoxSerialNO
            // 
            this.textBoxXBoxSerialNO.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.textBoxXBoxSerialNO.Border.Class = "TextBoxBorder";
            this.textBoxXBoxSerialNO.FocusHighlightColor = System.Drawing.Color.Gold;
            this.textBoxXBoxSerialNO.Location = new System.Drawing.Point(12, 38);
            this.textBoxXBoxSerialNO.MaxLength = 15;
            this.textBoxXBoxSerialNO.Name = "textBoxXBoxSerialNO";
            this.textBoxXBoxSerialNO.Size = new System.Drawing.Size(447, 20);
            this.textBoxXBoxSerialNO.TabIndex = 8;
            this.textBoxXBoxSerialNO.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextBox_keyPress);
            this.textBoxXBoxSerialNO.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBox_keyDown);
            // 
            // comboBoxExStoreName
            // 
            this.comboBoxExStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboBoxExStoreName.DataSource = this.tblSTOREDynamicStoresBindingSource;
            this.comboBoxExStoreName.DisplayMember = "StoreName";
            this.comboBoxExStoreName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExStoreName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExStoreName.FormattingEnabled = true;
            this.comboBoxExStoreName.ItemHeight = 14;
            this.comboBoxExStoreName.Location = new System.Drawing.Point(281, 64);
            this.comboBoxExStoreName.Name = "comboBoxExStoreName";
            this.comboBoxExStoreName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.comboBoxExStoreName.Size = new System.Drawing.Size(178, 20);
            this.comboBoxExStoreName.TabIndex = 29;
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
            // labelXStoreName
            // 
            this.labelXStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXStoreName.AutoSize = true;
            this.labelXStoreName.BackColor = System.Drawing.Color.Transparent;
            this.labelXStoreName.ForeColor = System.Drawing.Color.White;
            this.labelXStoreName.Location = new System.Drawing.Point(466, 68);
            this.labelXStoreName.Name = "labelXStoreName";
            this.labelXStoreName.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXStoreName.Size = new System.Drawing.Size(46, 14);
            this.labelXStoreName.TabIndex = 28;
            this.labelXStoreName.Text = " نام انبار :";
            // 
            // comboBoxExShelfName
            // 
            this.comboBoxExShelfName.DataSource = this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource;
            this.comboBoxExShelfName.DisplayMember = "ShelfName";
            this.comboBoxExShelfName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExShelfName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExShelfName.FormattingEnabled = true;
            this.comboBoxExShelfName.ItemHeight = 14;
            this.comboBoxExShelfName.Location = new System.Drawing.Point(12, 64);
            this.comboBoxExShelfName.Name = "comboBoxExShelfName";
            this.comboBoxExShelfName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.comboBoxExShelfName.Size = new System.Drawing.Size(178, 20);
            this.comboBoxExShelfName.TabIndex = 31;
            // 
            // fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource
            // 
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.DataMember = "FK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores";
            this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource.DataSource = this.tblSTOREDynamicStoresBindingSource;
            // 
            // labelXShelfName
            // 
            this.labelXShelfName.AutoSize = true;
            this.labelXShelfName.BackColor = System.Drawing.Color.Transparent;
            this.labelXShelfName.ForeColor = System.Drawing.Color.White;
            this.labelXShelfName.Location = new System.Drawing.Point(196, 68);
            this.labelXShelfName.Name = "labelXShelfName";
            this.labelXShelfName.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXShelfName.Size = new System.Drawing.Size(58, 14);
            this.labelXShelfName.TabIndex = 30;
            this.labelXShelfName.Text = " نام قفسه :";
            // 
            // tblSTORE_DynamicStoresTableAdapter
            // 
            this.tblSTORE_DynamicStoresTableAdapter.ClearBeforeFill = true;
            // 
            // tblSTORE_DynamicShelfTableAdapter
            // 
            this.tblSTORE_DynamicShelfTableAdapter.ClearBeforeFill = true;
            // 
            // labelXComments
            // 
            this.labelXComments.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXComments.AutoSize = true;
            this.labelXComments.BackColor = System.Drawing.Color.Transparent;
            this.labelXComments.ForeColor = System.Drawing.Color.White;
            this.labelXComments.Location = new System.Drawing.Point(466, 93);
            this.labelXComments.Name = "labelXComments";
            this.labelXComments.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXComments.Size = new System.Drawing.Size(53, 14);
            this.labelXComments.TabIndex = 35;
            this.labelXComments.Text = " توضیحات :";
            // 
            // textBoxXComments
            // 
            this.textBoxXComments.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.textBoxXComments.Border.Class = "TextBoxBorder";
            this.textBoxXComments.Location = new System.Drawing.Point(12, 90);
            this.textBoxXComments.Name = "textBoxXComments";
            this.textBoxXComments.Size = new System.Drawing.Size(447, 20);
            this.textBoxXComments.TabIndex = 34;
            // 
            // dataGridViewXStuffs
            // 
            this.dataGridViewXStuffs.AllowUserToAddRows = false;
            this.dataGridViewXStuffs.AllowUserToDeleteRows = false;
            this.dataGridViewXStuffs.AllowUserToResizeRows = false;
            this.dataGridViewXStuffs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewXStuffs.BackgroundColor = System.Drawing.Color.Gainsboro;
            this.dataGridViewXStuffs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXStuffs.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColumnXStuffName,
            this.ColumnXSerialNO,
            this.ColumnXCount,
            this.ColumnXPrice,
            this.ColumnXDiscount,
            this.ColumnXStoreName,
            this.ColumnXShelf,
            this.ColumnXStuffDamaged,
            this.ColumnXWarranty,
            this.ColumnXComment,
            this.ColumnXStuffID,
            this.ColumnXHasSerial,
            this.ColumnXStoreID,
            this.ColumnXShelfID});
            this.dataGridViewXStuffs.GridColor = System.Drawing.Color.FromArgb(208, 215, 229);
            this.dataGridViewXStuffs.Location = new System.Drawing.Point(12, 116);
            this.dataGridViewXStuffs.MultiSelect = false;
            this.dataGridViewXStuffs.Name = "dataGridViewXStuffs";
            this.dataGridViewXStuffs.ReadOnly = true;
            this.dataGridViewXStuffs.RowHeadersVisible = false;
            this.dataGridViewXStuffs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.dataGridViewXStuffs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewXStuffs.Size = new System.Drawing.Size(447, 252);
            this.dataGridViewXStuffs.TabIndex = 46;
            this.dataGridViewXStuffs.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewXStuffs_CellDoubleClick);
            // 
            // ColumnXStuffName
            // 
            this.ColumnXStuffName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.ColumnXStuffName.HeaderText = "نام کالا";
            this.ColumnXStuffName.Name = "ColumnXStuffName";
            this.ColumnXStuffName.ReadOnly = true;
            this.ColumnXStuffName.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnXStuffName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // ColumnXSerialNO
            // 
            this.ColumnXSerialNO.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle1.Format = "N0";
            dataGridViewCellStyle1.NullValue = null;
            this.ColumnXSerialNO.DefaultCellStyle = dataGridViewCellStyle1;
            this.ColumnXSerialNO.HeaderText = "شمارۀ سریال";
            this.ColumnXSerialNO.MaxInputLength = 15;
            this.ColumnXSerialNO.Name = "ColumnXSerialNO";
            this.ColumnXSerialNO.ReadOnly = true;
            this.ColumnXSerialNO.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.ColumnXSerialNO.Width = 95;
            // 
            // ColumnXCount
            // 
            this.ColumnXCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXCount.HeaderText = "تعداد";
            this.ColumnXCount.Name = "ColumnXCount";
            this.ColumnXCount.ReadOnly = true;
            this.ColumnXCount.Width = 50;
            // 
            // ColumnXPrice
            // 
            this.ColumnXPrice.HeaderText = "قیمت";
            this.ColumnXPrice.Name = "ColumnXPrice";
            this.ColumnXPrice.ReadOnly = true;
            this.ColumnXPrice.Visible = false;
            // 
            // ColumnXDiscount
            // 
            this.ColumnXDiscount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXDiscount.HeaderText = "تخفیف";
            this.ColumnXDiscount.Name = "ColumnXDiscount";
            this.ColumnXDiscount.ReadOnly = true;
            this.ColumnXDiscount.Visible = false;
            this.ColumnXDiscount.Width = 45;
            // 
            // ColumnXStoreName
            // 
            this.ColumnXStoreName.HeaderText = "نام انبار";
            this.ColumnXStoreName.Name = "ColumnXStoreName";
            this.ColumnXStoreName.ReadOnly = true;
            this.ColumnXStoreName.Visible = false;
            // 
            // ColumnXShelf
            // 
            this.ColumnXShelf.HeaderText = "قفسه";
            this.ColumnXShelf.Name = "ColumnXShelf";
            this.ColumnXShelf.ReadOnly = true;
            this.ColumnXShelf.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnXShelf.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.ColumnXShelf.Visible = false;
            this.ColumnXShelf.Width = 50;
            // 
            // ColumnXStuffDamaged
            // 
            this.ColumnXStuffDamaged.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXStuffDamaged.HeaderText = "معیوب";
            this.ColumnXStuffDamaged.Name = "ColumnXStuffDamaged";
            this.ColumnXStuffDamaged.ReadOnly = true;
            this.ColumnXStuffDamaged.Visible = false;
            this.ColumnXStuffDamaged.Width = 40;
            // 
            // ColumnXWarranty
            // 
            this.ColumnXWarranty.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXWarranty.HeaderText = "گارانتی";
            this.ColumnXWarranty.Name = "ColumnXWarranty";
            this.ColumnXWarranty.ReadOnly = true;
            this.ColumnXWarranty.Visible = false;
            this.ColumnXWarranty.Width = 45;
            // 
            // ColumnXComment
            // 
            this.ColumnXComment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.ColumnXComment.HeaderText = "توضیحات";
            this.ColumnXComment.Name = "ColumnXComment";
            this.ColumnXComment.ReadOnly = true;
            // 
            // ColumnXStuffID
            // 
            this.ColumnXStuffID.HeaderText = "StuffID";
            this.ColumnXStuffID.Name = "ColumnXStuffID";
            this.ColumnXStuffID.ReadOnly = true;
            this.ColumnXStuffID.Visible = false;
            // 
            // ColumnXHasSerial
            // 
            this.ColumnXHasSerial.HeaderText = "HasSerial";
            this.ColumnXHasSerial.Name = "ColumnXHasSerial";
            this.ColumnXHasSerial.ReadOnly = true;
            this.ColumnXHasSerial.Visible = false;
            this.ColumnXHasSerial.Width = 20;
            // 
            // ColumnXStoreID
            // 
            this.ColumnXStoreID.HeaderText = "StoreID";
            this.ColumnXStoreID.Name = "ColumnXStoreID";
            this.ColumnXStoreID.ReadOnly = true;
            this.ColumnXStoreID.Visible = false;
            this.ColumnXStoreID.Width = 20;
            // 
            // ColumnXShelfID
            // 
            this.ColumnXShelfID.HeaderText = "ShelfID";
            this.ColumnXShelfID.Name = "ColumnXShelfID";
            this.ColumnXShelfID.ReadOnly = true;
            this.ColumnXShelfID.Visible = false;
            // 
            // buttonXGridEdit
            // 
            this.buttonXGridEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXGridEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXGridEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground;
            this.buttonXGridEdit.Location = new System.Drawing.Point(466, 140);
            this.buttonXGridEdit.Name = "buttonXGridEdit";
            this.buttonXGridEdit.Size = new System.Drawing.Size(104, 23);
            this.buttonXGridEdit.TabIndex = 47;
            this.buttonXGridEdit.Text = "ویرایش لیست";
            this.buttonXGridEdit.Click += new System.EventHandler(this.buttonXGridEdit_Click);
            // 
            // buttonXFactureNOSearch
            // 
            this.buttonXFactureNOSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXFactureNOSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXFactureNOSearch.BackColor = System.Drawing.Color.Transparent;
            this.buttonXFactureNOSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.buttonXFactureNOSearch.Image = ((System.Drawing.Image)(resources.GetObject("buttonXFactureNOSearch.Image")));
            this.buttonXFactureNOSearch.ImageFixedSize = new System.Drawing.Size(15, 15);
            this.buttonXFactureNOSearch.Location = new System.Drawing.Point(322, 12);
            this.buttonXFactureNOSearch.Name = "buttonXFactureNOSearch";
            this.buttonXFactureNOSearch.Size = new System.Drawing.Size(24, 20);
            this.buttonXFactureNOSearch.TabIndex = 53;
            this.buttonXFactureNOSearch.Tooltip = "ویرایش سند";
            this.buttonXFactureNOSearch.Click += new System.EventHandler(this.buttonXFactureNOSearch_Click);
            // 
            // labelXFactureNO
            // 
            this.labelXFactureNO.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelXFactureNO.AutoSize = true;
            this.labelXFactureNO.BackColor = System.Drawing.Color.Transparent;
            this.labelXFactureNO.ForeColor = System.Drawing.Color.White;
            this.labelXFactureNO.Location = new System.Drawing.Point(465, 15);
            this.labelXFactureNO.Name = "labelXFactureNO";
            this.labelXFactureNO.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXFactureNO.Size = new System.Drawing.Size(67, 14);
            this.labelXFactureNO.TabIndex = 51;
            this.labelXFactureNO.Text = " شمارۀ سند :";
            // 
            // textBoxXFactureNO
            // 
            this.textBoxXFactureNO.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.textBoxXFactureNO.Border.Class = "TextBoxBorder";
            this.textBoxXFactureNO.FocusHighlightColor = System.Drawing.Color.Gold;
            this.textBoxXFactureNO.Location = new System.Drawing.Point(349, 12);
            this.textBoxXFactureNO.MaxLength = 15;
            this.textBoxXFactureNO.Name = "textBoxXFactureNO";
            this.textBoxXFactureNO.Size = new System.Drawing.Size(110, 20);
            this.textBoxXFactureNO.TabIndex = 52;
            // 
            // faDatePickerDate
            // 
            this.faDatePickerDate.Location = new System.Drawing.Point(12, 12);
            this.faDatePickerDate.Name = "faDatePickerDate";
            this.faDatePickerDate.Size = new System.Drawing.Size(127, 20);
            this.faDatePickerDate.TabIndex = 55;
            this.faDatePickerDate.Theme = FarsiLibrary.Win.Enums.ThemeTypes.Office2003;
            // 
            // labelXDate
            // 
            this.labelXDate.BackColor = System.Drawing.Color.Transparent;
            this.labelXDate.ForeColor = System.Drawing.Color.White;
            this.labelXDate.Location = new System.Drawing.Point(145, 12);
            this.labelXDate.Name = "labelXDate";
            this.labelXDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXDate.Size = new System.Drawing.Size(37, 20);
            this.labelXDate.TabIndex = 54;
            this.labelXDate.Text = " تاریخ :";
            // 
            // buttonXDelete
            // 
            this.buttonXDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground;
            this.buttonXDelete.Enabled = false;
            this.buttonXDelete.Image = ((System.Drawing.Image)(resources.GetObject("buttonXDelete.Image")));
            this.buttonXDelete.ImageFixedSize = new System.Drawing.Size(16, 16);
            this.buttonXDelete.Location = new System.Drawing.Point(244, 374);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(87, 23);
            this.buttonXDelete.TabIndex = 58;
            this.buttonXDelete.Text = "ابطال فاکتور";
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            // 
            // buttonXExit
            // 
            this.buttonXExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXExit.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground;
            this.buttonXExit.Image = ((System.Drawing.Image)(resources.GetObject("buttonXExit.Image")));
            this.buttonXExit.Location = new System.Drawing.Point(163, 374);
            this.buttonXExit.Name = "buttonXExit";
            this.buttonXExit.Size = new System.Drawing.Size(75, 23);
            this.buttonXExit.TabIndex = 57;
            this.buttonXExit.Text = "خروج";
            this.buttonXExit.Click += new System.EventHandler(this.buttonXExit_Click);
            // 
            // buttonXSave
            // 
            this.buttonXSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXSave.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.buttonXSave.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSave.Image")));
            this.buttonXSave.ImageFixedSize = new System.Drawing.Size(16, 16);
            this.buttonXSave.Location = new System.Drawing.Point(337, 374);
            this.buttonXSave.Name = "buttonXSave";
            this.buttonXSave.Size = new System.Drawing.Size(75, 23);
            this.buttonXSave.TabIndex = 56;
            this.buttonXSave.Text = "ثبت";
            this.buttonXSave.Click += new System.EventHandler(this.buttonXSave_Click);
            // 
            // FormPacking
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.ClientSize = new System.Drawing.Size(581, 404);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.buttonXExit);
            this.Controls.Add(this.buttonXSave);
            this.Controls.Add(this.faDatePickerDate);
            this.Controls.Add(this.labelXDate);
            this.Controls.Add(this.buttonXFactureNOSearch);
            this.Controls.Add(this.labelXFactureNO);
            this.Controls.Add(this.textBoxXFactureNO);
            this.Controls.Add(this.buttonXGridEdit);
            this.Controls.Add(this.dataGridViewXStuffs);
            this.Controls.Add(this.labelXComments);
            this.Controls.Add(this.textBoxXComments);
            this.Controls.Add(this.comboBoxExShelfName);
            this.Controls.Add(this.labelXShelfName);
            this.Controls.Add(this.comboBoxExStoreName);
            this.Controls.Add(this.labelXStoreName);
            this.Controls.Add(this.labelXBoxSerialNO);
            this.Controls.Add(this.textBoxXBoxSerialNO);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(589, 437);
            this.Name = "FormPacking";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "بسته بندی";
            this.Shown += new System.EventHandler(this.FormPacking_Shown);
            this.Load += new System.EventHandler(this.FormPacking_Load);
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXStuffs)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevComponents.DotNetBar.LabelX labelXBoxSerialNO;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXBoxSerialNO;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExStoreName;
        private DevComponents.DotNetBar.LabelX labelXStoreName;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExShelfName;
        private DevComponents.DotNetBar.LabelX labelXShelfName;
        private Norvivex_StoreDataSet norvivex_StoreDataSet;
        private System.Windows.Forms.BindingSource tblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicStoresTableAdapter tblSTORE_DynamicStoresTableAdapter;
        private System.Windows.Forms.BindingSource fKtblSTOREDynamicShelftblSTOREDynamicStoresBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicShelfTableAdapter tblSTORE_DynamicShelfTableAdapter;
        private DevComponents.DotNetBar.LabelX labelXComments;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXComments;
        public DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXStuffs;
        private DevComponents.DotNetBar.ButtonX buttonXGridEdit;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXStuffName;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXSerialNO;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXCount;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXPrice;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXDiscount;
        private System.Windows.Forms.DataGridViewComboBoxColumn ColumnXStoreName;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXShelf;
        private System.Windows.Forms.DataGridViewCheckBoxColumn ColumnXStuffDamaged;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXWarranty;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXComment;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXStuffID;
        private System.Windows.Forms.DataGridViewCheckBoxColumn ColumnXHasSerial;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXStoreID;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnXShelfID;
        private DevComponents.DotNetBar.ButtonX buttonXFactureNOSearch;
        private DevComponents.DotNetBar.LabelX labelXFactureNO;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXFactureNO;
        private FarsiLibrary.Win.Controls.FADatePicker faDatePickerDate;
        private DevComponents.DotNetBar.LabelX labelXDate;
        private DevComponents.DotNetBar.ButtonX buttonXDelete;
        private DevComponents.DotNetBar.ButtonX buttonXExit;
        private DevComponents.DotNetBar.ButtonX buttonXSave;
    }
}
