/*
 * Fills the window with a ucTcpDisplay, configures it from the constructor arguments, titles the
 * window with the program name, and disconnects the control when the form closes.
 */
using System;
using System.Windows.Forms;

using BriraTix;

namespace BRIREVEL
{
    public partial class frmTcpDisplay : Form
    {
        public frmTcpDisplay(string strServer, int iPortNo , ucTcpDisplay.eType t , string strProgramName , string strPassword)
        {
            InitializeComponent();
            // SetProperty takes the program name first, unlike this constructor's argument order.
            ucTcpDisplay1.SetProperty(strProgramName, strServer , iPortNo , strPassword , t);
            this.Text = strProgramName;
        }

        private void ucTcpDisplay1_Load(object sender, EventArgs e)
        {

        }

        private void frmTcpDisplay_FormClosing(object sender, FormClosingEventArgs e)
        {
            ucTcpDisplay1.Disconnect();
        }
    }
}
