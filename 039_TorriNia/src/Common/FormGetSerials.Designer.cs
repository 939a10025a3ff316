namespace TorriNia.Common
{
    partial class FormGetSerials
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormGetSerials));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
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
            this.buttonXCancel = new DevComponents.DotNetBar.ButtonX();
            this.buttonXOK = new DevComponents.DotNetBar.ButtonX();
            this.buttonXAdd = new DevComponents.DotNetBar.ButtonX();
            this.buttonXRemove = new DevComponents.DotNetBar.ButtonX();
            this.buttonXCopy = new DevComponents.DotNetBar.ButtonX();
            this.dataGridViewRowIndex = new System.Windows.Forms.DataGridView();
            this.ColumnIndex = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXStuffs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewRowIndex)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewXStuffs
            // 
            this.dataGridViewXStuffs.AllowUserToAddRows = false;
            this.dataGridViewXStuffs.AllowUserToDeleteRows = false;
            this.dataGridViewXStuffs.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridViewXStuffs.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewXStuffs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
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
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewXStuffs.DefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridViewXStuffs.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dataGridViewXStuffs.Location = new System.Drawing.Point(5, 5);
            this.dataGridViewXStuffs.MultiSelect = false;
            this.dataGridViewXStuffs.Name = "dataGridViewXStuffs";
            this.dataGridViewXStuffs.RowHeadersWidth = 25;
            this.dataGridViewXStuffs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.dataGridViewXStuffs.Size = new System.Drawing.Size(717, 355);
            this.dataGridViewXStuffs.TabIndex = 8;
            this.dataGridViewXStuffs.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewXSerials_CellDoubleClick);
            this.dataGridViewXStuffs.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dataGridViewXStuffs_RowsAdded);
            this.dataGridViewXStuffs.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dataGridViewXStuffs_Scroll);
            this.dataGridViewXStuffs.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dataGridViewXStuffs_RowsRemoved);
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
            dataGridViewCellStyle3.Format = "N0";
            dataGridViewCellStyle3.NullValue = null;
            this.ColumnXSerialNO.DefaultCellStyle = dataGridViewCellStyle3;
            this.ColumnXSerialNO.HeaderText = "شمارۀ سریال";
            this.ColumnXSerialNO.MaxInputLength = 15;
            this.ColumnXSerialNO.Name = "ColumnXSerialNO";
            this.ColumnXSerialNO.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.ColumnXSerialNO.Width = 95;
            // 
            // ColumnXCount
            // 
            this.ColumnXCount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXCount.HeaderText = "تعداد";
            this.ColumnXCount.Name = "ColumnXCount";
            this.ColumnXCount.Width = 50;
            // 
            // ColumnXPrice
            // 
            this.ColumnXPrice.HeaderText = "قیمت";
            this.ColumnXPrice.Name = "ColumnXPrice";
            // 
            // ColumnXDiscount
            // 
            this.ColumnXDiscount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXDiscount.HeaderText = "تخفیف";
            this.ColumnXDiscount.Name = "ColumnXDiscount";
            this.ColumnXDiscount.Visible = false;
            this.ColumnXDiscount.Width = 60;
            // 
            // ColumnXStoreName
            // 
            this.ColumnXStoreName.HeaderText = "نام انبار";
            this.ColumnXStoreName.Name = "ColumnXStoreName";
            // 
            // ColumnXShelf
            // 
            this.ColumnXShelf.HeaderText = "قفسه";
            this.ColumnXShelf.Name = "ColumnXShelf";
            this.ColumnXShelf.ReadOnly = true;
            this.ColumnXShelf.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnXShelf.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.ColumnXShelf.Width = 50;
            // 
            // ColumnXStuffDamaged
            // 
            this.ColumnXStuffDamaged.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXStuffDamaged.HeaderText = "معیوب";
            this.ColumnXStuffDamaged.Name = "ColumnXStuffDamaged";
            this.ColumnXStuffDamaged.Width = 40;
            // 
            // ColumnXWarranty
            // 
            this.ColumnXWarranty.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.ColumnXWarranty.HeaderText = "گارانتی";
            this.ColumnXWarranty.Name = "ColumnXWarranty";
            this.ColumnXWarranty.Width = 45;
            // 
            // ColumnXComment
            // 
            this.ColumnXComment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.ColumnXComment.HeaderText = "توضیحات";
            this.ColumnXComment.Name = "ColumnXComment";
            // 
            // ColumnXStuffID
            // 
            this.ColumnXStuffID.HeaderText = "StuffID";
            this.ColumnXStuffID.Name = "ColumnXStuffID";
            this.ColumnXStuffID.Visible = false;
            // 
            // ColumnXHasSerial
            // 
            this.ColumnXHasSerial.HeaderText = "HasSerial";
            this.ColumnXHasSerial.Name = "ColumnXHasSerial";
            this.ColumnXHasSerial.Visible = false;
            this.ColumnXHasSerial.Width = 20;
            // 
            // ColumnXStoreID
            // 
            this.ColumnXStoreID.HeaderText = "StoreID";
            this.ColumnXStoreID.Name = "ColumnXStoreID";
            this.ColumnXStoreID.Visible = false;
            this.ColumnXStoreID.Width = 20;
            // 
            // ColumnXShelfID
            // 
            this.ColumnXShelfID.HeaderText = "ShelfID";
            this.ColumnXShelfID.Name = "ColumnXShelfID";
            this.ColumnXShelfID.Visible = false;
            // 
            // buttonXCancel
            // 
            this.buttonXCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground;
            this.buttonXCancel.Location = new System.Drawing.Point(349, 366);
            this.buttonXCancel.Name = "buttonXCancel";
            this.buttonXCancel.Size = new System.Drawing.Size(45, 23);
            this.buttonXCancel.TabIndex = 10;
            this.buttonXCancel.Text = "انصراف";
            this.buttonXCancel.Click += new System.EventHandler(this.buttonXCancel_Click);
            // 
            // buttonXOK
            // 
            this.buttonXOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXOK.Location = new System.Drawing.Point(400, 366);
            this.buttonXOK.Name = "buttonXOK";
            this.buttonXOK.Size = new System.Drawing.Size(45, 23);
            this.buttonXOK.TabIndex = 9;
            this.buttonXOK.Text = "تایید";
            this.buttonXOK.Click += new System.EventHandler(this.buttonXOK_Click);
            // 
            // buttonXAdd
            // 
            this.buttonXAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXAdd.Image = ((System.Drawing.Image)(resources.GetObject("buttonXAdd.Image")));
            this.buttonXAdd.ImageFixedSize = new System.Drawing.Size(26, 26);
            this.buttonXAdd.Location = new System.Drawing.Point(756, 28);
            this.buttonXAdd.Name = "buttonXAdd";
            this.buttonXAdd.Size = new System.Drawing.Size(32, 32);
            this.buttonXAdd.TabIndex = 11;
            this.buttonXAdd.Tooltip = "اضافه";
            this.buttonXAdd.Click += new System.EventHandler(this.buttonXAdd_Click);
            // 
            // buttonXRemove
            // 
            this.buttonXRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXRemove.Image = ((System.Drawing.Image)(resources.GetObject("buttonXRemove.Image")));
            this.buttonXRemove.ImageFixedSize = new System.Drawing.Size(26, 26);
            this.buttonXRemove.Location = new System.Drawing.Point(756, 66);
            this.buttonXRemove.Name = "buttonXRemove";
            this.buttonXRemove.Size = new System.Drawing.Size(32, 32);
            this.buttonXRemove.TabIndex = 12;
            this.buttonXRemove.Tooltip = "حذف";
            this.buttonXRemove.Click += new System.EventHandler(this.buttonXRemove_Click);
            // 
            // buttonXCopy
            // 
            this.buttonXCopy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXCopy.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXCopy.Image = ((System.Drawing.Image)(resources.GetObject("buttonXCopy.Image")));
            this.buttonXCopy.ImageFixedSize = new System.Drawing.Size(26, 26);
            this.buttonXCopy.Location = new System.Drawing.Point(756, 104);
            this.buttonXCopy.Name = "buttonXCopy";
            this.buttonXCopy.Size = new System.Drawing.Size(32, 32);
            this.buttonXCopy.TabIndex = 13;
            this.buttonXCopy.Tooltip = "کپی";
            this.buttonXCopy.Click += new System.EventHandler(this.buttonXCopy_Click);
            // 
            // dataGridViewRowIndex
            // 
            this.dataGridViewRowIndex.AllowUserToAddRows = false;
            this.dataGridViewRowIndex.AllowUserToDeleteRows = false;
            this.dataGridViewRowIndex.AllowUserToResizeColumns = false;
            this.dataGridViewRowIndex.AllowUserToResizeRows = false;
            this.dataGridViewRowIndex.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewRowIndex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewRowIndex.ColumnHeadersVisible = false;
            this.dataGridViewRowIndex.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColumnIndex});
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewRowIndex.DefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridViewRowIndex.Enabled = false;
            this.dataGridViewRowIndex.Location = new System.Drawing.Point(721, 25);
            this.dataGridViewRowIndex.MultiSelect = false;
            this.dataGridViewRowIndex.Name = "dataGridViewRowIndex";
            this.dataGridViewRowIndex.ReadOnly = true;
            this.dataGridViewRowIndex.RowHeadersVisible = false;
            this.dataGridViewRowIndex.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.dataGridViewRowIndex.Size = new System.Drawing.Size(29, 335);
            this.dataGridViewRowIndex.TabIndex = 14;
            // 
            // ColumnIndex
            // 
            this.ColumnIndex.HeaderText = "ردیف";
            this.ColumnIndex.Name = "ColumnIndex";
            this.ColumnIndex.ReadOnly = true;
            // 
            // FormGetSerials
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ClientSize = new System.Drawing.Size(792, 392);
            this.ControlBox = false;
            this.Controls.Add(this.dataGridViewRowIndex);
            this.Controls.Add(this.buttonXCopy);
            this.Controls.Add(this.buttonXRemove);
            this.Controls.Add(this.buttonXAdd);
            this.Controls.Add(this.buttonXCancel);
            this.Controls.Add(this.buttonXOK);
            this.Controls.Add(this.dataGridViewXStuffs);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(800, 400);
            this.Name = "FormGetSerials";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "فرم  انتخاب کالا";
            this.Load += new System.EventHandler(this.FormGetSerials_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXStuffs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewRowIndex)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevComponents.DotNetBar.ButtonX buttonXCancel;
        private DevComponents.DotNetBar.ButtonX buttonXOK;
        private DevComponents.DotNetBar.ButtonX buttonXAdd;
        private DevComponents.DotNetBar.ButtonX buttonXRemove;
        public DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXStuffs;
        private DevComponents.DotNetBar.ButtonX buttonXCopy;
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
        private System.Windows.Forms.DataGridView dataGridViewRowIndex;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColumnIndex;
    }
}
