using System;
using System.Configuration;
using System.Windows.Forms;
using BRIREVEL;
using LanriLio;
using Newtonsoft.Json;

namespace TelsaHWClient
{
    /// <summary>
    /// The client's window: it loads the message catalogue, logs in to the service's message and
    /// client-info ports, shows the service's cards (ucServer) from the JSON the client-info port
    /// gives, and hands every packet that comes to CPacketFunction.ReceiveFromService.
    /// </summary>
    public class frmMain : Form
    {
        /// <summary>
        /// The password the service's clients log in with.
        /// </summary>
        public const string m_cPassword = "CLIENT_PASSWORD_PLACEHOLDER";

        public static CXmlStructure.SubjectXmlDoc m_XmlGroupSubjects = new CXmlStructure.SubjectXmlDoc();
        public static string m_strServer = ConfigurationManager.AppSettings["Server"] ?? "127.0.0.1";
        public static int m_iMessagePort = Convert.ToInt32(ConfigurationManager.AppSettings["MessagePort"] ?? "2001");
        public static int m_iClientInfoPort = Convert.ToInt32(ConfigurationManager.AppSettings["ClientInfoPort"] ?? "2002");

        public ucServer m_ucServer;
        private clsTcpClient m_tcpMessage;
        private clsTcpClient m_tcpClientInfo;

        public static string GetLogDate(DateTime dt)
        {
            return dt.ToString("yyyy/MM/dd HH:mm:ss.fff");
        }

        public frmMain()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            m_ucServer = new ucServer();
            m_ucServer.Dock = DockStyle.Fill;
            Controls.Add(m_ucServer);
            ClientSize = new System.Drawing.Size(900, 650);
            Text = "TelsaHWClient - " + m_strServer;
            Load += frmMain_Load;
            FormClosed += frmMain_FormClosed;
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            string strLog = "";
            if (!CMsgXmlReader.Read(ref strLog, ref m_XmlGroupSubjects))
                m_ucServer.AddMessage(strLog);
            m_tcpMessage = new clsTcpClient(m_strServer, m_iMessagePort, m_cPassword, false);
            m_tcpMessage.m_eventReceived += s => BeginInvoke(new Action<string>(ReceiveMessage), s);
            m_ucServer.m_tcpMessage = m_tcpMessage;
            m_tcpClientInfo = new clsTcpClient(m_strServer, m_iClientInfoPort, m_cPassword, false);
            m_tcpClientInfo.m_eventReceived += s => BeginInvoke(new Action<string>(ReceiveClientInfo), s);
            // The password may have gone before the handler was there: then this asks the cards.
            m_tcpClientInfo.SendMsg("ServerInfo");
        }

        private void ReceiveMessage(string strMsg)
        {
            CMsgPacket packet = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, m_XmlGroupSubjects.GroupList, strMsg, true);
            if (packet.m_bValid && packet.m_Subject != null)
                CPacketFunction.ReceiveFromService(m_ucServer, m_ucServer, m_tcpMessage, packet, true);
            else
                m_ucServer.AddMessage(strMsg);
        }

        /// <summary>
        /// The cards are asked once the password is sent (a question before it goes unanswered);
        /// the answers, and the cards attached or removed later, come as "machine>what>data".
        /// </summary>
        private void ReceiveClientInfo(string strMsg)
        {
            string[] arrPart = strMsg.Split(new[] { '>' }, 3);
            if (strMsg.Contains("Password"))
                m_tcpClientInfo.SendMsg("ServerInfo");
            else if (arrPart.Length == 3 && (arrPart[1] == "ServerInfo" || arrPart[1] == "Attached") && arrPart[2].Length > 0)
                m_ucServer.ShowServer(JsonConvert.DeserializeObject<JsonServerModel>(arrPart[2]));
            else if (arrPart.Length == 3 && arrPart[1] == "Removed")
                m_ucServer.RemoveCard(Convert.ToUInt64(arrPart[2]));
        }

        private void frmMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            m_tcpMessage?.Dispose();
            m_tcpClientInfo?.Dispose();
        }
    }
}
