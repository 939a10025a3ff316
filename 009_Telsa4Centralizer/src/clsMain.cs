/*
 * Runs a console service that takes its connection string from the command line, opens several
 * logs and a TCP server created with 3022, loads message subject definitions from XML, then starts
 * a background loop. Every five seconds the loop asks clsSQLMng for the active recorder servers.
 * Each clsRecorderServer keeps its own TCP client to its recorder up to date through
 * SetActivationState. Packets from a recorder are parsed with the loaded subjects, prefixed with a
 * header naming recorder, server and channel, and passed on to every authenticated client of the
 * 3022 server. Number packets also trigger a phone book lookup whose result is sent the same way.
 */
using MSIAuthentication;
using MSIEncryption;
using BriraTix;
using MSISQL;
using BRIREVEL;
using MSITelsaCoDBMng;
using LanriLio;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace Telsa4Centralizer
{
    class clsMain
    {
        #region MemberVariable
        /// <summary>
        /// Each log writes under the folder name given in OnStart; the 2022 log also raises
        /// m_eventTcpReceived, which OnStart routes to m_TcpServer_Rec so it can answer commands.
        /// </summary>
        public static clsLog m_LogMng_2022;
        public static clsLog m_LogMng_3022;
        public static clsLog m_LogMng_Recorders;
        public static clsLog m_LogMng_TCP_Server_3022;
        public static clsLog m_LogMng_TCP_Client;
        public static clsLog m_LogMng_General;

        /// <summary>
        /// Read by the ManageRecordServers loop on its own thread; OnStop sets it false and the
        /// loop ends after its current five second pause.
        /// </summary>
        private static bool m_bContinue = true;
        /// <summary>
        /// Every clsRecorderServer sends forwarded packets and phone book replies through this
        /// server to its authenticated clients; messages arriving from those clients are only
        /// logged.
        /// </summary>
        public static clsTcpServer m_popupLogServer;
        public static clsSQLMng m_SqlMng;
        /// <summary>
        /// Also read by clsGeneralSetting in the loop and by the phone book lookup in
        /// clsRecorderServer.
        /// </summary>
        public static string m_strConnectionString;
        /// <summary>
        /// Filled by CMsgXmlReader.Read in OnStart; its GroupList is passed to every CMsgPacket
        /// built or parsed in this file.
        /// </summary>
        public static CXmlStructure.SubjectXmlDoc m_XmlGroupSubjects;

        #endregion

        #region Methode

        /// <summary>
        /// Main returns right after OnStart, but the process keeps running because the thread
        /// started there is a foreground thread.
        /// </summary>
        private static void Main(string[] args)
        {
            // The first command-line argument is the connection string; running without arguments
            // throws here. Ctrl+C (or SIGINT) stops the program through OnStop.
            Console.CancelKeyPress += (s, e) => OnStop();
            OnStart(args[0], 0, "", 0);
        }

        /// <summary>
        /// شروع به کار
        /// </summary>
        private static void OnStart(string strConnectionString, int iUID, string strPass, int iParam4)
        {
            // Reset before the loop thread starts so that ManageRecordServers enters its while
            // loop.
            m_bContinue = true;
            // All logs are created before any handler or thread that writes to them is wired up;
            // OnStop closes them in roughly the same order.
            m_LogMng_2022 = new clsLog("Telsa4Centralizer\\2022", true, 2022);
            m_LogMng_Recorders = new clsLog("Telsa4Centralizer\\Recorders");
            m_LogMng_TCP_Server_3022 = new clsLog("Telsa4Centralizer\\TCP_Server_3022");
            m_LogMng_TCP_Client = new clsLog("Telsa4Centralizer\\TCP_Client");
            m_LogMng_General = new clsLog("Telsa4Centralizer\\General");
            m_LogMng_3022 = new clsLog("Telsa4Centralizer\\3022_PopUp");

            // Commands arriving through the 2022 log are answered by m_TcpServer_Rec.
            m_LogMng_2022.m_eventTcpReceived += m_TcpServer_Rec;
            m_popupLogServer = new clsTcpServer(3022);
            m_popupLogServer.m_eventReceived += new clsTcpServer.ReceivedHandler(M_popupServer_m_eventReceived);
            m_strConnectionString = strConnectionString;
            // Only whether a connection string was given is logged, never its text.
            m_LogMng_General.AddReportLog("Connection String: " + (string.IsNullOrEmpty(m_strConnectionString) ? "empty" : "received"));


            m_SqlMng = new clsSQLMng(strConnectionString);

            m_strConnectionString = strConnectionString;

            string strLastError = "";
            // Read fills m_XmlGroupSubjects through the ref argument; a failure is logged and
            // startup goes on regardless.
            if (CMsgXmlReader.Read(ref strLastError, ref m_XmlGroupSubjects, "THW64Message"))
            {
                m_LogMng_General.AddReportLog("Read Xml File successfully.");
            }
            else
            {
                m_LogMng_General.AddErrorLog("Error in Reading Xml: " + strLastError);
            }


            // Started last, so the loop already finds m_SqlMng, the logs and the subjects set.
            Thread t = new Thread(ManageRecordServers);
            t.Start();
        }

        /// <summary>
        /// Messages from clients of the 3022 server are written to its log and not answered.
        /// </summary>
        private static void M_popupServer_m_eventReceived(clsAcceptableClient c, string strMsg)
        {
            m_LogMng_TCP_Server_3022.AddReportLog("M_popupServer_m_eventReceived: " + strMsg);
        }

        /// <summary>
        /// قطع کردن ارتباط با بانک در زمان بسته شدن برنامه
        /// </summary>
        public static void OnStop()
        {
            // Every step sits in one try with an empty catch, so if one Close throws, the steps
            // after it are skipped without any log entry.
            try
            {
                m_bContinue = false;
                m_LogMng_2022.Close();
                m_LogMng_Recorders.Close();
                m_LogMng_TCP_Server_3022.Close();
                m_LogMng_TCP_Client.Close();
                m_LogMng_General.Close();

                m_popupLogServer.CloseTcpConnection();
                m_LogMng_3022.Close();
            }
            catch
            {
            }
        }

        /// <summary>
        /// ریسیو ارتباط2022
        /// </summary>
        /// <param name="strMsg">پیام ارسالی</param>
        private static void m_TcpServer_Rec(clsAcceptableClient c, string strMsg)
        {
            // Clients that are not Authenticated get no reply at all. "?" lists the one command,
            // "cs?" returns the connection string passed through clsStringCipher.Encrypt, and any
            // other text gets "Invalid Command".
            try
            {
                if (c.m_State == clsAcceptableClient.eClientState.Authenticated)
                {
                    if (strMsg == "?")
                    {
                        c.SendMsg("cs?              : Get ConnectionString");
                    }
                    else if (strMsg == "cs?")
                    {
                        c.SendMsg("cs : " + clsStringCipher.Encrypt(m_strConnectionString, "ENCRYPTION_KEY_PLACEHOLDER"));
                    }
                    else
                    {
                        c.SendMsg("Invalid Command");
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures here go to the TCP_Server_3022 log, not to the 2022 log that raised the
                // event.
                m_LogMng_TCP_Server_3022.AddExceptionLog(ex.Message);
            }
        }

        /// <summary>
        /// مدیریت وضعیت اتصال رکوردسرورها
        /// </summary>
        private static void ManageRecordServers()
        {
            // The list lives across rounds, so recorders already known are found again by TF_Id
            // and keep their TCP client, timers and channel count.
            List<clsRecorderServer> listRecorderServer = new List<clsRecorderServer>();
            while (m_bContinue)
            {
                // A failed round (the database not reachable) is logged and the next round runs on
                // the same list, so the recorders already connected are not connected a second time.
                try
                {
                    // Adds newly active recorders to the list and calls SetActivationState on
                    // every recorder returned by the query.
                    m_SqlMng.GetTblRecorderServers(ref listRecorderServer);
                    clsGeneralSetting generalSetting = new clsGeneralSetting(m_strConnectionString);
                    // get current set value
                    int ID = generalSetting.GetIntValue("edb5c9dc-7e89-4117-b239-333b6345384a", 1);

                    // Sums the channel counts the recorders reported with subject 29; a recorder
                    // still at 0 adds nothing. Recorders that leave the query result stay in the
                    // list, so their last count still counts.
                    int ToalChCount = 0;
                    for (int i = 0; i < listRecorderServer.Count; i++)
                    {
                        if (listRecorderServer[i].m_iChannelCount != 0)
                        {
                            ToalChCount += listRecorderServer[i].m_iChannelCount;
                        }

                    }

                    // The stored value only grows. Example: recorders reporting 30 and 60 with a
                    // stored 80 give 90, which is written; a stored 100 is left as it is.
                    if (ToalChCount > ID)
                    {
                        generalSetting.UpdateIntValue("edb5c9dc-7e89-4117-b239-333b6345384a", ToalChCount, 1);
                    }
                }
                catch (Exception ex)
                {
                    m_LogMng_General.AddExceptionLog("ManageRecordServers: " + ex.Message);
                }
                // The pause also follows a failed round, so a database outage is retried every
                // five seconds.
                Thread.Sleep(5000);
            }
        }
        #endregion
    }

    /// <summary>
    /// کلاس رکوردسرور
    /// </summary>
    public class clsRecorderServer
    {
        #region MemberVariable

        /// <summary>
        /// These four fields are filled by clsSQLMng from OfflineRecordServers. m_iServerID keys
        /// the channel name lookup, m_strServerName is the host for the TCP client, and m_strTF_Id
        /// and m_strServerName both go into the forwarded header.
        /// </summary>
        public int m_iServerID;
        public string m_strTF_Id;
        public string m_strServerName;
        public string m_strServerIP;

        /// <summary>
        /// اگر فعال باشد مقدار آن ایتنجر می باشد
        /// </summary>
        public int m_iChannelCount = 0;
        /// <summary>
        /// clsSQLMng sets Existed_HasRecord before adding the server to the list;
        /// SetActivationState treats only that value as active.
        /// </summary>
        public enumActivation m_iIsActive = enumActivation.Existed;

        /// <summary>
        /// Previous and current activation, compared on each SetActivationState call to find a
        /// switch on or off.
        /// </summary>
        private bool m_bPreStateActivation = false;
        private bool m_bCurStateActivation = false;

        /// <summary>
        /// Created on the first activation and replaced whenever a reconnect is tried.
        /// </summary>
        private clsTcpClient m_TcpClient;
        /// <summary>
        /// Last connection state that was logged, so "connected" and "disconnected" are each logged
        /// once per change.
        /// </summary>
        private bool TCP_Connected = false;

        /// <summary>
        /// Number packet waiting for the phone book lookup; null while no lookup is pending.
        /// </summary>
        private CMsgPacket m_PacketNumber;

        private TelsaPhoneBookFinder.clsMain m_PhoneBookFinder = new TelsaPhoneBookFinder.clsMain();

        /// <summary>
        /// Ticks each second while a lookup is pending; the lookup fires on the second tick.
        /// </summary>
        private System.Timers.Timer m_timerGetNumber = new System.Timers.Timer();
        private System.Timers.Timer m_timerCallWindowStatus = new System.Timers.Timer();
        /// <summary>
        /// Counts ticks since the last StartTimerGetNumber.
        /// </summary>
        private int m_iTimerGetNumber_SecondCounter = 0;
        /// <summary>
        /// Header of the pending number packet, reused as the prefix of the phone book reply.
        /// </summary>
        private string m_strNewHeaderNumber = "";
        #endregion




        #region Design

        /// <summary>
        /// سازنده کلاس
        /// </summary>
        public clsRecorderServer()
        {
            // At one tick per second, the lookup runs about two seconds after the latest
            // qualifying Number packet.
            m_timerGetNumber.Interval = 1000;
            m_timerGetNumber.Elapsed += M_timerGetNumber_Elapsed;
            // Every minute a subject 100 packet is sent to the recorder; the timer starts with the
            // first client (SetActivationState).
            m_timerCallWindowStatus.Interval = 60000;
            m_timerCallWindowStatus.Elapsed += M_timerCallWindowStatus_Elapsed;
        }

        /// <summary>
        /// Sends subject 100 with 254 in both the card and index positions and no data, through
        /// whichever TCP client is current when the timer fires.
        /// </summary>
        private void M_timerCallWindowStatus_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            CMsgPacket cSendMsg = new CMsgPacket(clsMain.m_LogMng_2022,
                CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                clsMain.m_XmlGroupSubjects.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder,
                100, 254, 254, true, new List<CDataStructure>(), true);
            m_TcpClient.SendMsg(cSendMsg.m_TextPacket);
           
        }

        /// <summary>
        /// فعال کردن تایمر دریافت شماره
        /// </summary>
        /// <param name="packet">بسته شماره</param>
        /// <param name="strNewHeader">سرآیند جدید</param>
        private void StartTimerGetNumber(CMsgPacket packet, string strNewHeader)
        {
            // Counter, packet and header are set before Start, so the first tick sees a full
            // state; a call while running restarts the two-second count.
            m_iTimerGetNumber_SecondCounter = 0;
            m_PacketNumber = packet;
            m_strNewHeaderNumber = strNewHeader;
            m_timerGetNumber.Start();
        }

        /// <summary>
        /// غیر فعال کردن تایمر دریافت شماره
        /// </summary>
        private void StopTimerGetNumber()
        {
            // Clears the pending packet so a late tick cannot look it up again.
            m_iTimerGetNumber_SecondCounter = 0;
            m_PacketNumber = null;
            m_strNewHeaderNumber = "";
            m_timerGetNumber.Stop();
        }

        /// <summary>
        /// مشخص شدن شماره مشترک جدید
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void M_timerGetNumber_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            // On the second tick the lookup runs if a packet is pending, then the timer stops and
            // resets, so at most one lookup runs per started timer.
            m_iTimerGetNumber_SecondCounter++;
            if (m_iTimerGetNumber_SecondCounter == 2)
            {
                // Only subject code 33 gets a lookup; any other pending packet is just dropped
                // when the timer stops.
                if (m_PacketNumber != null && m_PacketNumber.m_Subject.Code == 33)
                {
                    // The digits are joined from every data item after the first, as GetNumber
                    // shows.
                    string strNumber = GetNumber(m_PacketNumber.m_listData);
                    string strPhoneBookName = "";
                    int Id = 0;
                    int iPercent = 0;
                    // VOIP is the starting value, used if the lookup leaves the type as it was.
                    TelsaPhoneBookFinder.enumPhoneType ePhoneType = TelsaPhoneBookFinder.enumPhoneType.VOIP;
                    FindPhoneBookInfo(strNumber, ref Id,ref iPercent, ref strPhoneBookName, ref ePhoneType);

                    // The reply carries Id, Percent, Type and Name, in that order.
                    List<CDataStructure> lstdata = new List<CDataStructure>();
                    lstdata.Add(new CDataStructure("Id", Id.ToString()));
                    lstdata.Add(new CDataStructure("Percent", iPercent.ToString()));
                    // Type holds the enum's integer value together with a label: TELE "Tel",
                    // MOBILE "Mob", FAX "Fax", and "None" for VOIP or any other value.
                    switch (ePhoneType)
                    {
                        case TelsaPhoneBookFinder.enumPhoneType.VOIP:
                            lstdata.Add(new CDataStructure("Type", ((int)TelsaPhoneBookFinder.enumPhoneType.VOIP).ToString(), "None")) ;
                            break;
                        case TelsaPhoneBookFinder.enumPhoneType.TELE:
                            lstdata.Add(new CDataStructure("Type", ((int)TelsaPhoneBookFinder.enumPhoneType.TELE).ToString(), "Tel"));
                            break;
                        case TelsaPhoneBookFinder.enumPhoneType.MOBILE:
                            lstdata.Add(new CDataStructure("Type", ((int)TelsaPhoneBookFinder.enumPhoneType.MOBILE).ToString(), "Mob"));
                            break;
                        case TelsaPhoneBookFinder.enumPhoneType.FAX:
                            lstdata.Add(new CDataStructure("Type", ((int)TelsaPhoneBookFinder.enumPhoneType.FAX).ToString(), "Fax"));
                            break;
                        default:
                            lstdata.Add(new CDataStructure("Type", ((int)TelsaPhoneBookFinder.enumPhoneType.VOIP).ToString(), "None"));
                            break;
                    }
                    lstdata.Add(new CDataStructure("Name",strPhoneBookName));
                    // Subject 111 keeps the card and index of the number packet, so the reply
                    // refers to the same channel as the number it answers.
                    CMsgPacket packetPhoneBook = new CMsgPacket(clsMain.m_LogMng_2022,
                        CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                        CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                        clsMain.m_XmlGroupSubjects.GroupList,
                        CTFConst.m_GroupCode_TelsaRecorder,
                        111, m_PacketNumber.m_iCardJumper, m_PacketNumber.m_iIndexValue, false,
                        lstdata, true
                        );

                    // Prefixed with the same header as the forwarded number packet.
                    clsMain.m_popupLogServer.SendMsgToAllAuthenticationClient(m_strNewHeaderNumber + packetPhoneBook.m_TextPacket);
                    clsMain.m_LogMng_3022.AddReportLog("m_popupLogServer-" + " m_strNewHeaderNumber: "
                    + m_strNewHeaderNumber + ", packetPhoneBook.m_TextPacket: " + packetPhoneBook.m_TextPacket);
                }
                StopTimerGetNumber();
            }
        }
        #endregion
        /// <summary>
        /// Called by clsSQLMng for each recorder the query returns, once per round. Off to on
        /// creates the TCP client and starts the minute timer. On to off disconnects it. While on,
        /// the connection state is checked and logged on change.
        /// </summary>
        public void SetActivationState()
        {
            m_bPreStateActivation = m_bCurStateActivation;
            if (m_iIsActive == enumActivation.Existed_HasRecord)
            {
                m_bCurStateActivation = true;
            }
            else
            {
                m_bCurStateActivation = false;
            }

            if (m_bPreStateActivation == false && m_bCurStateActivation == true)// activation
            {
                m_TcpClient = new clsTcpClient(m_strServerName, 2001, "CLIENT_PASSWORD_PLACEHOLDER", false);
                m_TcpClient.m_eventReceived += m_Client_Rec;
                m_timerCallWindowStatus.Start();
            }
            else if (m_bPreStateActivation == true && m_bCurStateActivation == false)
            {
                m_TcpClient.Disconnect();
            }
            else if (m_bPreStateActivation == true && m_bCurStateActivation == true)
            {
                if (TCP_Connected == true)
                {
                    // Example: connected at the previous check but IsConnected now false, so
                    // "disconnected" is logged and the flag cleared; the next round then finds
                    // both false and rebuilds the client.
                    if (m_TcpClient.IsConnected == false)
                    {
                        clsMain.m_LogMng_Recorders.AddReportLog("Record Server: " + m_strServerName + " disconnected");
                        TCP_Connected = false;
                    }
                }
                else
                {
                    if (m_TcpClient.IsConnected)
                    {
                        clsMain.m_LogMng_Recorders.AddReportLog("Record Server: " + m_strServerName + " connected");
                        TCP_Connected = true;
                    }
                    else
                    {
                        // While the recorder stays unreachable, the old client is disposed and a
                        // new one is made every round, that is every five seconds.
                        clsMain.m_LogMng_Recorders.AddReportLog("reconnecting to: " + m_strServerName);
                        if (m_TcpClient != null)
                        {
                            m_TcpClient.Dispose();
                        }
                        m_TcpClient = new clsTcpClient(m_strServerName, 2001, "CLIENT_PASSWORD_PLACEHOLDER", false);
                        m_TcpClient.m_eventReceived += m_Client_Rec;
                    }
                }
            }
        }

        /// <summary>
        /// ریسیو اتصال رکوردسرور
        /// </summary>
        /// <param name="strMsg">پیام ارسالی</param>
        private void m_Client_Rec(string strMsg)
        {
            // Text containing "welcome", "password" or "help" in any letter case is taken as
            // session text and not parsed as a packet.
            if (!strMsg.ToLower().Contains("welcome") && !strMsg.ToLower().Contains("password") && !strMsg.ToLower().Contains("help"))
            {
                CMsgPacket packet = new CMsgPacket(clsMain.m_LogMng_TCP_Client, CMsgPacket.eTypeProject.None, CMsgPacket.eTypeProject.None,
                    clsMain.m_XmlGroupSubjects.GroupList, strMsg, true);
                // Packets that fail to parse, or whose subject isn't found in the loaded
                // definitions, are dropped.
                if (packet.m_bValid && packet.m_Subject.Name != null)
                {
                    // Subject 29 carries the channel count in its first data value; if that can't
                    // be converted, the error is logged and the old count stays.
                    if (packet.m_Subject.Code == 29)
                    {
                        try
                        {
                            m_iChannelCount = Convert.ToInt32(packet.m_listData[0].m_strValue);
                        }
                        catch (Exception ex)
                        {
                            clsMain.m_LogMng_TCP_Client.AddExceptionLog(ex.Message);
                        }
                    }
                    else
                    {
                        // While no count has arrived, every other packet sends a subject 29
                        // request, so requests repeat until a reply sets a nonzero count.
                        if (m_iChannelCount == 0)
                        {
                            CMsgPacket cSendMsg = new CMsgPacket(clsMain.m_LogMng_TCP_Client,
                                CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                                CMsgPacket.eTypeProject.MSITelsaTelephoneC,
                                clsMain.m_XmlGroupSubjects.GroupList,
                                CTFConst.m_GroupCode_TelsaRecorder,
                                29, UInt64.MaxValue, -1, true, new List<CDataStructure>(), true);
                            m_TcpClient.SendMsg(cSendMsg.m_TextPacket);
                        }

                        DecodeReceivedPacket(packet);
                    }
                }
            }
        }

        /// <summary>
        /// Maps the packet to a channel name, forwards the subjects clients want and starts a phone
        /// book lookup for dialled or caller numbers.
        /// </summary>
        private void DecodeReceivedPacket(CMsgPacket packet)
        {
            /// in Recorder data send to centralizer, index value are different from normal guided form
            /// in following cases index value is 1 rank lower than normal guided form.
            // Channel , ReadDataChannel , WriteVoiceChannel ,WriteDataChannel

            int ChannelIndex = packet.m_iIndexValue;
            
            if (packet.m_Subject.Index.Name == "Channel" || packet.m_Subject.Index.Name == "ReadDataChannel"
                || packet.m_Subject.Index.Name == "WriteVoiceChannel" || packet.m_Subject.Index.Name == "WriteDataChannel"
                )
            {
                // Example: the recorder sends index 4 for a Channel subject, so channel 5 is used
                // for the name lookup.
                ChannelIndex += 1;
            }
            // The card and channel numbers are passed as text; GetChanneName returns an empty name
            // when either can't be found.
            string strCardNum = packet.m_iCardJumper.ToString(),
                   strChannelNum = ChannelIndex.ToString(),
                   strChName = GetChannelName(strCardNum, strChannelNum);

            // Example: TF_Id "A1", server "rec1" and channel "Line5" give the header
            // "A1$rec1$Line5$".
            string strNewHeader = this.m_strTF_Id + "$" + m_strServerName + "$" + strChName + "$";
            // Only these three subjects are forwarded; all others are dropped after the channel
            // count check in m_Client_Rec.
            if (packet.m_Subject.Name == "CallWindow" || packet.m_Subject.Name == "RecordingFileName" || packet.m_Subject.Name == "Number")
            {
              
                clsMain.m_popupLogServer.SendMsgToAllAuthenticationClient(strNewHeader + packet.m_TextPacket);
                clsMain.m_LogMng_3022.AddReportLog("ToAllClient-" + " strNewHeader: "
                    + strNewHeader + ", packet.m_TextPacket: " + packet.m_TextPacket);
            }
            if (packet.m_Subject.Name == "Number")
            {
                // The first data item's value name tells the kind of number; only these five kinds
                // start a lookup, while other Number packets are only forwarded.
                if (packet.m_listData[0].m_strValueName.Trim() == "PRI_Dial" || 
                    packet.m_listData[0].m_strValueName.Trim() == "PRI_CID" ||
                    packet.m_listData[0].m_strValueName.Trim() == "DTMF_Dial" ||
                    packet.m_listData[0].m_strValueName.Trim() == "DTMF_CID" || 
                    packet.m_listData[0].m_strValueName.Trim() == "FSK_CID")//0-PRI Dial, 1-PRI CID,2-DTMF Dial,3-DTMF CID, CID-FSK
                {
                    // Restarting drops any pending lookup, so the lookup runs for the newest
                    // number, two seconds after it arrives.
                    StopTimerGetNumber();
                    StartTimerGetNumber(packet, strNewHeader);
                }
            }
        }
        /// <summary>
        /// دریافت نام کانال
        /// </summary>
        /// <param name="strCardNum">شماره کارت</param>
        /// <param name="strChannelNum">شماره کانال</param>
        /// <returns>نام کانال</returns>
        private string GetChannelName(string strCardNum, string strChannelNum)
        {
            // Runs two database queries on every call, once for each decoded packet.
            return clsMain.m_SqlMng.GetChanneName(m_iServerID, strCardNum, strChannelNum);
        }

        /// <summary>
        /// Skips the first data item and joins the rest. Example: values "x", "021" and "555" give
        /// "021555"; fewer than two items give "".
        /// </summary>
        private string GetNumber(List<CDataStructure> listData)
        {
            string strNumber = "";
            if (listData.Count >= 2)
            {
                for (int i = 1; i < listData.Count; i++)
                {
                    strNumber += listData[i].m_strValue;
                }
            }
            return strNumber;
        }

        /// <summary>
        /// پیدا کردن مشخصات بانک تلفن
        /// </summary>
        /// <param name="strNumber">شماره تلفن</param>
        /// <param name="iPhoneBookId">شماره رکورد در بانک تلفن</param>
        /// <param name="strPhoneBookName">اسم مشخص شده برای رکورد تلفن</param>
        /// <param name="iPercent">درصد تشابه</param>
        /// <param name="ePhoneType">نوع تلفن</param>
        private void FindPhoneBookInfo(string strNumber, ref int iPhoneBookId, ref int iPercent, ref string strPhoneBookName, ref TelsaPhoneBookFinder.enumPhoneType ePhoneType)
        {
            // Results come back through the ref parameters; the error description is dropped here.
            string strErrorDescription = "";
            m_PhoneBookFinder.Find(clsMain.m_strConnectionString, strNumber, ref strErrorDescription, ref iPhoneBookId,ref strPhoneBookName,ref iPercent,ref ePhoneType);
        }


        /// <summary>
        /// Values are 0, 1 and 2.
        /// </summary>
        public enum enumActivation : int
        {
            Existed,
            Existed_HasRecord,
            Disable
        }

        /// <summary>
        /// Stores a path and checks once, in the constructor, whether the given user and password
        /// authenticate against the server that holds it.
        /// </summary>
        public class clsRecorderServerPath
        {
            public bool m_bAuthenticated;
            public string m_strPath;

            private string m_strServer;
            /// <summary>
            /// سازنده کلاس
            /// </summary>
            /// <param name="strPath">مسیر فایل</param>
            public clsRecorderServerPath(string strPath, string strServer, string strUserName, string strPass)
            {


                m_strPath = strPath;

                try
                {
                    // Example: "\\host\share\dir" loses its leading two backslashes and is split
                    // on backslash, giving "host"; any other path uses strServer.
                    if (strPath.StartsWith(@"\\"))
                    {
                        string strName = strPath.Remove(0, 2);
                        string[] strName1 = strName.Split('\\');
                        this.m_strServer = strName1[0];
                    }
                    else
                    {
                        this.m_strServer = strServer;
                    }
                }
                catch
                {
                    this.m_strServer = strServer;
                }
                // Computed only here; later changes to the path don't update it.
                m_bAuthenticated = clsAuthentication.IsAuthenticated(this.m_strServer, strUserName, strPass);
            }
        }
    }
}
