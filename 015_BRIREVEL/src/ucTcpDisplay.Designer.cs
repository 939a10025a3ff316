namespace BRIREVEL
{
    partial class ucTcpDisplay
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
            this.lblTitle = new System.Windows.Forms.Label();
            this.txtBoxLog = new System.Windows.Forms.TextBox();
            this.txtBoxCommand = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(571, 20);
            // 
            // txtBoxLog
            // 
            this.txtBoxLog.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtBoxLog.Multiline = true;
            this.txtBoxLog.Name = "txtBoxLog";
            this.txtBoxLog.ReadOnly = true;
            this.txtBoxLog.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            // 
            // txtBoxCommand
            // 
            this.txtBoxCommand.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtBoxCommand.Name = "txtBoxCommand";
            this.txtBoxCommand.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtBoxCommand_KeyDown);
            // 
            // ucTcpDisplay
            // 
            this.Controls.Add(this.txtBoxLog);
            this.Controls.Add(this.txtBoxCommand);
            this.Controls.Add(this.lblTitle);
            this.Name = "ucTcpDisplay";
            this.Size = new System.Drawing.Size(571, 451);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.TextBox txtBoxLog;
        private System.Windows.Forms.TextBox txtBoxCommand;
    }
}
