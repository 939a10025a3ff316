namespace TorriNia.Reports
{
    partial class FormFinanceHistoryReport
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormFinanceHistoryReport));
            this.groupPanelSearch = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.buttonXSearch = new DevComponents.DotNetBar.ButtonX();
            this.buttonXFindCP = new DevComponents.DotNetBar.ButtonX();
            this.buttonXRefreshCP = new DevComponents.DotNetBar.ButtonX();
            this.labelXType = new DevComponents.DotNetBar.LabelX();
            this.textBoxXType = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.comboBoxExCP = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelXCP = new DevComponents.DotNetBar.LabelX();
            this.faDatePickerTo = new FarsiLibrary.Win.Controls.FADatePicker();
            this.labelXTo = new DevComponents.DotNetBar.LabelX();
            this.faDatePickerFrom = new FarsiLibrary.Win.Controls.FADatePicker();
            this.labelXFrom = new DevComponents.DotNetBar.LabelX();
            this.labelXBoxFactureNO = new DevComponents.DotNetBar.LabelX();
            this.textBoxXFactureNO = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.iDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.factureNODataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.typeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.formIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dateDataGridViewTextBoxColumn = new FarsiLibrary.Win.Controls.DataGridViewFADateTimePickerColumn();
            this.creatorNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cPIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cPNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.creditorDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.debtorDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.payforDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commentsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewXHistory = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.tblSTOREFinancialTransactsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new TorriNia.Norvivex_StoreDataSet();
            this.tblSTORE_FinancialTransactsTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_FinancialTransactsTableAdapter();
            this.groupPanelSearch.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXHistory)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREFinancialTransactsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            this.SuspendLayout();
            // 
            // groupPanelSearch
            // 
            this.groupPanelSearch.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right) | System.Windows.Forms.AnchorStyles.Top)));
            this.groupPanelSearch.BackColor = System.Drawing.Color.Transparent;
            this.groupPanelSearch.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanelSearch.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanelSearch.Controls.Add(this.buttonXSearch);
            this.groupPanelSearch.Controls.Add(this.buttonXFindCP);
            this.groupPanelSearch.Controls.Add(this.buttonXRefreshCP);
            this.groupPanelSearch.Controls.Add(this.labelXType);
            this.groupPanelSearch.Controls.Add(this.textBoxXType);
            this.groupPanelSearch.Controls.Add(this.comboBoxExCP);
            this.groupPanelSearch.Controls.Add(this.labelXCP);
            this.groupPanelSearch.Controls.Add(this.faDatePickerTo);
            this.groupPanelSearch.Controls.Add(this.labelXTo);
            this.groupPanelSearch.Controls.Add(this.faDatePickerFrom);
            this.groupPanelSearch.Controls.Add(this.labelXFrom);
            this.groupPanelSearch.Controls.Add(this.labelXBoxFactureNO);
            this.groupPanelSearch.Controls.Add(this.textBoxXFactureNO);
            this.groupPanelSearch.Location = new System.Drawing.Point(515, 2);
            this.groupPanelSearch.Name = "groupPanelSearch";
            this.groupPanelSearch.Size = new System.Drawing.Size(183, 343);
            // 
            // 
            // 
            this.groupPanelSearch.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.groupPanelSearch.Style.BackColorGradientAngle = 90;
            this.groupPanelSearch.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.groupPanelSearch.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanelSearch.Style.BorderBottomWidth = 1;
            this.groupPanelSearch.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.groupPanelSearch.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanelSearch.Style.BorderLeftWidth = 1;
            this.groupPanelSearch.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanelSearch.Style.BorderRightWidth = 1;
            this.groupPanelSearch.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanelSearch.Style.BorderTopWidth = 1;
            this.groupPanelSearch.Style.CornerDiameter = 4;
            this.groupPanelSearch.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanelSearch.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
            this.groupPanelSearch.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanelSearch.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanelSearch.TabIndex = 18;
            this.groupPanelSearch.Text = "جستجو";
            // 
            // buttonXSearch
            // 
            this.buttonXSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.buttonXSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXSearch.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSearch.Image")));
            this.buttonXSearch.ImageFixedSize = new System.Drawing.Size(15, 15);
            this.buttonXSearch.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right;
            this.buttonXSearch.Location = new System.Drawing.Point(59, 280);
            this.buttonXSearch.Name = "buttonXSearch";
            this.buttonXSearch.Size = new System.Drawing.Size(72, 20);
            this.buttonXSearch.TabIndex = 81;
            this.buttonXSearch.Text = "جستجو";
            this.buttonXSearch.Tooltip = "جستجو";
            this.buttonXSearch.Click += new System.EventHandler(this.buttonXSearch_Click);
            // 
            // buttonXFindCP
            // 
            this.buttonXFindCP.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXFindCP.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXFindCP.Image = ((System.Drawing.Image)(resources.GetObject("buttonXFindCP.Image")));
            this.buttonXFindCP.ImageFixedSize = new System.Drawing.Size(15, 15);
            this.buttonXFindCP.Location = new System.Drawing.Point(95, 106);
            this.buttonXFindCP.Name = "buttonXFindCP";
            this.buttonXFindCP.Size = new System.Drawing.Size(24, 20);
            this.buttonXFindCP.TabIndex = 78;
            this.buttonXFindCP.Tooltip = "جستجو";
            this.buttonXFindCP.Click += new System.EventHandler(this.buttonXFindCP_Click);
            // 
            // buttonXRefreshCP
            // 
            this.buttonXRefreshCP.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXRefreshCP.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXRefreshCP.Image = ((System.Drawing.Image)(resources.GetObject("buttonXRefreshCP.Image")));
            this.buttonXRefreshCP.ImageFixedSize = new System.Drawing.Size(15, 15);
            this.buttonXRefreshCP.Location = new System.Drawing.Point(69, 106);
            this.buttonXRefreshCP.Name = "buttonXRefreshCP";
            this.buttonXRefreshCP.Size = new System.Drawing.Size(24, 20);
            this.buttonXRefreshCP.TabIndex = 77;
            this.buttonXRefreshCP.Tooltip = "بازیابی تمامی رکوردها";
            this.buttonXRefreshCP.Click += new System.EventHandler(this.buttonXRefreshCP_Click);
            // 
            // labelXType
            // 
            this.labelXType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.labelXType.AutoSize = true;
            this.labelXType.BackColor = System.Drawing.Color.Transparent;
            this.labelXType.ForeColor = System.Drawing.Color.Black;
            this.labelXType.Location = new System.Drawing.Point(78, 224);
            this.labelXType.Name = "labelXType";
            this.labelXType.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXType.Size = new System.Drawing.Size(28, 14);
            this.labelXType.TabIndex = 75;
            this.labelXType.Text = " نوع :";
            // 
            // textBoxXType
            // 
            this.textBoxXType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            // 
            // 
            // 
            this.textBoxXType.Border.Class = "TextBoxBorder";
            this.textBoxXType.FocusHighlightColor = System.Drawing.Color.Gold;
            this.textBoxXType.Location = new System.Drawing.Point(17, 244);
            this.textBoxXType.MaxLength = 15;
            this.textBoxXType.Name = "textBoxXType";
            this.textBoxXType.Size = new System.Drawing.Size(151, 20);
            this.textBoxXType.TabIndex = 76;
            // 
            // comboBoxExCP
            // 
            this.comboBoxExCP.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.comboBoxExCP.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExCP.FormattingEnabled = true;
            this.comboBoxExCP.ItemHeight = 14;
            this.comboBoxExCP.Location = new System.Drawing.Point(17, 80);
            this.comboBoxExCP.Name = "comboBoxExCP";
            this.comboBoxExCP.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.comboBoxExCP.Size = new System.Drawing.Size(151, 20);
            this.comboBoxExCP.TabIndex = 74;
            // 
            // labelXCP
            // 
            this.labelXCP.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.labelXCP.AutoSize = true;
            this.labelXCP.BackColor = System.Drawing.Color.Transparent;
            this.labelXCP.ForeColor = System.Drawing.Color.DimGray;
            this.labelXCP.Location = new System.Drawing.Point(54, 60);
            this.labelXCP.Name = "labelXCP";
            this.labelXCP.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXCP.Size = new System.Drawing.Size(74, 14);
            this.labelXCP.TabIndex = 73;
            this.labelXCP.Text = "شرکتها - افراد :";
            // 
            // faDatePickerTo
            // 
            this.faDatePickerTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.faDatePickerTo.Location = new System.Drawing.Point(17, 198);
            this.faDatePickerTo.Name = "faDatePickerTo";
            this.faDatePickerTo.Size = new System.Drawing.Size(151, 20);
            this.faDatePickerTo.TabIndex = 70;
            this.faDatePickerTo.Theme = FarsiLibrary.Win.Enums.ThemeTypes.Office2007Blue;
            // 
            // labelXTo
            // 
            this.labelXTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.labelXTo.AutoSize = true;
            this.labelXTo.BackColor = System.Drawing.Color.Transparent;
            this.labelXTo.Location = new System.Drawing.Point(69, 178);
            this.labelXTo.Name = "labelXTo";
            this.labelXTo.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXTo.Size = new System.Drawing.Size(44, 14);
            this.labelXTo.TabIndex = 69;
            this.labelXTo.Text = " تا تاریخ :";
            // 
            // faDatePickerFrom
            // 
            this.faDatePickerFrom.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.faDatePickerFrom.Location = new System.Drawing.Point(17, 152);
            this.faDatePickerFrom.Name = "faDatePickerFrom";
            this.faDatePickerFrom.Size = new System.Drawing.Size(151, 20);
            this.faDatePickerFrom.TabIndex = 68;
            this.faDatePickerFrom.Theme = FarsiLibrary.Win.Enums.ThemeTypes.Office2007Blue;
            // 
            // labelXFrom
            // 
            this.labelXFrom.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.labelXFrom.AutoSize = true;
            this.labelXFrom.BackColor = System.Drawing.Color.Transparent;
            this.labelXFrom.Location = new System.Drawing.Point(69, 132);
            this.labelXFrom.Name = "labelXFrom";
            this.labelXFrom.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXFrom.Size = new System.Drawing.Size(44, 14);
            this.labelXFrom.TabIndex = 67;
            this.labelXFrom.Text = " از تاریخ :";
            // 
            // labelXBoxFactureNO
            // 
            this.labelXBoxFactureNO.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            this.labelXBoxFactureNO.AutoSize = true;
            this.labelXBoxFactureNO.BackColor = System.Drawing.Color.Transparent;
            this.labelXBoxFactureNO.ForeColor = System.Drawing.Color.DimGray;
            this.labelXBoxFactureNO.Location = new System.Drawing.Point(54, 12);
            this.labelXBoxFactureNO.Name = "labelXBoxFactureNO";
            this.labelXBoxFactureNO.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.labelXBoxFactureNO.Size = new System.Drawing.Size(72, 14);
            this.labelXBoxFactureNO.TabIndex = 62;
            this.labelXBoxFactureNO.Text = " شمارۀ فاکتور :";
            // 
            // textBoxXFactureNO
            // 
            this.textBoxXFactureNO.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top)));
            // 
            // 
            // 
            this.textBoxXFactureNO.Border.Class = "TextBoxBorder";
            this.textBoxXFactureNO.FocusHighlightColor = System.Drawing.Color.Gold;
            this.textBoxXFactureNO.Location = new System.Drawing.Point(17, 32);
            this.textBoxXFactureNO.MaxLength = 15;
            this.textBoxXFactureNO.Name = "textBoxXFactureNO";
            this.textBoxXFactureNO.Size = new System.Drawing.Size(151, 20);
            this.textBoxXFactureNO.TabIndex = 63;
            this.textBoxXFactureNO.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBox_keyDown);
            this.textBoxXFactureNO.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextBox_keyPress);
            // 
            // iDDataGridViewTextBoxColumn
            // 
            this.iDDataGridViewTextBoxColumn.DataPropertyName = "ID";
            this.iDDataGridViewTextBoxColumn.HeaderText = "ID";
            this.iDDataGridViewTextBoxColumn.Name = "iDDataGridViewTextBoxColumn";
            this.iDDataGridViewTextBoxColumn.ReadOnly = true;
            this.iDDataGridViewTextBoxColumn.Visible = false;
            // 
            // factureNODataGridViewTextBoxColumn
            // 
            this.factureNODataGridViewTextBoxColumn.DataPropertyName = "FactureNO";
            this.factureNODataGridViewTextBoxColumn.HeaderText = "شماره";
            this.factureNODataGridViewTextBoxColumn.Name = "factureNODataGridViewTextBoxColumn";
            this.factureNODataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // typeDataGridViewTextBoxColumn
            // 
            this.typeDataGridViewTextBoxColumn.DataPropertyName = "Type";
            this.typeDataGridViewTextBoxColumn.HeaderText = "نوع";
            this.typeDataGridViewTextBoxColumn.Name = "typeDataGridViewTextBoxColumn";
            this.typeDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // formIDDataGridViewTextBoxColumn
            // 
            this.formIDDataGridViewTextBoxColumn.DataPropertyName = "FormID";
            this.formIDDataGridViewTextBoxColumn.HeaderText = "FormID";
            this.formIDDataGridViewTextBoxColumn.Name = "formIDDataGridViewTextBoxColumn";
            this.formIDDataGridViewTextBoxColumn.ReadOnly = true;
            this.formIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // dateDataGridViewTextBoxColumn
            // 
            this.dateDataGridViewTextBoxColumn.DataPropertyName = "Date";
            this.dateDataGridViewTextBoxColumn.HeaderText = "تاریخ";
            this.dateDataGridViewTextBoxColumn.HorizontalAlignment = System.Drawing.StringAlignment.Near;
            this.dateDataGridViewTextBoxColumn.Name = "dateDataGridViewTextBoxColumn";
            this.dateDataGridViewTextBoxColumn.ReadOnly = true;
            this.dateDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dateDataGridViewTextBoxColumn.SelectedDateTime = new System.DateTime(((long)(0)));
            this.dateDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.dateDataGridViewTextBoxColumn.Theme = FarsiLibrary.Win.Enums.ThemeTypes.Custom;
            this.dateDataGridViewTextBoxColumn.VerticalAlignment = System.Drawing.StringAlignment.Near;
            // 
            // creatorNameDataGridViewTextBoxColumn
            // 
            this.creatorNameDataGridViewTextBoxColumn.DataPropertyName = "CreatorName";
            this.creatorNameDataGridViewTextBoxColumn.HeaderText = "ایجادگر";
            this.creatorNameDataGridViewTextBoxColumn.Name = "creatorNameDataGridViewTextBoxColumn";
            this.creatorNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // cPIDDataGridViewTextBoxColumn
            // 
            this.cPIDDataGridViewTextBoxColumn.DataPropertyName = "CPID";
            this.cPIDDataGridViewTextBoxColumn.HeaderText = "CPID";
            this.cPIDDataGridViewTextBoxColumn.Name = "cPIDDataGridViewTextBoxColumn";
            this.cPIDDataGridViewTextBoxColumn.ReadOnly = true;
            this.cPIDDataGridViewTextBoxColumn.Visible = false;
            // 
            // cPNameDataGridViewTextBoxColumn
            // 
            this.cPNameDataGridViewTextBoxColumn.DataPropertyName = "CPName";
            this.cPNameDataGridViewTextBoxColumn.HeaderText = "شرکت - فرد";
            this.cPNameDataGridViewTextBoxColumn.Name = "cPNameDataGridViewTextBoxColumn";
            this.cPNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // creditorDataGridViewTextBoxColumn
            // 
            this.creditorDataGridViewTextBoxColumn.DataPropertyName = "Creditor";
            this.creditorDataGridViewTextBoxColumn.HeaderText = "بستانکار";
            this.creditorDataGridViewTextBoxColumn.Name = "creditorDataGridViewTextBoxColumn";
            this.creditorDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // debtorDataGridViewTextBoxColumn
            // 
            this.debtorDataGridViewTextBoxColumn.DataPropertyName = "Debtor";
            this.debtorDataGridViewTextBoxColumn.HeaderText = "بدهکار";
            this.debtorDataGridViewTextBoxColumn.Name = "debtorDataGridViewTextBoxColumn";
            this.debtorDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // payforDataGridViewTextBoxColumn
            // 
            this.payforDataGridViewTextBoxColumn.DataPropertyName = "Payfor";
            this.payforDataGridViewTextBoxColumn.HeaderText = "بابت";
            this.payforDataGridViewTextBoxColumn.Name = "payforDataGridViewTextBoxColumn";
            this.payforDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // commentsDataGridViewTextBoxColumn
            // 
            this.commentsDataGridViewTextBoxColumn.DataPropertyName = "Comments";
            this.commentsDataGridViewTextBoxColumn.HeaderText = "Comments";
            this.commentsDataGridViewTextBoxColumn.Name = "commentsDataGridViewTextBoxColumn";
            this.commentsDataGridViewTextBoxColumn.ReadOnly = true;
            this.commentsDataGridViewTextBoxColumn.Visible = false;
            // 
            // dataGridViewXHistory
            // 
            this.dataGridViewXHistory.AllowUserToAddRows = false;
            this.dataGridViewXHistory.AllowUserToDeleteRows = false;
            this.dataGridViewXHistory.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)
            | System.Windows.Forms.AnchorStyles.Top)));
            this.dataGridViewXHistory.AutoGenerateColumns = false;
            this.dataGridViewXHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewXHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXHistory.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.iDDataGridViewTextBoxColumn,
            this.factureNODataGridViewTextBoxColumn,
            this.typeDataGridViewTextBoxColumn,
            this.formIDDataGridViewTextBoxColumn,
            this.dateDataGridViewTextBoxColumn,
            this.creatorNameDataGridViewTextBoxColumn,
            this.cPIDDataGridViewTextBoxColumn,
            this.cPNameDataGridViewTextBoxColumn,
            this.creditorDataGridViewTextBoxColumn,
            this.debtorDataGridViewTextBoxColumn,
            this.payforDataGridViewTextBoxColumn,
            this.commentsDataGridViewTextBoxColumn});
            this.dataGridViewXHistory.DataSource = this.tblSTOREFinancialTransactsBindingSource;
            this.dataGridViewXHistory.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dataGridViewXHistory.Location = new System.Drawing.Point(3, 12);
            this.dataGridViewXHistory.Name = "dataGridViewXHistory";
            this.dataGridViewXHistory.ReadOnly = true;
            this.dataGridViewXHistory.RowHeadersVisible = false;
            this.dataGridViewXHistory.Size = new System.Drawing.Size(506, 333);
            this.dataGridViewXHistory.TabIndex = 17;
            // 
            // tblSTOREFinancialTransactsBindingSource
            // 
            this.tblSTOREFinancialTransactsBindingSource.DataMember = "tblSTORE_FinancialTransacts";
            this.tblSTOREFinancialTransactsBindingSource.DataSource = this.norvivex_StoreDataSet;
            // 
            // norvivex_StoreDataSet
            // 
            this.norvivex_StoreDataSet.DataSetName = "Norvivex_StoreDataSet";
            this.norvivex_StoreDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // tblSTORE_FinancialTransactsTableAdapter
            // 
            this.tblSTORE_FinancialTransactsTableAdapter.ClearBeforeFill = true;
            // 
            // FormFinanceHistoryReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.ClientSize = new System.Drawing.Size(701, 348);
            this.Controls.Add(this.groupPanelSearch);
            this.Controls.Add(this.dataGridViewXHistory);
            this.EnableGlass = false;
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormFinanceHistoryReport";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "پیگیری عملیات مالی";
            this.Load += new System.EventHandler(this.FormFinanceHistoryReport_Load);
            this.groupPanelSearch.ResumeLayout(false);
            this.groupPanelSearch.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXHistory)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREFinancialTransactsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevComponents.DotNetBar.Controls.GroupPanel groupPanelSearch;
        private FarsiLibrary.Win.Controls.FADatePicker faDatePickerTo;
        private DevComponents.DotNetBar.LabelX labelXTo;
        private FarsiLibrary.Win.Controls.FADatePicker faDatePickerFrom;
        private DevComponents.DotNetBar.LabelX labelXFrom;
        private DevComponents.DotNetBar.LabelX labelXBoxFactureNO;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXFactureNO;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXHistory;
        private Norvivex_StoreDataSet norvivex_StoreDataSet;
        private System.Windows.Forms.BindingSource tblSTOREFinancialTransactsBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_FinancialTransactsTableAdapter tblSTORE_FinancialTransactsTableAdapter;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExCP;
        private DevComponents.DotNetBar.LabelX labelXCP;
        private DevComponents.DotNetBar.LabelX labelXType;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXType;
        private DevComponents.DotNetBar.ButtonX buttonXFindCP;
        private DevComponents.DotNetBar.ButtonX buttonXRefreshCP;
        private System.Windows.Forms.DataGridViewTextBoxColumn iDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn factureNODataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn typeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn formIDDataGridViewTextBoxColumn;
        private FarsiLibrary.Win.Controls.DataGridViewFADateTimePickerColumn dateDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn creatorNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn cPIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn cPNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn creditorDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn debtorDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn payforDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn commentsDataGridViewTextBoxColumn;
        private DevComponents.DotNetBar.ButtonX buttonXSearch;
    }
}
