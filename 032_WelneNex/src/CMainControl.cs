/*
 * Holds the service's shared static state (ports, record path, logs, config, and the two TCP
 * servers) and wires it together in Start. Start reads the message catalogue and shortcuts, loads
 * settings, opens the message and client-info servers, and then starts the card controller. Stop
 * stops the controller first, then closes the servers, the config and the logs. Text from the
 * message server is parsed into a catalogue packet and passed with its matching card to
 * CPacketFunction.ReceiveFromClient. Client-info lines are split on '>' and answered from the card
 * controller.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using BRIREVEL;
using BriraTix;
using LanriLio;

namespace WelneNex
{
    /// <summary>
    /// The THW64 service: its logs and settings, the message catalogue and shortcuts, the config,
    /// the two TCP servers its clients log in to, and the card controller.
    /// - The message server (MessagePort, 2001) takes the catalogue's text packets from the clients
    ///   (031, and 009 which polls the recorders there) and sends them the service's.
    /// - The client-info server (ClientInfoPort) tells the clients the cards: a line
    ///   "command[>argument...]" is answered "machine>command>result"; the commands are ServerInfo
    ///   (the JSON of every card), DeviceInfo>card (of one), Devices, WriteToControlEndpoint>card>packet,
    ///   CheckBytes>1|0 and SendTestByte. Cards attached and removed are told there unasked.
    /// </summary>
    public class CMainControl
    {
        /// <summary>
        /// The password the clients of both servers log in with (the one 009 sends).
        /// </summary>
        public const string m_cPassword = "CLIENT_PASSWORD_PLACEHOLDER";

        /// <summary>
        /// A missing key keeps the default. A value that is not an integer makes Convert.ToInt32
        /// throw while this class's statics initialize.
        /// </summary>
        public static int m_iMessagePort = Setting("MessagePort", 2001);
        public static int m_iClientInfoPort = Setting("ClientInfoPort", 2002);
        /// <summary>
        /// A card's three TCP byte servers listen from this port + 10 × its USB address.
        /// </summary>
        public static int m_iCardTcpPortBase = Setting("CardTcpPortBase", 6000);
        /// <summary>
        /// A relative RecordPath lands under CGeneral.GetTarget(). A rooted one replaces that path,
        /// as Path.Combine does.
        /// </summary>
        public static string m_strRecordPath = Path.Combine(CGeneral.GetTarget(), ConfigurationManager.AppSettings["RecordPath"] ?? "Record");

        /// <summary>
        /// When true, message packets are parsed with no log passed in (null instead of
        /// m_logGeneral).
        /// </summary>
        public static bool m_bStopLog = false;
        /// <summary>
        /// Set from the config in Start and changed later through SetAddLogFlag.
        /// </summary>
        public static bool m_bAddLog = false;
        public static clsLog m_logGeneral = new clsLog(@"THW64\WelneNex_General", false);
        public static clsLog k_shortcutLog = new clsLog(@"THW64\WelneNex_Shortcut", false);
        public static clsLog m_logDefinedInTF = new clsLog(@"THW64\WelneNex_DefinedInTF", false);
        public static int m_iDelayToStartDevices;
        public static int m_iAddIOPackerCounterToRecordedFile;
        public static CConfig config;
        public static clsTcpServer m_TcpMessage;
        public static clsTcpServer m_TcpServerForClientInfo;
        /// <summary>
        /// Set by the constructor, so it points at the last instance created.
        /// </summary>
        public static CMainControl Mc;
        /// <summary>
        /// Stays null until Start runs, which is why AddSqlLog checks it.
        /// </summary>
        private static CSqlLog m_SqlLog;

        public CXmlStructure.SubjectXmlDoc _XmlGroupSubject = new CXmlStructure.SubjectXmlDoc();
        public CXmlShortcut.ShortcutXmlDoc _XmlShortcut = new CXmlShortcut.ShortcutXmlDoc();
        public CDeviceController _deviceController;
        public List<CFileNameInfo> m_listFileRecording = new List<CFileNameInfo>();

        private static int Setting(string strKey, int iDefault)
        {
            string strValue = ConfigurationManager.AppSettings[strKey];
            return strValue == null ? iDefault : Convert.ToInt32(strValue);
        }

        public CMainControl()
        {
            Mc = this;
        }

        /// <summary>
        /// The catalogue is read before the message server opens, because incoming packets are
        /// parsed against _XmlGroupSubject.GroupList. A failed read is only logged, and startup
        /// goes on.
        /// </summary>
        public void Start()
        {
            AddReportLog("WelneNex starting");
            string strLog = "";
            if (!CMsgXmlReader.Read(ref strLog, ref _XmlGroupSubject))
                AddErrorLog("THW64Message.xml: " + strLog);
            if (!CXmlShortcut.Read(ref strLog, ref _XmlShortcut))
                AddErrorLog("THW64Shortcuts.xml: " + strLog);
            config = new CConfig();
            m_iDelayToStartDevices = CPacketFunction.ReadDelayToStartDevices();
            m_bAddLog = CPacketFunction.ReadServiceLogFromConfig();
            m_SqlLog = new CSqlLog();
            m_TcpMessage = new clsTcpServer(m_iMessagePort, "WelneNex", m_cPassword);
            m_TcpMessage.m_eventReceived += TcpMessage_m_eventReceived;
            m_TcpServerForClientInfo = new clsTcpServer(m_iClientInfoPort, "WelneNex", m_cPassword);
            m_TcpServerForClientInfo.m_eventReceived += TcpServerForClientInfo_m_eventReceived;
            _deviceController = new CDeviceController();
            _deviceController.Start();
        }

        /// <summary>
        /// Start must have run first, because every object closed here is created there.
        /// </summary>
        public void Stop()
        {
            AddReportLog("WelneNex stopping");
            _deviceController.Stop();
            m_TcpMessage.Dispose();
            m_TcpServerForClientInfo.Dispose();
            config.Close();
            m_SqlLog.Close();
            CLogPerIndex.Close();
        }

        private void TcpMessage_m_eventReceived(clsAcceptableClient c, string strMsg)
        {
            // Ignores clients that are not authenticated, as well as the login line that carries
            // the password itself.
            if (c.m_State != clsAcceptableClient.eClientState.eOk || strMsg == m_cPassword)
                return;
            try
            {
                // The client is the sender and this service the receiver. If no card has the
                // packet's CardJumper, FirstOrDefault passes null on as the device.
                CMsgPacket packet = new CMsgPacket(m_bStopLog ? null : m_logGeneral, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Self, _XmlGroupSubject.GroupList, strMsg, true);
                CPacketFunction.ReceiveFromClient(GetDeviceList().FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper), c, packet);
            }
            catch (Exception ex)
            {
                // A packet that fails to parse or handle is logged, and no reply is sent.
                AddExceptionLog("Message of " + c.m_strIP + ": " + strMsg + " - " + ex.Message);
            }
        }

        private void TcpServerForClientInfo_m_eventReceived(clsAcceptableClient c, string strMsg)
        {
            if (c.m_State != clsAcceptableClient.eClientState.eOk || strMsg == m_cPassword)
                return;
            try
            {
                // For example, "DeviceInfo>2" gives ["DeviceInfo", "2"]. A command missing its
                // argument throws IndexOutOfRangeException, which is caught and logged with no
                // reply.
                string[] arrPart = strMsg.Split('>');
                string strResult;
                switch (arrPart[0])
                {
                    case "ServerInfo":
                        strResult = _deviceController.GetServerJsonString();
                        break;
                    case "DeviceInfo":
                        strResult = _deviceController.GetDeviceInfo(arrPart[1]);
                        break;
                    case "Devices":
                        strResult = string.Join(" ; ", _deviceController.GetDevicesStringInfo());
                        break;
                    case "WriteToControlEndpoint":
                        strResult = _deviceController.WriteToControlEndpoint(_XmlGroupSubject, arrPart[1], arrPart[2]).ToString();
                        break;
                    // Any argument other than "1" switches checking off.
                    case "CheckBytes":
                        _deviceController.CheckBytes(arrPart[1] == "1");
                        strResult = CallResult.Ok.ToString();
                        break;
                    case "SendTestByte":
                        _deviceController.SendTestByte();
                        strResult = CallResult.Ok.ToString();
                        break;
                    // Unknown commands get no answer at all.
                    default:
                        return;
                }
                // The reply echoes the command name, so "Devices" is answered as
                // "MACHINE>Devices>...". Replies go only to the asking client.
                m_TcpServerForClientInfo.SendMsgToAuthenticationClient(c, Environment.MachineName + ">" + arrPart[0] + ">" + strResult);
            }
            catch (Exception ex)
            {
                AddExceptionLog("Client info of " + c.m_strIP + ": " + strMsg + " - " + ex.Message);
            }
        }

        public List<CDevice> GetDeviceList()
        {
            return _deviceController.GetDeviceList();
        }

        public void SearchCards(string strSender)
        {
            _deviceController.SearchCards(strSender);
        }

        /// <summary>
        /// Changes the flag that Start first loaded from the config.
        /// </summary>
        public static void SetAddLogFlag(bool bAddLog)
        {
            m_bAddLog = bAddLog;
        }

        /// <summary>
        /// Logs a packet to tblHW64Log when its subject is marked InserIntoSql in the catalogue.
        /// </summary>
        public static void AddSqlLog(CSqlLog.EMainObject sender, CSqlLog.EMainObject receiver, CMsgPacket packet)
        {
            // Packets are skipped before Start and for subjects not flagged bInsertIntoSql in the
            // catalogue.
            if (m_SqlLog != null && packet.m_Subject.bInsertIntoSql)
                m_SqlLog.AddLog(sender, receiver, packet);
        }

        /// <summary>
        /// The report, error and exception helpers all write to m_logGeneral with level 1 unless
        /// one is given.
        /// </summary>
        public static void AddReportLog(string strLog, int iLevel = 1)
        {
            m_logGeneral.AddReportLog(strLog, iLevel, 4);
        }

        public static void AddErrorLog(string strLog, int iLevel = 1)
        {
            m_logGeneral.AddErrorLog(strLog, iLevel, 4);
        }

        public static void AddExceptionLog(string strLog, int iLevel = 1)
        {
            m_logGeneral.AddExceptionLog(strLog, iLevel, 4);
        }
    }
}
