/*
 * Edit panel for one TCP entry. The constructor fills the text boxes and the active checkbox, the
 * getters read them back for ucSetting to save, and unchecking Is Active disables the IP, port and
 * password fields.
 */
using System;
using System.Windows.Forms;

namespace RalmeTro
{
    public partial class ucTcp : UserControl
    {
        #region Load UI

        public ucTcp(String strComputerName, bool bIsActive, int iSequence, String strRecordId, String strIp, String strPort , String strPassword)
        {
            InitializeComponent();
            this.Sequence = iSequence;
            this.RecordId = strRecordId;
            // An empty IP leaves the server box as the designer set it.
            if (strIp.Length != 0)
            {
                this.txtBoxServer.Text = strIp;
            }
            this.txtBoxComputer.Text = strComputerName;
            this.txtBoxPort.Text = strPort;
            this.txtBoxPassword.Text = strPassword;
            chBoxIsActive.Checked = bIsActive;
            // Set directly because assigning false to an unchecked box raises no CheckedChanged.
            panel1.Enabled = chBoxIsActive.Checked;

        }
        #endregion
        #region Get Methods

        public String GetComputerName()
        {
            return txtBoxComputer.Text;
        }

        public String GetServerIP()
        {

            return txtBoxServer.Text;
        }

        /// <summary>
        /// Empty or non-numeric text, or a value beyond the Int32 range, returns 0.
        /// </summary>
        public int GetPort()
        {
            try
            {
                return Convert.ToInt32(txtBoxPort.Text);
            }
            catch
            {
                return 0;
            }

        }

        public String GetPassword()
        {
            return txtBoxPassword.Text;
        }

    
        
        /// <summary>
        /// ucSetting treats a stored 1 as active.
        /// </summary>
        public int GetIsActive()
        {
            return (chBoxIsActive.Checked == true) ? 1 : 0;
        }

        #endregion
        #region EventHandler

        /// <summary>
        /// Empty text is allowed. Any other text that does not parse is reset to 0, which raises
        /// this handler again and passes.
        /// </summary>
        private void txtBoxPort_TextChanged(object sender, EventArgs e)
        {
            if (txtBoxPort.Text.Length != 0)
            {
                try
                {
                    Convert.ToInt32(txtBoxPort.Text);
                }
                catch
                {
                    MessageBox.Show("Incorrect format for Port Number!");
                    txtBoxPort.Text = "0";
                }
            }
        }

        


        #endregion
        /// <summary>
        /// Together with RecordId, keys this entry's stored values; the control itself never
        /// changes them.
        /// </summary>
        public int Sequence
        {
            get;
            set;
        }
        public String RecordId
        {
            get;
            set;
        }

        private void chBoxIsActive_CheckedChanged(object sender, EventArgs e)
        {
            panel1.Enabled = chBoxIsActive.Checked;
        }


    }
}
