using TorriNia;
using TorriNia.Norvivex_StoreDataSetTableAdapters;
namespace TorriNia.BasicInfo
{
    partial class FormDynamicComments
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDynamicComments));
            this.dataGridViewXComments = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.commentDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cTypeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.etcDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tblSTOREDynamicCommentsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.norvivex_StoreDataSet = new TorriNia.Norvivex_StoreDataSet();
            this.buttonXSave = new DevComponents.DotNetBar.ButtonX();
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.tblSTORE_DynamicCommentsTableAdapter = new TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicCommentsTableAdapter();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXComments)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicCommentsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewXComments
            // 
            this.dataGridViewXComments.AllowUserToDeleteRows = false;
            this.dataGridViewXComments.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right);
            this.dataGridViewXComments.AutoGenerateColumns = false;
            this.dataGridViewXComments.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewXComments.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridViewXComments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewXComments.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.commentDataGridViewTextBoxColumn,
            this.iDDataGridViewTextBoxColumn,
            this.cTypeDataGridViewTextBoxColumn,
            this.etcDataGridViewTextBoxColumn});
            this.dataGridViewXComments.DataSource = this.tblSTOREDynamicCommentsBindingSource;
            this.dataGridViewXComments.GridColor = System.Drawing.Color.FromArgb(208, 215, 229);
            this.dataGridViewXComments.Location = new System.Drawing.Point(12, 12);
            this.dataGridViewXComments.MultiSelect = false;
            this.dataGridViewXComments.Name = "dataGridViewXComments";
            this.dataGridViewXComments.Size = new System.Drawing.Size(472, 223);
            this.dataGridViewXComments.TabIndex = 3;
            // 
            // commentDataGridViewTextBoxColumn
            // 
            this.commentDataGridViewTextBoxColumn.DataPropertyName = "Comment";
            this.commentDataGridViewTextBoxColumn.HeaderText = "متن توضیحات";
            this.commentDataGridViewTextBoxColumn.Name = "commentDataGridViewTextBoxColumn";
            // 
            // iDDataGridViewTextBoxColumn
            // 
            this.iDDataGridViewTextBoxColumn.DataPropertyName = "ID";
            this.iDDataGridViewTextBoxColumn.HeaderText = "ID";
            this.iDDataGridViewTextBoxColumn.Name = "iDDataGridViewTextBoxColumn";
            this.iDDataGridViewTextBoxColumn.ReadOnly = true;
            this.iDDataGridViewTextBoxColumn.Visible = false;
            // 
            // cTypeDataGridViewTextBoxColumn
            // 
            this.cTypeDataGridViewTextBoxColumn.DataPropertyName = "cType";
            this.cTypeDataGridViewTextBoxColumn.HeaderText = "cType";
            this.cTypeDataGridViewTextBoxColumn.Name = "cTypeDataGridViewTextBoxColumn";
            this.cTypeDataGridViewTextBoxColumn.Visible = false;
            // 
            // etcDataGridViewTextBoxColumn
            // 
            this.etcDataGridViewTextBoxColumn.DataPropertyName = "etc";
            this.etcDataGridViewTextBoxColumn.HeaderText = "etc";
            this.etcDataGridViewTextBoxColumn.Name = "etcDataGridViewTextBoxColumn";
            this.etcDataGridViewTextBoxColumn.Visible = false;
            // 
            // tblSTOREDynamicCommentsBindingSource
            // 
            this.tblSTOREDynamicCommentsBindingSource.DataMember = "tblSTORE_DynamicComments";
            this.tblSTOREDynamicCommentsBindingSource.DataSource = this.norvivex_StoreDataSet;
            // 
            // norvivex_StoreDataSet
            // 
            this.norvivex_StoreDataSet.DataSetName = "Norvivex_StoreDataSet";
            this.norvivex_StoreDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // buttonXSave
            // 
            this.buttonXSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXSave.Image = ((System.Drawing.Image)(resources.GetObject("buttonXSave.Image")));
            this.buttonXSave.Location = new System.Drawing.Point(241, 241);
            this.buttonXSave.Name = "buttonXSave";
            this.buttonXSave.Size = new System.Drawing.Size(51, 23);
            this.buttonXSave.TabIndex = 4;
            this.buttonXSave.Text = "ثبت";
            this.buttonXSave.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right;
            this.buttonXSave.Click += new System.EventHandler(this.buttonXSave_Click);
            // 
            // buttonXDelete
            // 
            this.buttonXDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat;
            this.buttonXDelete.Image = ((System.Drawing.Image)(resources.GetObject("buttonXDelete.Image")));
            this.buttonXDelete.Location = new System.Drawing.Point(184, 241);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(51, 23);
            this.buttonXDelete.TabIndex = 6;
            this.buttonXDelete.Text = "حذف";
            this.buttonXDelete.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right;
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            // 
            // tblSTORE_DynamicCommentsTableAdapter
            // 
            this.tblSTORE_DynamicCommentsTableAdapter.ClearBeforeFill = true;
            // 
            // FormDynamicComments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CaptionFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.ClientSize = new System.Drawing.Size(496, 270);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.buttonXSave);
            this.Controls.Add(this.dataGridViewXComments);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDynamicComments";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "تعریف توضیحات";
            this.Load += new System.EventHandler(this.FormDynamicComments_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewXComments)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tblSTOREDynamicCommentsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.norvivex_StoreDataSet)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewXComments;
        private DevComponents.DotNetBar.ButtonX buttonXSave;
        private Norvivex_StoreDataSet norvivex_StoreDataSet;
        private System.Windows.Forms.BindingSource tblSTOREDynamicCommentsBindingSource;
        private TorriNia.Norvivex_StoreDataSetTableAdapters.tblSTORE_DynamicCommentsTableAdapter tblSTORE_DynamicCommentsTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn commentDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn iDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn cTypeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn etcDataGridViewTextBoxColumn;
        private DevComponents.DotNetBar.ButtonX buttonXDelete;
    }
}
