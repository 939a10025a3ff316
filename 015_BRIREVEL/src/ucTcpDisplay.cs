using System;
using System.Windows.Forms;

namespace BRIREVEL
{
    /// <summary>
    /// Live view of a program's TCP log console: it connects with clsTcpClient, which answers the
    /// password prompt, shows every line received and sends the command typed below.
    /// </summary>
    public partial class ucTcpDisplay : UserControl
    {
        /// <summary>
        /// eLive reads every line as it comes; eHandShaking sends a command and waits for its reply.
        /// </summary>
        public enum eType { eLive, eHandShaking }

        private clsTcpClient m_TcpClient;
        private eType m_eType = eType.eLive;

        public ucTcpDisplay()
        {
            InitializeComponent();
        }

        public void SetProperty(string strProgramName, string strServer, int iPortNo, string strPassword, eType t)
        {
            Disconnect();
            m_eType = t;
            lblTitle.Text = strProgramName + " - " + strServer + " : " + iPortNo.ToString();
            m_TcpClient = new clsTcpClient(strServer, iPortNo, strPassword, t == eType.eHandShaking);
            m_TcpClient.m_eventReceived += M_TcpClient_m_eventReceived;
            if (t == eType.eHandShaking)
            {
                m_TcpClient.PassWelCome();
            }
        }

        private void M_TcpClient_m_eventReceived(string strMsg)
        {
            if (IsHandleCreated)
            {
                BeginInvoke(new Action(() => txtBoxLog.AppendText(strMsg.TrimEnd('\r', '\n') + Environment.NewLine)));
            }
        }

        private void txtBoxCommand_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Enter || m_TcpClient == null) return;
            e.SuppressKeyPress = true;
            string strResponse = "";
            if (m_eType == eType.eHandShaking)
            {
                m_TcpClient.SendMsgAndWaitForResponse(txtBoxCommand.Text, ref strResponse);
            }
            else
            {
                m_TcpClient.SendMsg(txtBoxCommand.Text);
            }
            txtBoxCommand.Clear();
        }

        public void Disconnect()
        {
            if (m_TcpClient == null) return;
            m_TcpClient.m_eventReceived -= M_TcpClient_m_eventReceived;
            m_TcpClient.Dispose();
            m_TcpClient = null;
        }
    }
}
