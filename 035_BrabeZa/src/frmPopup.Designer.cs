namespace BrabeZa
{
    partial class frmPopup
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
            this.lblGeneralInfo = new System.Windows.Forms.Label();
            this.lblNumber = new System.Windows.Forms.Label();
            this.lblPhoneBook = new System.Windows.Forms.Label();
            this.lblCallType = new System.Windows.Forms.Label();
            this.lblFileName = new System.Windows.Forms.Label();
            this.chkCurrentMonth = new System.Windows.Forms.CheckBox();
            this.btnPlay = new System.Windows.Forms.Button();
            this.btnRecords = new System.Windows.Forms.Button();
            this.btnFacturs = new System.Windows.Forms.Button();
            this.btnFinancialDocuments = new System.Windows.Forms.Button();
            this.btnInteraction = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblGeneralInfo
            // 
            this.lblGeneralInfo.AutoEllipsis = true;
            this.lblGeneralInfo.Location = new System.Drawing.Point(4, 4);
            this.lblGeneralInfo.Name = "lblGeneralInfo";
            this.lblGeneralInfo.Size = new System.Drawing.Size(250, 18);
            // 
            // lblNumber
            // 
            this.lblNumber.AutoEllipsis = true;
            this.lblNumber.Location = new System.Drawing.Point(4, 22);
            this.lblNumber.Name = "lblNumber";
            this.lblNumber.Size = new System.Drawing.Size(250, 18);
            // 
            // lblPhoneBook
            // 
            this.lblPhoneBook.AutoEllipsis = true;
            this.lblPhoneBook.Location = new System.Drawing.Point(4, 40);
            this.lblPhoneBook.Name = "lblPhoneBook";
            this.lblPhoneBook.Size = new System.Drawing.Size(250, 18);
            // 
            // lblCallType
            // 
            this.lblCallType.AutoEllipsis = true;
            this.lblCallType.Location = new System.Drawing.Point(4, 58);
            this.lblCallType.Name = "lblCallType";
            this.lblCallType.Size = new System.Drawing.Size(250, 18);
            // 
            // lblFileName
            // 
            this.lblFileName.AutoEllipsis = true;
            this.lblFileName.Location = new System.Drawing.Point(4, 76);
            this.lblFileName.Name = "lblFileName";
            this.lblFileName.Size = new System.Drawing.Size(180, 18);
            // 
            // chkCurrentMonth
            // 
            this.chkCurrentMonth.Checked = true;
            this.chkCurrentMonth.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkCurrentMonth.Location = new System.Drawing.Point(188, 74);
            this.chkCurrentMonth.Name = "chkCurrentMonth";
            this.chkCurrentMonth.Size = new System.Drawing.Size(66, 20);
            this.chkCurrentMonth.Text = "Month";
            // 
            // btnPlay
            // 
            this.btnPlay.Enabled = false;
            this.btnPlay.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F);
            this.btnPlay.Location = new System.Drawing.Point(2, 96);
            this.btnPlay.Name = "btnPlay";
            this.btnPlay.Size = new System.Drawing.Size(50, 23);
            this.btnPlay.Text = "Play";
            this.btnPlay.Click += new System.EventHandler(this.btnPlay_Click);
            // 
            // btnRecords
            // 
            this.btnRecords.Enabled = false;
            this.btnRecords.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F);
            this.btnRecords.Location = new System.Drawing.Point(53, 96);
            this.btnRecords.Name = "btnRecords";
            this.btnRecords.Size = new System.Drawing.Size(50, 23);
            this.btnRecords.Text = "Records";
            this.btnRecords.Click += new System.EventHandler(this.btnRecords_Click);
            // 
            // btnFacturs
            // 
            this.btnFacturs.Enabled = false;
            this.btnFacturs.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F);
            this.btnFacturs.Location = new System.Drawing.Point(104, 96);
            this.btnFacturs.Name = "btnFacturs";
            this.btnFacturs.Size = new System.Drawing.Size(50, 23);
            this.btnFacturs.Text = "Facturs";
            this.btnFacturs.Click += new System.EventHandler(this.btnFacturs_Click);
            // 
            // btnFinancialDocuments
            // 
            this.btnFinancialDocuments.Enabled = false;
            this.btnFinancialDocuments.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F);
            this.btnFinancialDocuments.Location = new System.Drawing.Point(155, 96);
            this.btnFinancialDocuments.Name = "btnFinancialDocuments";
            this.btnFinancialDocuments.Size = new System.Drawing.Size(50, 23);
            this.btnFinancialDocuments.Text = "Finance";
            this.btnFinancialDocuments.Click += new System.EventHandler(this.btnFinancialDocuments_Click);
            // 
            // btnInteraction
            // 
            this.btnInteraction.Enabled = false;
            this.btnInteraction.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F);
            this.btnInteraction.Location = new System.Drawing.Point(206, 96);
            this.btnInteraction.Name = "btnInteraction";
            this.btnInteraction.Size = new System.Drawing.Size(50, 23);
            this.btnInteraction.Text = "Interact";
            this.btnInteraction.Click += new System.EventHandler(this.btnInteraction_Click);
            // 
            // frmPopup
            // 
            this.Controls.Add(this.lblGeneralInfo);
            this.Controls.Add(this.lblNumber);
            this.Controls.Add(this.lblPhoneBook);
            this.Controls.Add(this.lblCallType);
            this.Controls.Add(this.lblFileName);
            this.Controls.Add(this.chkCurrentMonth);
            this.Controls.Add(this.btnPlay);
            this.Controls.Add(this.btnRecords);
            this.Controls.Add(this.btnFacturs);
            this.Controls.Add(this.btnFinancialDocuments);
            this.Controls.Add(this.btnInteraction);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmPopup";
            this.ShowInTaskbar = false;
            this.Size = new System.Drawing.Size(260, 145);
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.TopMost = true;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmPopup_FormClosed);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Label lblGeneralInfo;
        private System.Windows.Forms.Label lblNumber;
        private System.Windows.Forms.Label lblPhoneBook;
        private System.Windows.Forms.Label lblCallType;
        private System.Windows.Forms.Label lblFileName;
        private System.Windows.Forms.CheckBox chkCurrentMonth;
        private System.Windows.Forms.Button btnPlay;
        private System.Windows.Forms.Button btnRecords;
        private System.Windows.Forms.Button btnFacturs;
        private System.Windows.Forms.Button btnFinancialDocuments;
        private System.Windows.Forms.Button btnInteraction;
    }
}
