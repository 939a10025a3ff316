/*
 * Routes protocol packets between the client's UI controls and the service over a TCP client.
 * SendToService and ReceiveFromService first expand a packet marked for all cards or all indexes
 * into one packet per card, channel or buffer, and then call themselves on each copy. A single
 * packet is decoded by checking which function names its subject lists for the client send or
 * receive direction. Each matching name calls a handler on a ucServer, ucCard, ucChannel or
 * ucBuffer control. Data counts are checked against the subject definitions in
 * frmMain.m_XmlGroupSubjects before data values are read.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Collections.Generic;
using BRIREVEL;
using LanriLio;
using BriraTix;
using static TelsaHWClient.frmShowConfig;
using static LanriLio.CXmlStructure;

namespace TelsaHWClient
{
    public class CPacketFunction
    {
        #region packet
        /// <summary>
        /// Builds one packet per child item of parentCtrl, chosen by the subject's index name.
        /// "Card" needs parentCtrl to be a ucServer and uses each card's jumper with index -1.
        /// Every other name needs a ucCard and keeps that card's jumper, with each channel's or
        /// buffer's index. Group code, subject code, question flag and data list are copied from
        /// packet. For example, a ucCard with read voice channels of index 0, 1 and 2 gives three
        /// packets with the same jumper and indexes 0, 1 and 2.
        /// </summary>
        private static List<CMsgPacket> CreatePacketListForAllIndex(Control parentCtrl, CMsgPacket packet, bool bDataMustBeInclude)
        {
            // An unknown index name or a null parentCtrl leaves this list empty, so callers loop
            // zero times and nothing is sent or decoded.
            List<CMsgPacket> listPacket = new List<CMsgPacket>();
            switch (packet.m_Subject.Index.Name)
            {
                case "Card":
                    {
                        // Casting a null control yields null, which the next line turns into an
                        // empty result.
                        ucServer s = (ucServer)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listCards.Count; i++)
                        {
                            // The i-th card's jumper replaces the packet's jumper, and index -1 is
                            // passed because the card itself is the target.
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_listCards[i].m_JsonCardModel.CardJumper_UInt64, -1, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "Channel":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listReadVoiceChannels.Count; i++)
                        {
                            // Each copy keeps the parent card's jumper and takes its index from
                            // the i-th read voice channel.
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listReadVoiceChannels[i].m_iChannelIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "ReadDataChannel":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listReadDataChannels.Count; i++)
                        {
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listReadDataChannels[i].m_iChannelIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "WriteVoiceChannel":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listWriteVoiceChannels.Count; i++)
                        {
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listWriteVoiceChannels[i].m_iChannelIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "WriteDataChannel":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listWriteDataChannels.Count; i++)
                        {
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listWriteDataChannels[i].m_iChannelIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "RdBuffer":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listReadBuffer.Count; i++)
                        {
                            // The buffer cases take m_iBufferIndex where the channel cases take
                            // m_iChannelIndex.
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listReadBuffer[i].m_iBufferIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;

                case "WrBuffer":
                    {
                        ucCard s = (ucCard)parentCtrl;
                        if (s == null)
                            break;

                        for (int i = 0; i < s.m_listWriteBuffer.Count; i++)
                        {
                            CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, s.m_JsonCardModel.CardJumper_UInt64, s.m_listWriteBuffer[i].m_iBufferIndex, packet.m_bIsQuestion, packet.m_listData, bDataMustBeInclude);
                            listPacket.Add(newPacket);
                        }
                    }
                    break;
            }
            return listPacket;
        }

        /// <summary>
        /// Finds the child control that a single packet addresses. Under a ucServer, cards are
        /// matched by jumper; under a ucCard, channels and buffers are matched by index in the list
        /// named by the subject's index name. The result is null when no item matches, and callers
        /// pass that null on as ctrl.
        /// </summary>
        private static Control GetCtrl(Control parentCtrl, CMsgPacket packet)
        {
            if (packet.m_Subject.Index.Name == "Card")
                return ((ucServer)parentCtrl).m_listCards.FirstOrDefault(d => d.m_JsonCardModel.CardJumper_UInt64 == packet.m_iCardJumper);
            else if (packet.m_Subject.Index.Name == "Channel")
                return ((ucCard)parentCtrl).m_listReadVoiceChannels.FirstOrDefault(d => d.m_iChannelIndex == packet.m_iIndexValue);
            else if (packet.m_Subject.Index.Name == "WriteVoiceChannel")
                return ((ucCard)parentCtrl).m_listWriteVoiceChannels.FirstOrDefault(d => d.m_iChannelIndex == packet.m_iIndexValue);
            else if (packet.m_Subject.Index.Name == "ReadDataChannel")
                return ((ucCard)parentCtrl).m_listReadDataChannels.FirstOrDefault(d => d.m_iChannelIndex == packet.m_iIndexValue);
            else if (packet.m_Subject.Index.Name == "WriteDataChannel")
                return ((ucCard)parentCtrl).m_listWriteDataChannels.FirstOrDefault(d => d.m_iChannelIndex == packet.m_iIndexValue);
            else if (packet.m_Subject.Index.Name == "RdBuffer")
                return ((ucCard)parentCtrl).m_listReadBuffer.FirstOrDefault(d => d.m_iBufferIndex == packet.m_iIndexValue);
            else if (packet.m_Subject.Index.Name == "WrBuffer")
                return ((ucCard)parentCtrl).m_listWriteBuffer.FirstOrDefault(d => d.m_iBufferIndex == packet.m_iIndexValue);

            // Reached for any index name other than the seven handled above.
            return null;
        }

        /// <summary>
        /// Sends a packet or runs only its local UI effect, and does nothing when m_bValid is
        /// false. With bMustbeSend, the question or non-question send decoder runs first, so local
        /// handlers act before tcp.SendMsg transmits m_TextPacket. Without it, only
        /// RunSpecificFunction runs, in UI-only mode, and nothing is transmitted.
        /// </summary>
        public static void SendToService(Control parentCtrl, Control ctrl, clsTcpClient tcp, CMsgPacket packet, bool bDataMustBeInculde, bool bMustbeSend, Object objParam = null)
        {
            if (packet.m_bValid)
            {
                // Either marker triggers expansion, and each copy carries the jumper and index of
                // one concrete item.
                if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    List<CMsgPacket> listCmPacket = CreatePacketListForAllIndex(parentCtrl, packet, bDataMustBeInculde);
                    for (int iIndex = 0; iIndex < listCmPacket.Count; iIndex++)
                    {
                        // ctrl is replaced for every copy, so each nested call acts on the
                        // matching child control rather than the control passed in.
                        ctrl = GetCtrl(parentCtrl, listCmPacket[iIndex]);
                        SendToService(parentCtrl, ctrl, tcp, listCmPacket[iIndex], bDataMustBeInculde, bMustbeSend, objParam);
                    }
                }
                else
                {
                    if (bMustbeSend == true)
                    {
                        if (packet.m_bIsQuestion == true)
                        {
                            // packet is passed by reference, so the text sent below is read from
                            // the packet as it stands after decoding.
                            DecodeClientSendQuestion(parentCtrl, ctrl, tcp, ref packet, objParam);
                        }
                        else
                        {
                            DecodeClientSendNonQuestion(parentCtrl, ctrl, tcp, ref packet, objParam);
                        }

                        tcp.SendMsg(packet.m_TextPacket);
                    }
                    else
                        RunSpecificFunction(parentCtrl, ctrl, tcp, ref packet, false, true, objParam);
                }
            }
        }
        /// <summary>
        /// Handles a packet that arrived from the service, and drops it when m_bValid is false.
        /// Expansion works as in SendToService, but the nested calls keep the same ctrl. A single
        /// non-question packet is decoded and then handed to the server control's message filter
        /// with a log date from frmMain.GetLogDate.
        /// </summary>
        public static void ReceiveFromService(Control parentCtrl, Control ctrl, clsTcpClient tcp, CMsgPacket packet, bool bDataMustBeInclude, Object objParam = null)
        {
            if (packet.m_bValid)
            {
                if (packet.m_iIndexValue == CMsgPacket.m_iAll ||
                    packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    List<CMsgPacket> listCmPacket = CreatePacketListForAllIndex(parentCtrl, packet, bDataMustBeInclude);
                    for (int iIndex = 0; iIndex < listCmPacket.Count; iIndex++)
                    {
                        // A reply is decoded with the server control, as every other reply.
                        ReceiveFromService(parentCtrl, ctrl, tcp, listCmPacket[iIndex], bDataMustBeInclude, objParam);
                    }
                }
                else
                {
                    // A received question packet takes no action here.
                    if (packet.m_bIsQuestion == true)
                    {
                    }
                    else
                    {
                        // Decoding runs before filtering, so every handler has acted by the time
                        // the packet is filtered. ctrl must be a ucServer for the cast on the next
                        // line.
                        DecodeClientReceiveNonQuestion(parentCtrl, ctrl, tcp, ref packet, objParam);
                        ((ucServer)ctrl).ManageFilteringMessage(packet, frmMain.GetLogDate(DateTime.Now));
                    }
                }
            }
        }
        /// <summary>
        /// ReadInformation and ReadConfig differ only in the eMode they pass. Both stamp the packet
        /// with DateTime.Now.ToString() in the current culture format, while MessageUI uses
        /// frmMain.GetLogDate.
        /// </summary>
        private static void ReadInformation(ucServer s, CMsgPacket packet)
        {
            s.ReceiveConfigInfoFromServer(packet, DateTime.Now.ToString(), eMode.eInformationMode);
        }
        private static void ReadConfig(ucServer s, CMsgPacket packet)
        {
            s.ReceiveConfigInfoFromServer(packet, DateTime.Now.ToString(), eMode.eConfigMode);
        }
        /// <summary>
        /// Passes the packet to the server control's task manager with the current time as text.
        /// </summary>
        private static void TaskManager(ucServer s, CMsgPacket packet)
        {
            s.TaskManager(packet, DateTime.Now.ToString());
        }
        private static void MessageUI(ucServer s, CMsgPacket packet)
        {
            s.ManageMessageUI(packet, frmMain.GetLogDate(DateTime.Now));
        }
        /// <summary>
        /// Hands the whole packet to the server control's reported window.
        /// </summary>
        private static void ShowReportedWindow(ucServer s, CMsgPacket packet)
        {
            s.ShowReportedWindow(packet);
        }
        /// <summary>
        /// Calls SetUIPng once per data item with the packet's jumper, index, subject name, index
        /// name and the item's name. The value passed is the item's value name when that is
        /// non-empty, otherwise its raw value. For example, an item with value name "" and value
        /// "3" passes "3". An empty data list does nothing.
        /// </summary>
        private static void UIPngCommand(ucServer s, CMsgPacket packet)
        {
            for (int iIndex = 0; iIndex < packet.m_listData.Count; iIndex++)
            {
                s.SetUIPng(packet.m_iCardJumper, packet.m_iIndexValue, packet.m_Subject.Name, packet.m_Subject.Index.Name, packet.m_listData[iIndex].m_strName, (packet.m_listData[iIndex].m_strValueName.Length > 0) ? packet.m_listData[iIndex].m_strValueName : packet.m_listData[iIndex].m_strValue);
                // DoEvents processes pending window messages after each item, so the UI repaints
                // between items and other event handlers can run before the loop goes on.
                Application.DoEvents();
            }
        }
        /// <summary>
        /// Parses the first data value as an integer LED command for the channel control.
        /// Convert.ToInt32 throws FormatException on non-numeric text, and the caller has already
        /// checked that the data count matches the subject.
        /// </summary>
        private static void RunLedFuction_Send(ucChannel ch, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                ch.SetLedCommand(Convert.ToInt32(packet.m_listData[0].m_strValue));
            }
        }
        /// <summary>
        /// The receive side sets the LED on the server control, addressed by jumper and index,
        /// instead of on a channel control.
        /// </summary>
        private static void RunLedFuction_Receive(ucServer s, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                s.SetLed(packet.m_iCardJumper, packet.m_iIndexValue, Convert.ToInt32(packet.m_listData[0].m_strValue));
            }
        }

        /// <summary>
        /// The start, stop and show wrappers below act only on valid packets. The caller reads the
        /// number they pass from the packet's first data item.
        /// </summary>
        private static void StartSaveRd(ucCard c, CMsgPacket packet, int iRdNumber)
        {
            if (packet.m_bValid)
            {
                c.StartSaveRd(iRdNumber);
            }
        }
        private static void StopSaveRd(ucCard c, CMsgPacket packet, int iRdNumber)
        {
            if (packet.m_bValid)
            {
                c.StopSaveRd(iRdNumber);
            }
        }
        private static void StartReadIO(ucCard c, CMsgPacket packet, int iRdNumber)
        {
            if (packet.m_bValid)
            {
                c.StartReadIO(iRdNumber);
            }
        }
        private static void StopReadIO(ucCard c, CMsgPacket packet, int iRdNumber)
        {
            if (packet.m_bValid)
            {
                c.StopReadIO(iRdNumber);
            }
        }
        /// <summary>
        /// Asks the card control to show the signal for the given number.
        /// </summary>
        private static void ShowSignal_BuffCard(ucCard c, CMsgPacket packet, int iRdNumber)
        {
            if (packet.m_bValid)
            {
                c.ShowSignal(iRdNumber);
            }
        }
        /// <summary>
        /// The buffer control shows its own signal without a number.
        /// </summary>
        private static void ShowSignal_Buffer(ucBuffer b, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                b.ShowSignal();
            }
        }

        /// <summary>
        /// The hook level flag comes from objParam in RunSpecificFunction and is false when
        /// objParam is null.
        /// </summary>
        private static void ShowDC_VoiceChannel(ucChannel ch, CMsgPacket packet, Boolean bHasHookLevel)
        {
            if (packet.m_bValid)
            {
                ch.ShowDC(bHasHookLevel);
            }
        }
        private static void ShowSignal_VoiceChannel(ucChannel ch, CMsgPacket packet, Boolean bHasVoxLevel)
        {
            if (packet.m_bValid)
            {
                ch.ShowSignal(bHasVoxLevel);
            }
        }
        /// <summary>
        /// Data channels always pass false to ShowSignal, unlike voice channels, which take the
        /// flag from objParam.
        /// </summary>
        private static void ShowSignal_DataChannel(ucChannel ch, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                ch.ShowSignal(false);
            }
        }
        /// <summary>
        /// The vox level is applied only when the data count equals the count defined for the
        /// subject; otherwise the packet is ignored. The first data value is parsed as the level.
        /// </summary>
        private static void SetVoxLevelFromConfigFile(ucServer s, CMsgPacket packet)
        {
            if (packet.m_listData.Count == CMsgPacket.GetDataCount(frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Name))
            {
                s.SetVoxLevelFromConfigFile(packet.m_iCardJumper, packet.m_iIndexValue, Convert.ToInt32(packet.m_listData[0].m_strValue));
            }
        }
        /// <summary>
        /// Works the same way as the vox version, but sets the hook level.
        /// </summary>
        private static void SetHookLevelFromConfigFile(ucServer s, CMsgPacket packet)
        {
            if (packet.m_listData.Count == CMsgPacket.GetDataCount(frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Name))
            {
                s.SetHookLevelFromConfigFile(packet.m_iCardJumper, packet.m_iIndexValue, Convert.ToInt32(packet.m_listData[0].m_strValue));
            }
        }
        /// <summary>
        /// Dispatches on the subject name. bReceivedPacket is true only for packets from the
        /// service, where ctrl is the ucServer. bJustForUI is true only from SendToService's
        /// no-send branch. Most cases skip a packet whose jumper is ulong.MaxValue or whose data
        /// count differs from iCount. An unknown subject name does nothing.
        /// </summary>
        private static void RunSpecificFunction(Control parentCtrl, Control ctrl, clsTcpClient tcp, ref CMsgPacket packet, Boolean bReceivedPacket, Boolean bJustForUI, Object objParam)
        {
            // iCount is the number of data items the XML group list defines for this group and
            // subject. Comparing against it before reading m_listData[0] or [1] keeps those
            // indexes in range.
            int iCount = CMsgPacket.GetDataCount(frmMain.m_XmlGroupSubjects.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Name);
            switch (packet.m_Subject.Name)
            {
                case "InstallPath":
                    // Unlike most cases below, InstallPath has no jumper check and sets the path
                    // on the server control.
                    if (packet.m_listData.Count == iCount)
                    {
                        string strPath = packet.m_listData[0].m_strValue;
                        ((ucServer)ctrl).SetInstallPath(strPath);
                    }
                    break;
                case "VOX_Adjust":
                    // For VOX_Adjust, a UI-only call triggers a signal display. A received packet
                    // with a usable jumper applies the vox level. A packet that is being sent does
                    // nothing here.
                    if (bJustForUI)
                    {
                        // In UI-only mode, a new ShowSignal packet with a single data
                        // value "1" is sent for the same card and index. The trailing true becomes
                        // objParam, which ShowSignal reads as the vox flag.
                        List<CDataStructure> listData = new List<CDataStructure>();
                        listData.Add(CMsgPacket.CreateData(null, ((ucChannel)ctrl).m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdVoiceChannel, 0, "1"));
                        CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, ((ucChannel)ctrl).m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdVoiceChannel, packet.m_iCardJumper, packet.m_iIndexValue, false, listData, true);
                        // With bMustbeSend true, the nested call runs the send decoder and then
                        // transmits the new packet if it is valid.
                        SendToService(parentCtrl, ctrl, tcp, newPacket, true, true, true);
                    }
                    else
                    {
                        if (bReceivedPacket == true)
                        {
                            // A jumper of ulong.MaxValue is skipped here and in the cases below.
                            if (packet.m_iCardJumper != ulong.MaxValue)
                            {
                                SetVoxLevelFromConfigFile(((ucServer)ctrl), packet);
                            }
                        }
                    }
                    break;
                case "Hook_Adjust":
                    if (bJustForUI)
                    {
                        // This is the same pattern as VOX_Adjust, using the ShowDC subject.
                        List<CDataStructure> listData = new List<CDataStructure>();
                        listData.Add(CMsgPacket.CreateData(null, ((ucChannel)ctrl).m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowDC, 0, "1"));
                        CMsgPacket newPacket = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, ((ucChannel)ctrl).m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowDC, packet.m_iCardJumper, packet.m_iIndexValue, false, listData, true);
                        SendToService(parentCtrl, ctrl, tcp, newPacket, true, true, true);
                    }
                    else
                    {
                        if (bReceivedPacket == true)
                        {
                            if (packet.m_iCardJumper != ulong.MaxValue)
                            {
                                SetHookLevelFromConfigFile(((ucServer)ctrl), packet);
                            }
                        }
                    }
                    break;
                // The direction decides the control type: a received LED packet goes to the
                // ucServer by jumper and index, and a sent packet goes to the channel control in
                // ctrl.
                case "Led":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            if (bReceivedPacket == true)
                            {
                                RunLedFuction_Receive(((ucServer)ctrl), packet);
                            }
                            else
                            {
                                RunLedFuction_Send(((ucChannel)ctrl), packet);
                            }
                        }
                    }
                    break;
                // Only the value "1" acts, and any other value does nothing. objParam is read as a
                // bool flag, so a null objParam means false.
                case "ShowDC":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            if (packet.m_listData[0].m_strValue == "1")
                            {
                                ShowDC_VoiceChannel(((ucChannel)ctrl), packet, ((objParam != null) && (bool)objParam));
                            }
                        }
                    }
                    break;
                // Works like ShowDC but calls ShowSignal, with the vox flag from objParam.
                case "ShowSignal":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            if (packet.m_listData[0].m_strValue == "1")
                            {
                                ShowSignal_VoiceChannel(((ucChannel)ctrl), packet, ((objParam != null) && (bool)objParam));
                            }
                        }
                    }
                    break;
                // Only the value "1" shows the data channel's signal.
                case "ShowSignalRdDataChannel":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            if (packet.m_listData[0].m_strValue == "1")
                            {
                                ShowSignal_DataChannel(((ucChannel)ctrl), packet);
                            }
                        }
                    }
                    break;
                // Only the value "1" shows the buffer's signal, and ctrl must be a ucBuffer.
                case "ShowSignalRdBuffer":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            if (packet.m_listData[0].m_strValue == "1")
                            {
                                ShowSignal_Buffer(((ucBuffer)ctrl), packet);
                            }
                        }
                    }
                    break;
                // Expects two data items: a number and a start/stop command. Only a command of 1
                // shows the signal. For example, data ("2","1") calls ShowSignal(2) on the card,
                // while ("2","0") does nothing.
                case "ShowSignalCardIO":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            int iIndex = Convert.ToInt32(packet.m_listData[0].m_strValue);
                            int iStartStopCommand = Convert.ToInt32(packet.m_listData[1].m_strValue);
                            if (iStartStopCommand == 1)
                            {
                                ShowSignal_BuffCard(((ucCard)ctrl), packet, iIndex);
                            }
                        }
                    }
                    break;
                // A command of 1 starts reading, and any other value stops it. For example,
                // ("0","1") calls StartReadIO(0), and ("0","5") calls StopReadIO(0).
                case "CardIO":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            int iIndex = Convert.ToInt32(packet.m_listData[0].m_strValue);
                            int iStartStopCommand = Convert.ToInt32(packet.m_listData[1].m_strValue);
                            if (iStartStopCommand == 1)
                            {
                                StartReadIO(((ucCard)ctrl), packet, iIndex);
                            }
                            else
                            {
                                StopReadIO(((ucCard)ctrl), packet, iIndex);
                            }
                        }
                    }
                    break;
                // Uses the same start/stop rule as CardIO, applied to saving.
                case "SaveCardIO":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            int iIndex = Convert.ToInt32(packet.m_listData[0].m_strValue);
                            int iStartStopCommand = Convert.ToInt32(packet.m_listData[1].m_strValue);
                            if (iStartStopCommand == 1)
                            {
                                StartSaveRd(((ucCard)ctrl), packet, iIndex);
                            }
                            else
                            {
                                StopSaveRd(((ucCard)ctrl), packet, iIndex);
                            }
                        }
                    }
                    break;
                // Passes the first data value as a file name to OnlinePlay on the server control,
                // together with the packet's jumper and index.
                case "RecordingFileName":
                    if (packet.m_iCardJumper != ulong.MaxValue)
                    {
                        if (packet.m_listData.Count == iCount)
                        {
                            string strFileName = packet.m_listData[0].m_strValue;
                            ((ucServer)ctrl).OnlinePlay(packet.m_iCardJumper, packet.m_iIndexValue, strFileName);
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Checks the subject's function lists by name. Each check is separate, so one packet can
        /// run several handlers, in this fixed order. All handlers except SpecificFunction cast
        /// ctrl to ucServer.
        /// </summary>
        private static void DecodeClientReceiveNonQuestion(Control parentCtrl, Control ctrl, clsTcpClient tcp, ref CMsgPacket packet, Object objParam)
        {
            if (packet.m_Subject.ClientReceiveNonQuestionFunctionsList.Any(d => d.Name == "ClientPngUi") == true)
            {
                UIPngCommand(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientReceiveNonQuestionFunctionsList.Any(d => d.Name == "TaskManager") == true)
            {
                TaskManager(((ucServer)ctrl), packet);
            }
            // These three checks read the service-side lists. A subject that the service writes to
            // its config file on client-to-service refreshes both the config and information
            // views. Card-to-service or service-to-client writes refresh only the information
            // view. A subject that matches several checks calls ReadInformation more than once.
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => d.Name == "Client_to_Service_NonQuestion" && d.ToConfigFileByService == true) == true)
            {
                ReadConfig(((ucServer)ctrl), packet);
                ReadInformation(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => d.Name == "Card_to_Service_NonQuestion" && d.ToConfigFileByService == true) == true)
            {
                ReadInformation(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => d.Name == "Service_to_Client_NonQuestion" && d.ToConfigFileByService == true) == true)
            {
                ReadInformation(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientReceiveNonQuestionFunctionsList.Any(d => d.Name == "ClientMessageUi") == true)
            {
                MessageUI(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientReceiveNonQuestionFunctionsList.Any(d => d.Name == "ReportedWindow") == true)
            {
                ShowReportedWindow(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientReceiveNonQuestionFunctionsList.Any(d => d.Name == "SpecificFunction") == true)
            {
                // Runs as a received packet (bReceivedPacket true) with bJustForUI false, so the
                // adjust cases apply levels and the LED case addresses the server.
                RunSpecificFunction(parentCtrl, ctrl, tcp, ref packet, true, false, objParam);
            }
        }
        /// <summary>
        /// Only message UI and SpecificFunction apply when sending. SpecificFunction runs with
        /// bReceivedPacket false, so the LED case addresses the channel control.
        /// </summary>
        private static void DecodeClientSendNonQuestion(Control parentCtrl, Control ctrl, clsTcpClient tcp, ref CMsgPacket packet, Object objParam)
        {
            if (packet.m_Subject.ClientSendNonQuestionFunctionsList.Any(d => d.Name == "ClientMessageUi") == true)
            {
                MessageUI(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientSendNonQuestionFunctionsList.Any(d => d.Name == "SpecificFunction") == true)
            {
                RunSpecificFunction(parentCtrl, ctrl, tcp, ref packet, false, false, objParam);
            }
        }
        /// <summary>
        /// Mirrors the non-question send decoder but reads ClientSendQuestionFunctionsList.
        /// </summary>
        private static void DecodeClientSendQuestion(Control parentCtrl, Control ctrl, clsTcpClient tcp, ref CMsgPacket packet, Object objParam)
        {
            if (packet.m_Subject.ClientSendQuestionFunctionsList.Any(d => d.Name == "ClientMessageUi") == true)
            {
                MessageUI(((ucServer)ctrl), packet);
            }
            if (packet.m_Subject.ClientSendQuestionFunctionsList.Any(d => d.Name == "SpecificFunction") == true)
            {
                RunSpecificFunction(parentCtrl, ctrl, tcp, ref packet, false, false, objParam);
            }
        }
        #endregion

    }
}
