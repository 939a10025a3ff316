namespace RalmeTro
{
    partial class ucSerialPort
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.txtBoxComputer = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.chBoxIsActive = new System.Windows.Forms.CheckBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.chBoxDtr = new System.Windows.Forms.CheckBox();
            this.chBoxRts = new System.Windows.Forms.CheckBox();
            this.lblPort = new System.Windows.Forms.Label();
            this.cmbPort = new System.Windows.Forms.ComboBox();
            this.lblBaudRate = new System.Windows.Forms.Label();
            this.cmbBaudRate = new System.Windows.Forms.ComboBox();
            this.lblDataBit = new System.Windows.Forms.Label();
            this.cmbDataBit = new System.Windows.Forms.ComboBox();
            this.lblHandShake = new System.Windows.Forms.Label();
            this.cmbHandShake = new System.Windows.Forms.ComboBox();
            this.lblParity = new System.Windows.Forms.Label();
            this.cmbParity = new System.Windows.Forms.ComboBox();
            this.lblStopBit = new System.Windows.Forms.Label();
            this.cmbStopBit = new System.Windows.Forms.ComboBox();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblPort
            // 
            this.lblPort.AutoSize = true;
            this.lblPort.Location = new System.Drawing.Point(5, 8);
            this.lblPort.Name = "lblPort";
            this.lblPort.Text = "Port";
            // 
            // cmbPort
            // 
            this.cmbPort.Location = new System.Drawing.Point(75, 5);
            this.cmbPort.Name = "cmbPort";
            this.cmbPort.Size = new System.Drawing.Size(121, 21);
            this.cmbPort.TabIndex = 0;
            this.cmbPort.DropDown += new System.EventHandler(this.cmbPort_DropDown);
            // 
            // lblBaudRate
            // 
            this.lblBaudRate.AutoSize = true;
            this.lblBaudRate.Location = new System.Drawing.Point(5, 32);
            this.lblBaudRate.Name = "lblBaudRate";
            this.lblBaudRate.Text = "Baud Rate";
            // 
            // cmbBaudRate
            // 
            this.cmbBaudRate.Items.AddRange(new object[] { "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200" });
            this.cmbBaudRate.Location = new System.Drawing.Point(75, 29);
            this.cmbBaudRate.Name = "cmbBaudRate";
            this.cmbBaudRate.Size = new System.Drawing.Size(121, 21);
            this.cmbBaudRate.TabIndex = 1;
            // 
            // lblDataBit
            // 
            this.lblDataBit.AutoSize = true;
            this.lblDataBit.Location = new System.Drawing.Point(5, 56);
            this.lblDataBit.Name = "lblDataBit";
            this.lblDataBit.Text = "Data Bits";
            // 
            // cmbDataBit
            // 
            this.cmbDataBit.Items.AddRange(new object[] { "5", "6", "7", "8" });
            this.cmbDataBit.Location = new System.Drawing.Point(75, 53);
            this.cmbDataBit.Name = "cmbDataBit";
            this.cmbDataBit.Size = new System.Drawing.Size(121, 21);
            this.cmbDataBit.TabIndex = 2;
            // 
            // lblHandShake
            // 
            this.lblHandShake.AutoSize = true;
            this.lblHandShake.Location = new System.Drawing.Point(5, 80);
            this.lblHandShake.Name = "lblHandShake";
            this.lblHandShake.Text = "Handshake";
            // 
            // cmbHandShake
            // 
            this.cmbHandShake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHandShake.Items.AddRange(new object[] { "None", "RequestToSend", "RequestToSendXOnXOff", "XOnXOff" });
            this.cmbHandShake.Location = new System.Drawing.Point(75, 77);
            this.cmbHandShake.Name = "cmbHandShake";
            this.cmbHandShake.Size = new System.Drawing.Size(121, 21);
            this.cmbHandShake.TabIndex = 3;
            // 
            // lblParity
            // 
            this.lblParity.AutoSize = true;
            this.lblParity.Location = new System.Drawing.Point(5, 104);
            this.lblParity.Name = "lblParity";
            this.lblParity.Text = "Parity";
            // 
            // cmbParity
            // 
            this.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbParity.Items.AddRange(new object[] { "Even", "Mark", "None", "Odd", "Space" });
            this.cmbParity.Location = new System.Drawing.Point(75, 101);
            this.cmbParity.Name = "cmbParity";
            this.cmbParity.Size = new System.Drawing.Size(121, 21);
            this.cmbParity.TabIndex = 4;
            // 
            // lblStopBit
            // 
            this.lblStopBit.AutoSize = true;
            this.lblStopBit.Location = new System.Drawing.Point(5, 128);
            this.lblStopBit.Name = "lblStopBit";
            this.lblStopBit.Text = "Stop Bits";
            // 
            // cmbStopBit
            // 
            this.cmbStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbStopBit.Items.AddRange(new object[] { "None", "One", "OnePointFive", "Two" });
            this.cmbStopBit.Location = new System.Drawing.Point(75, 125);
            this.cmbStopBit.Name = "cmbStopBit";
            this.cmbStopBit.Size = new System.Drawing.Size(121, 21);
            this.cmbStopBit.TabIndex = 5;
            // 
            // chBoxDtr
            // 
            this.chBoxDtr.AutoSize = true;
            this.chBoxDtr.Location = new System.Drawing.Point(5, 151);
            this.chBoxDtr.Name = "chBoxDtr";
            this.chBoxDtr.TabIndex = 6;
            this.chBoxDtr.Text = "DTR";
            // 
            // chBoxRts
            // 
            this.chBoxRts.AutoSize = true;
            this.chBoxRts.Location = new System.Drawing.Point(75, 151);
            this.chBoxRts.Name = "chBoxRts";
            this.chBoxRts.TabIndex = 7;
            this.chBoxRts.Text = "RTS";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblPort);
            this.panel1.Controls.Add(this.cmbPort);
            this.panel1.Controls.Add(this.lblBaudRate);
            this.panel1.Controls.Add(this.cmbBaudRate);
            this.panel1.Controls.Add(this.lblDataBit);
            this.panel1.Controls.Add(this.cmbDataBit);
            this.panel1.Controls.Add(this.lblHandShake);
            this.panel1.Controls.Add(this.cmbHandShake);
            this.panel1.Controls.Add(this.lblParity);
            this.panel1.Controls.Add(this.cmbParity);
            this.panel1.Controls.Add(this.lblStopBit);
            this.panel1.Controls.Add(this.cmbStopBit);
            this.panel1.Controls.Add(this.chBoxDtr);
            this.panel1.Controls.Add(this.chBoxRts);
            this.panel1.Location = new System.Drawing.Point(4, 65);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(205, 176);
            this.panel1.TabIndex = 22;
            // 
            // chBoxIsActive
            // 
            this.chBoxIsActive.AutoSize = true;
            this.chBoxIsActive.Location = new System.Drawing.Point(10, 39);
            this.chBoxIsActive.Name = "chBoxIsActive";
            this.chBoxIsActive.TabIndex = 43;
            this.chBoxIsActive.Text = "Is Active";
            this.chBoxIsActive.CheckedChanged += new System.EventHandler(this.chBoxIsActive_CheckedChanged);
            // 
            // txtBoxComputer
            // 
            this.txtBoxComputer.Location = new System.Drawing.Point(65, 6);
            this.txtBoxComputer.Name = "txtBoxComputer";
            this.txtBoxComputer.Size = new System.Drawing.Size(122, 20);
            this.txtBoxComputer.TabIndex = 46;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(3, 9);
            this.label3.Name = "label3";
            this.label3.Text = "Computer";
            // 
            // ucSerialPort
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.txtBoxComputer);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.chBoxIsActive);
            this.Controls.Add(this.panel1);
            this.Name = "ucSerialPort";
            this.Size = new System.Drawing.Size(215, 250);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
        private System.Windows.Forms.TextBox txtBoxComputer;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox chBoxIsActive;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.CheckBox chBoxDtr;
        private System.Windows.Forms.CheckBox chBoxRts;
        private System.Windows.Forms.Label lblPort;
        private System.Windows.Forms.ComboBox cmbPort;
        private System.Windows.Forms.Label lblBaudRate;
        private System.Windows.Forms.ComboBox cmbBaudRate;
        private System.Windows.Forms.Label lblDataBit;
        private System.Windows.Forms.ComboBox cmbDataBit;
        private System.Windows.Forms.Label lblHandShake;
        private System.Windows.Forms.ComboBox cmbHandShake;
        private System.Windows.Forms.Label lblParity;
        private System.Windows.Forms.ComboBox cmbParity;
        private System.Windows.Forms.Label lblStopBit;
        private System.Windows.Forms.ComboBox cmbStopBit;
    }
}
