/*
 * Shows why a licence module may not run and collects the user's next step. The caller calls Init
 * with the clsCheck result, then shows the form and reads the public fields afterwards. Init
 * writes the reason text and machine code and hides the licence controls for a running trial. Each
 * button records its choice in those fields and closes the form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TFLicenceGeneralTools
{
    /// <summary>
    /// The licence dialog of clsCheck: it tells why the module may not run (or how many trial days are
    /// left) and shows this machine's code; the user then asks the vendor's site for the licence, asks for
    /// a trial, or pastes a licence and registers it. The caller reads the choice from the public fields.
    /// </summary>
    public class frmMessage : Form
    {
        /// <summary>
        /// Both the site button and the trial button set this field; only the trial button also
        /// sets m_bGetTrial.
        /// </summary>
        public bool m_bGetFromSite = false;
        public bool m_bGetTrial = false;
        /// <summary>
        /// True only means that non-blank text was pasted; the text itself is not checked here.
        /// </summary>
        public bool m_bValidLicense = false;
        public string m_strLicense = "";

        private Label lblReason;
        private Label lblMachineCode;
        private TextBox txtMachineCode;
        private Label lblLicense;
        private TextBox txtLicense;
        private Button btnRegister;
        private Button btnGetFromSite;
        private Button btnGetTrial;
        /// <summary>
        /// The Close button is both the Cancel result and CancelButton, so Esc also closes with
        /// every flag still false and m_strLicense still "".
        /// </summary>
        private Button btnClose;

        public frmMessage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.lblReason = new Label();
            this.lblMachineCode = new Label();
            this.txtMachineCode = new TextBox();
            this.lblLicense = new Label();
            this.txtLicense = new TextBox();
            this.btnRegister = new Button();
            this.btnGetFromSite = new Button();
            this.btnGetTrial = new Button();
            this.btnClose = new Button();
            this.SuspendLayout();
            this.lblReason.Location = new Point(12, 9);
            this.lblReason.Name = "lblReason";
            this.lblReason.Size = new Size(456, 48);
            this.lblMachineCode.Location = new Point(12, 62);
            this.lblMachineCode.Name = "lblMachineCode";
            this.lblMachineCode.Size = new Size(456, 18);
            this.lblMachineCode.Text = "Machine code (send it to the vendor to get your licence):";
            this.txtMachineCode.Location = new Point(12, 82);
            this.txtMachineCode.Name = "txtMachineCode";
            this.txtMachineCode.ReadOnly = true;
            this.txtMachineCode.Size = new Size(456, 20);
            this.lblLicense.Location = new Point(12, 110);
            this.lblLicense.Name = "lblLicense";
            this.lblLicense.Size = new Size(456, 18);
            this.lblLicense.Text = "Licence:";
            this.txtLicense.Location = new Point(12, 130);
            this.txtLicense.Multiline = true;
            this.txtLicense.Name = "txtLicense";
            this.txtLicense.Size = new Size(456, 60);
            this.btnRegister.Location = new Point(12, 200);
            this.btnRegister.Name = "btnRegister";
            this.btnRegister.Size = new Size(108, 28);
            this.btnRegister.Text = "Register licence";
            this.btnRegister.Click += new EventHandler(this.btnRegister_Click);
            this.btnGetFromSite.Location = new Point(128, 200);
            this.btnGetFromSite.Name = "btnGetFromSite";
            this.btnGetFromSite.Size = new Size(108, 28);
            this.btnGetFromSite.Text = "Get from site";
            this.btnGetFromSite.Click += new EventHandler(this.btnGetFromSite_Click);
            this.btnGetTrial.Location = new Point(244, 200);
            this.btnGetTrial.Name = "btnGetTrial";
            this.btnGetTrial.Size = new Size(108, 28);
            this.btnGetTrial.Text = "Get trial";
            this.btnGetTrial.Click += new EventHandler(this.btnGetTrial_Click);
            this.btnClose.DialogResult = DialogResult.Cancel;
            this.btnClose.Location = new Point(360, 200);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(108, 28);
            this.btnClose.Text = "Close";
            this.CancelButton = this.btnClose;
            this.ClientSize = new Size(480, 240);
            this.Controls.AddRange(new Control[] { this.lblReason, this.lblMachineCode, this.txtMachineCode, this.lblLicense,
                this.txtLicense, this.btnRegister, this.btnGetFromSite, this.btnGetTrial, this.btnClose });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMessage";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Licence";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// iTrialRemainDay is used only for HasTrial, and the two counts only for
        /// ConfilictInNumber: 5 and 8 give "The licence of X is for 5, but 8 are needed."
        /// </summary>
        public void Init(clsCheck.RetutnValue ret, string strMachineCode, string strModuleName_InFarsi, int iTrialRemainDay,
            int iLicenceNumber = 0, int iRequiredNumber = 0)
        {
            txtMachineCode.Text = strMachineCode;
            switch (ret)
            {
                case clsCheck.RetutnValue.HasTrial:
                    lblReason.Text = string.Format("Trial licence of {0}: {1} day(s) left.", strModuleName_InFarsi, iTrialRemainDay);
                    break;
                case clsCheck.RetutnValue.ExpiredTrial:
                    lblReason.Text = string.Format("The trial licence of {0} has expired.", strModuleName_InFarsi);
                    break;
                case clsCheck.RetutnValue.ExpiredLicence:
                    lblReason.Text = string.Format("The licence of {0} has expired.", strModuleName_InFarsi);
                    break;
                case clsCheck.RetutnValue.ConfilictInNumber:
                    lblReason.Text = string.Format("The licence of {0} is for {1}, but {2} are needed.", strModuleName_InFarsi, iLicenceNumber, iRequiredNumber);
                    break;
                // Any other result value, including ones not listed, gets the no-licence text.
                default:
                    lblReason.Text = string.Format("There is no licence of {0} for this machine.", strModuleName_InFarsi);
                    break;
            }
            // A running trial only informs; the other reasons offer the ways to a licence.
            bool bAsk = ret != clsCheck.RetutnValue.HasTrial;
            // The chained assignment sets all five Visible properties to bAsk; the reason, machine
            // code and Close button stay visible either way.
            lblLicense.Visible = txtLicense.Visible = btnRegister.Visible = btnGetFromSite.Visible = btnGetTrial.Visible = bAsk;
        }

        private void btnRegister_Click(object sender, EventArgs e)
        {
            m_strLicense = txtLicense.Text.Trim();
            // Blank or whitespace-only text leaves the form open with the flag false.
            m_bValidLicense = m_strLicense.Length > 0;
            if (m_bValidLicense)
                this.Close();
        }

        private void btnGetFromSite_Click(object sender, EventArgs e)
        {
            m_bGetFromSite = true;
            m_bGetTrial = false;
            this.Close();
        }

        private void btnGetTrial_Click(object sender, EventArgs e)
        {
            // A trial request also goes through the site, so the caller's site path runs, and
            // m_bGetTrial tells the two requests apart.
            m_bGetFromSite = true;
            m_bGetTrial = true;
            this.Close();
        }
    }
}
