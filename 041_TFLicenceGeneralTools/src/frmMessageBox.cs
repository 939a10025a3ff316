/*
 * ShowForm sets the title and text, then blocks in a modal dialog until OK, Enter or the window's
 * close button ends it; the label fills the space above the docked button.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TFLicenceGeneralTools
{
    /// <summary>
    /// The licence library's message box: a title, a text and an OK button.
    /// </summary>
    public class frmMessageBox : Form
    {
        private Label lblMessage;
        private Button btnOk;

        public frmMessageBox()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.lblMessage = new Label();
            this.btnOk = new Button();
            this.SuspendLayout();
            this.lblMessage.Dock = DockStyle.Fill;
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Padding = new Padding(10);
            this.lblMessage.TextAlign = ContentAlignment.MiddleCenter;
            this.btnOk.Dock = DockStyle.Bottom;
            this.btnOk.Name = "btnOk";
            this.btnOk.Text = "OK";
            this.btnOk.DialogResult = DialogResult.OK;
            this.AcceptButton = this.btnOk;
            this.ClientSize = new Size(420, 160);
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.btnOk);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMessageBox";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ResumeLayout(false);
        }

        public void ShowForm(string strTitle, string strMessage)
        {
            this.Text = strTitle;
            lblMessage.Text = strMessage;
            this.ShowDialog();
        }
    }
}
