/*
 * Routes protocol packets between clients, cards and the service, and carries out the service's
 * own actions for them. Each send or receive entry point first expands a packet addressed to all
 * cards or all indexes into one copy per card, channel or buffer. Each concrete packet is then
 * logged and passed to a Decode method. That method reads the subject's function flags from the
 * XML group/subject model and decides whether to bridge, mirror, log, store in config or call
 * RunSpecificFunction. Card packets of series or splitable subjects first pass through a shared
 * accumulation list. Config reads fall back to XML defaults, which are then written back.
 */
using Generals.Models;
using Generals.Threads;
using Microsoft.Win32;
using BriraTix;
using BRIREVEL;
using LanriLio;
using static LanriLio.CXmlStructure;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Timers;

namespace WelneNex
{
    public class CPacketFunction
    {
        /// <summary>
        /// Holds the latest accumulated packet of each series or splitable subject received from a
        /// card. The two AddToPacketRecFromCardList methods replace the entry when one already
        /// exists for a subject code, card jumper and index, so they never add a second one.
        /// FreeListPacketRecFromCard drops entries. The list is static, so every device and caller
        /// shares it.
        /// </summary>
        static List<clsPacketRecFromCard> m_listPacketRecFromCard = new List<clsPacketRecFromCard>();
        /// <summary>
        /// Guards the Add and Remove calls on m_listPacketRecFromCard.
        /// </summary>
        static readonly Object _LocklistPacketRecFromCard = new Object();

        /// <summary>
        /// Watchdog timers created by CheckWatchDogTimer, one per subject name, card jumper and
        /// index; each tick ends in Wd_m_evtTimerTick.
        /// </summary>
        private static List<CWDTimer> m_listWDTimer = new List<CWDTimer>();

        private static List<CIVRVoiceMailBox> m_listVoiceMailBox = new List<CIVRVoiceMailBox>();
        private static List<CIVRAutoAnswering> m_listAutoAnswering = new List<CIVRAutoAnswering>();

        /// <summary>
        /// A single shortcut manager shared by every ManageShortcuts call, so shortcuts from all
        /// cards and clients go through one instance.
        /// </summary>
        private static CShortcutMng m_SHMng = new CShortcutMng();

        /// <summary>
        /// Pairs a received card packet with the device it came from, so the accumulation lookups
        /// can match on the device's card jumper as well as on the packet's subject and index.
        /// </summary>
        private class clsPacketRecFromCard
        {
            public CMsgPacket m_Packet;
            public CDevice m_Device;

            public clsPacketRecFromCard(CDevice device, CMsgPacket packet)
            {
                m_Device = device;
                m_Packet = packet;
            }
        }

        /// <summary>
        /// Accumulates a series subject from one card. The first packet for a subject code, card
        /// jumper and index is stored as it is. Each later packet is merged with the stored one by
        /// the CMsgPacket constructor, and the merged result replaces the stored entry.
        /// bMustBeDecode is passed by reference into that constructor, so the merge may change
        /// whether the result is decoded, and the caller sees the final value.
        /// </summary>
        static void AddToPacketRecFromCardList_Series(CDevice device, CMsgPacket packet, ref bool bMustBeDecode)
        {
            // The lookup key is the subject code, the device's card jumper and the packet's index;
            // the packet's own card jumper is not compared.
            CPacketFunction.clsPacketRecFromCard listData = m_listPacketRecFromCard.FirstOrDefault(d => (d.m_Packet.m_Subject.Code == packet.m_Subject.Code && d.m_Device.DeviceInfo.CardJumper_UInt64 == device.DeviceInfo.CardJumper_UInt64 && d.m_Packet.m_iIndexValue == packet.m_iIndexValue));
            if (listData == null)
            {
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Add(new CPacketFunction.clsPacketRecFromCard(device, packet));
                }
                // A first part is decoded only when the caller's flag asks for it. It stays in the
                // list either way, so the next part can be merged onto it.
                if (bMustBeDecode) { DecodePacketReceiveFromCard(device, packet); }
            }
            else
            {
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Remove(listData);
                }
                // The merge receives the stored packet and the whole new packet. The old entry is
                // removed first, so afterwards the list holds only the merged result. A null
                // logger is passed whenever CMainControl.m_bStopLog is set; every packet built in
                // this class follows that pattern.
                CMsgPacket newPacket = new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Service2Card,
                    listData.m_Packet, packet, ref bMustBeDecode);
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Add(new CPacketFunction.clsPacketRecFromCard(device, newPacket));
                }
                // The merged packet, not the incoming part, is what gets decoded, so decoders see
                // all the data accumulated so far.
                if (bMustBeDecode) { DecodePacketReceiveFromCard(device, newPacket); }
            }
        }

        /// <summary>
        /// Same accumulation and key as the series variant, except that the merge passes only the
        /// new packet's m_listBinaryData to the CMsgPacket constructor, not the whole packet.
        /// ReceiveFromCard tries this path before the series path, so a subject flagged both ways
        /// is handled here.
        /// </summary>
        static void AddToPacketRecFromCardList_Splitable(CDevice device, CMsgPacket packet, ref bool bMustBeDecode)
        {
            CPacketFunction.clsPacketRecFromCard listData = m_listPacketRecFromCard.FirstOrDefault(d => (d.m_Packet.m_Subject.Code == packet.m_Subject.Code && d.m_Device.DeviceInfo.CardJumper_UInt64 == device.DeviceInfo.CardJumper_UInt64 && d.m_Packet.m_iIndexValue == packet.m_iIndexValue));
            if (listData == null)
            {
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Add(new CPacketFunction.clsPacketRecFromCard(device, packet));
                }
                if (bMustBeDecode) { DecodePacketReceiveFromCard(device, packet); }
            }
            else
            {
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Remove(listData);
                }
                // Only the binary data of the incoming part reaches the constructor; the part's
                // other fields are not passed on.
                CMsgPacket newPacket = new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Service2Card,
                    listData.m_Packet, packet.m_listBinaryData, ref bMustBeDecode);
                lock (_LocklistPacketRecFromCard)
                {
                    m_listPacketRecFromCard.Add(new CPacketFunction.clsPacketRecFromCard(device, newPacket));
                }
                if (bMustBeDecode) { DecodePacketReceiveFromCard(device, newPacket); }
            }
        }

        /// <summary>
        /// Expands a packet whose card jumper or index is CMsgPacket.m_iAll into one concrete
        /// packet per target. The subject's Index.Name picks the target list. Each copy keeps the
        /// original's group code, subject code, question flag and data list, and gets a real card
        /// jumper and index. Example: two cards with four and two read voice channels turn a
        /// Channel subject sent to all cards into six packets.
        /// </summary>
        static List<CMsgPacket> CreatePacketListForAllIndex(CMsgPacket packet)
        {
            List<CMsgPacket> listResultPacket = new List<CMsgPacket>();
            // An Index.Name not handled below falls through every case. The result is then empty,
            // and the callers' loops send or decode nothing.
            switch (packet.m_Subject.Index.Name)
            {
                // Card subjects get one copy per known device, with index -1, whatever card jumper
                // the original named.
                case "Card":
                    List<CDevice> listCardDevice = CMainControl.Mc.GetDeviceList();
                    for (int i = 0; i < listCardDevice.Count; i++)
                    {
                        // Every copy is built with both project types set to Card2Service and the
                        // final argument true, whichever direction the original packet travels.
                        listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                            CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, listCardDevice[i].DeviceInfo.CardJumper_UInt64,
                            -1, packet.m_bIsQuestion, packet.m_listData, true));
                    }
                    break;
                // Channel subjects expand over ReadVoiceChannelList and use each entry's
                // ChannelIndex, not its list position.
                case "Channel":
                    List<CDevice> listChDevice = CMainControl.Mc.GetDeviceList();
                    // With all cards selected, every channel of every device is produced, even if
                    // the original carried a concrete index. Otherwise only the named card is
                    // expanded, and a card jumper matching no device gives an empty list.
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listChDevice)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadVoiceChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadVoiceChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listChDevice.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadVoiceChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadVoiceChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
                // The remaining cases repeat the Channel pattern over other per-device lists.
                // Write voice channels and read and write data channels use ChannelIndex; the read
                // and write buffer cases use BufferIndex.
                case "WriteVoiceChannel":
                    List<CDevice> listWrCh = CMainControl.Mc.GetDeviceList();
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listWrCh)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteVoiceChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteVoiceChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listWrCh.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteVoiceChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteVoiceChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
                case "ReadDataChannel":
                    List<CDevice> listReadDataCh = CMainControl.Mc.GetDeviceList();
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listReadDataCh)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadDataChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadDataChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listReadDataCh.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadDataChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadDataChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
                case "WriteDataChannel":
                    List<CDevice> listWrDataCh = CMainControl.Mc.GetDeviceList();
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listWrDataCh)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteDataChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteDataChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listWrDataCh.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteDataChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteDataChannelList[i].ChannelIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
                // Read buffers come from ReadBuffChList and write buffers from
                // WriteBuffChannelList.
                case "RdBuffer":
                    List<CDevice> listRdBuff = CMainControl.Mc.GetDeviceList();
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listRdBuff)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadBuffChList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadBuffChList[i].BufferIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listRdBuff.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.ReadBuffChList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.ReadBuffChList[i].BufferIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
                case "WrBuffer":
                    List<CDevice> listWrBuff = CMainControl.Mc.GetDeviceList();
                    if (packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {//for all cards
                        foreach (CDevice device in listWrBuff)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteBuffChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteBuffChannelList[i].BufferIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    else
                    {
                        CDevice device = listWrBuff.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == packet.m_iCardJumper);
                        if (device != null)
                        {
                            for (int i = 0; i < device.DeviceInfo.WriteBuffChannelList.Count; i++)
                            {
                                listResultPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, device.DeviceInfo.CardJumper_UInt64,
                                    device.DeviceInfo.WriteBuffChannelList[i].BufferIndex, packet.m_bIsQuestion, packet.m_listData, true));
                            }
                        }
                    }
                    break;
            }
            return listResultPacket;
        }

        /// <summary>
        /// Sends a packet from the service to one client, or to every authenticated client when
        /// client is null. Invalid packets are dropped without any log. A packet for all cards or
        /// all indexes is expanded and each copy is sent by recursion, so the logging and hooks
        /// below run once per copy. A non-question packet runs its Service_to_Client_NonQuestion
        /// hooks after it has gone out.
        /// </summary>
        public static void SendToClient(clsAcceptableClient client, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                // A wildcard on either the card jumper or the index sends the packet through
                // CreatePacketListForAllIndex instead of out directly.
                if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    List<CMsgPacket> listPacket = CreatePacketListForAllIndex(packet);
                    for (int i = 0; i < listPacket.Count; i++)
                    {
                        SendToClient(client, listPacket[i]);
                    }
                }
                else
                {
                    if (CMainControl.m_bAddLog) CLogPerIndex.AddLog(CLogPerIndex.eType.ServiceToClient, packet);
                    // A null client means broadcast. Replies from RunSpecificFunction and from the
                    // bridge and mirror hooks pass null, so their output reaches every
                    // authenticated client.
                    if (client == null)
                    {
                        CMainControl.m_TcpMessage.SendMsgToAllAuthenticationClient(packet.m_TextPacket);
                    }
                    else
                    {
                        CMainControl.m_TcpMessage.SendMsgToAuthenticationClient(client, packet.m_TextPacket);
                    }
                    CMainControl.AddReportLog("Service2Client - L3Msg : " + packet.m_TextPacket, (int)CLog.eLogType.Comm);
                    CMainControl.AddSqlLog(CSqlLog.EMainObject.Service, CSqlLog.EMainObject.Client, packet);
                    // The hooks run after the text has been sent, so anything they send follows
                    // this packet.
                    if (packet.m_bIsQuestion == false)
                    {
                        DecodeServiceSendToClientNonQuestion(client, packet);
                    }
                }
            }
        }

        /// <summary>
        /// Sends a packet from the service to a card and returns whether the card write succeeded;
        /// an invalid packet returns false without writing. Before the write, the packet is logged
        /// and the Service_to_Card hooks for its question state run. Anything a hook sends, such as
        /// a mirror to clients, therefore goes out before this packet reaches the card.
        /// </summary>
        public static bool SendToCard(CDevice device, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    // All expanded copies are attempted and their results are ANDed, so one
                    // failure makes the result false; an empty expansion returns true. Every copy
                    // goes to the same device argument, whatever card jumper the copy carries.
                    bool bResult = true;
                    List<CMsgPacket> listPacket = CreatePacketListForAllIndex(packet);
                    for (int i = 0; i < listPacket.Count; i++)
                    {
                        bResult &= SendToCard(device, listPacket[i]);
                    }
                    return bResult;
                }
                else
                {
                    if (CMainControl.m_bAddLog) CLogPerIndex.AddLog(CLogPerIndex.eType.ServiceToCard, packet);
                    CMainControl.AddReportLog("Service2Card - L3Msg : " + packet.m_TextPacket, (int)CLog.eLogType.Comm);
                    CMainControl.AddSqlLog(CSqlLog.EMainObject.Service, CSqlLog.EMainObject.Card, packet);
                    if (packet.m_bIsQuestion)
                    {
                        DecodeServiceSendToCardQuestion(device, packet);
                    }
                    else
                    {
                        DecodeServiceSendToCardNonQuestion(device, packet);
                    }
                    // WriteToCard on the device's ControlCommandService does the transfer, and its
                    // result becomes the method's result.
                    return device.ControlCommandService.WriteToCard(packet);
                }
            }
            return false;
        }

        /// <summary>
        /// Sends several packets to one card in a single WriteToCard call. Each valid, concrete
        /// packet is logged and runs its send hooks one by one. The whole input list, invalid
        /// packets included, is then handed to WriteToCard.
        /// </summary>
        public static bool SendToCard(CDevice device, List<CMsgPacket> listPacket)
        {
            List<List<CMsgPacket>> listTempPacket = new List<List<CMsgPacket>>();
            foreach (CMsgPacket packet in listPacket)
            {
                if (packet.m_bValid)
                {
                    // The first packet that needs expansion takes a different route. Each of its
                    // copies is sent by recursion as a one-element list, the method returns the
                    // result of the last copy, and the final WriteToCard below is not reached in
                    // this call.
                    if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                    {
                        bool bResult = true;
                        listTempPacket.Add(CreatePacketListForAllIndex(packet));
                        for (int i = 0; i < listTempPacket[0].Count; i++)
                        {
                            List<CMsgPacket> listFirstListPacket = new List<CMsgPacket>();
                            for (int j = 0; j < listTempPacket.Count; j++)
                            {
                                listFirstListPacket.Add(listTempPacket[j][i]);
                            }
                            bResult = SendToCard(device, listFirstListPacket);
                        }
                        return bResult;
                    }
                    else
                    {
                        if (CMainControl.m_bAddLog) CLogPerIndex.AddLog(CLogPerIndex.eType.ServiceToCard, packet);
                        CMainControl.AddReportLog("Service2Card - L3Msg : " + packet.m_TextPacket, (int)CLog.eLogType.Comm);
                        CMainControl.AddSqlLog(CSqlLog.EMainObject.Service, CSqlLog.EMainObject.Card, packet);

                        if (packet.m_bIsQuestion)
                        {
                            DecodeServiceSendToCardQuestion(device, packet);
                        }
                        else
                        {
                            DecodeServiceSendToCardNonQuestion(device, packet);
                        }
                    }
                }
            }

            // Reached only when no packet in the list needed expansion.
            return device.ControlCommandService.WriteToCard(listPacket);
        }

        /// <summary>
        /// Handles a packet arriving from a client; invalid packets are ignored. A wildcard packet
        /// is expanded and each copy is handled by recursion. A concrete packet is logged to the
        /// per-index, report and SQL logs, then dispatched to the Client_to_Service question or
        /// non-question decoder together with its client and device.
        /// </summary>
        public static void ReceiveFromClient(CDevice device, clsAcceptableClient client, CMsgPacket packet)
        {
            if (packet.m_bValid)
            {
                if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    List<CMsgPacket> listPacket = CreatePacketListForAllIndex(packet);
                    for (int i = 0; i < listPacket.Count; i++)
                    {
                        // A packet for all cards comes with no card: each copy goes to its own.
                        ReceiveFromClient(device ?? CMainControl.Mc.GetDeviceList().FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == listPacket[i].m_iCardJumper), client, listPacket[i]);
                    }
                }
                else
                {
                    if (CMainControl.m_bAddLog) CLogPerIndex.AddLog(CLogPerIndex.eType.ClientToService, packet);
                    CMainControl.AddReportLog("Client2Service - L3Msg : " + packet.m_TextPacket, (int)CLog.eLogType.Comm);
                    CMainControl.AddSqlLog(CSqlLog.EMainObject.Client, CSqlLog.EMainObject.Service, packet);

                    if (packet.m_bIsQuestion)
                    {
                        DecodeServiceReceiveFromClientQuestion(client, device, packet);
                    }
                    else
                    {
                        DecodeServiceReceiveFromClientNonQuestion(client, device, packet);
                    }
                }
            }
        }

        /// <summary>
        /// Handles a packet arriving from a card. Wildcard packets are expanded, and every copy
        /// shares the same bMustBeDecode reference, so a change made while handling one copy
        /// carries into the next. Concrete packets of splitable or series subjects go to the
        /// accumulation list, which decides about decoding. All other packets touch their watchdog
        /// timer and are decoded at once, without consulting bMustBeDecode.
        /// </summary>
        public static void ReceiveFromCard(CDevice device, CMsgPacket packet, ref bool bMustBeDecode)
        {
            if (packet.m_bValid)
            {
                if (packet.m_iIndexValue == CMsgPacket.m_iAll || packet.m_iCardJumper == CMsgPacket.m_iAll)
                {
                    List<CMsgPacket> listPacket = CreatePacketListForAllIndex(packet);
                    for (int i = 0; i < listPacket.Count; i++)
                    {
                        ReceiveFromCard(device, listPacket[i], ref bMustBeDecode);
                    }
                }
                else
                {
                    if (CMainControl.m_bAddLog) CLogPerIndex.AddLog(CLogPerIndex.eType.CardToService, packet);
                    // Splitable is tested before Series, so a subject with both flags is
                    // accumulated the splitable way.
                    if (packet.m_Subject.Splitable)
                    {
                        AddToPacketRecFromCardList_Splitable(device, packet, ref bMustBeDecode);
                    }
                    else if (packet.m_Subject.Series)
                    {
                        AddToPacketRecFromCardList_Series(device, packet, ref bMustBeDecode);
                    }
                    else
                    {
                        // The watchdog is handled before decoding, so a timer for this subject,
                        // card and index is reset by every plain packet the card sends.
                        CheckWatchDogTimer(device, packet);
                        DecodePacketReceiveFromCard(device, packet);
                    }
                }
            }
        }

        /// <summary>
        /// Logs a card packet to the report and SQL logs, then dispatches it to the card question
        /// or non-question decoder. Logging happens for invalid packets too. Only the dispatch
        /// requires m_bValid, which is checked again here for merged packets built by the
        /// accumulation methods.
        /// </summary>
        static void DecodePacketReceiveFromCard(CDevice device, CMsgPacket packet)
        {
            CMainControl.AddReportLog("Card2Service - L3Msg : " + packet.m_TextPacket, (int)CLog.eLogType.Comm);
            CMainControl.AddSqlLog(CSqlLog.EMainObject.Card, CSqlLog.EMainObject.Service, packet);
            if (packet.m_bValid)
            {
                if (packet.m_bIsQuestion)
                {
                    DecodeServiceReceiveFromCardQuestion(device, packet);
                }
                else
                {
                    DecodeServiceReceiveFromCardNonQuestion(device, packet);
                }
            }
        }

        /// <summary>
        /// Returns the file name registered in m_listFileRecording for this card jumper and
        /// channel, or an empty string when none is registered. If several entries match, the first
        /// one wins.
        /// </summary>
        static string GetRecordingFileName(ulong iCardJumper, int iChannelIndex)
        {
            CFileNameInfo fileNameInfo = CMainControl.Mc.m_listFileRecording.FirstOrDefault(d => (d.m_iCardJumper == iCardJumper && d.m_iChannelIndex == iChannelIndex));
            if (fileNameInfo != null)
            {
                return fileNameInfo.m_strFileName;
            }
            return "";
        }

        /// <summary>
        /// Reads the global ServiceLog setting, stored under card UInt64.MaxValue and index -1.
        /// Returns true only when exactly one value comes back and it is the text "1". A missing
        /// entry is first created from the XML defaults by ReadFromConfigFile.
        /// </summary>
        public static bool ReadServiceLogFromConfig()
        {
            List<CDataStructure> listConfigData = new List<CDataStructure>();
            ReadFromConfigFile(null, "ServiceLog", UInt64.MaxValue, -1, ref listConfigData);
            if (listConfigData.Count == 1)
            {
                return listConfigData[0].m_strValue == "1";
            }
            return false;
        }

        /// <summary>
        /// Reads the global DelayToStartDevices setting and multiplies it by ten, so a stored "5"
        /// gives 50. Exactly one value must come back, otherwise the fixed default is used.
        /// Non-numeric text makes Convert.ToInt32 throw to the caller.
        /// </summary>
        public static int ReadDelayToStartDevices()
        {
            List<CDataStructure> listConfigData = new List<CDataStructure>();
            ReadFromConfigFile(null, "DelayToStartDevices", UInt64.MaxValue, -1, ref listConfigData);
            if (listConfigData.Count == 1)
            {
                // The same times-ten scaling is applied by the DelayToStartDevices specific
                // function.
                return Convert.ToInt32(listConfigData[0].m_strValue) * 10;
            }

            return 80; //for 8 seconds
        }

        /// <summary>
        /// Drops an accumulated card packet so that the next part of that subject starts fresh. The
        /// group and subject are looked up by code in the XML model. For subjects indexed by Card
        /// the index becomes -1, the index that CreatePacketListForAllIndex gives card-level
        /// copies. Unknown codes do nothing, and exceptions are only logged.
        /// </summary>
        static void FreeListPacketRecFromCard(CDevice device, int iGroupCode, int iSubjectCode, int iIndex)
        {
            try
            {
                GroupModel groupModel = CMainControl.Mc._XmlGroupSubject.GroupList.FirstOrDefault(d => d.Code.Value == iGroupCode);
                if (groupModel != null)
                {
                    SubjectModel subjectModel = groupModel.SubjectList.FirstOrDefault(d => d.Code == iSubjectCode);
                    if (subjectModel != null)
                    {
                        int iIndexValue = iIndex;
                        if (subjectModel.Index.Name == "Card")
                        {
                            iIndexValue = -1;
                        }
                        // The match uses only the subject code and the index, so the first such
                        // entry from any card is the one removed.
                        CPacketFunction.clsPacketRecFromCard foundPacket = m_listPacketRecFromCard.FirstOrDefault(d => (d.m_Packet.m_Subject.Code == iSubjectCode && d.m_Packet.m_iIndexValue == iIndexValue));
                        if (foundPacket != null)
                        {
                            lock (_LocklistPacketRecFromCard)
                            {
                                m_listPacketRecFromCard.Remove(foundPacket);
                            }
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                CMainControl.AddExceptionLog(exp.Message, (int)CLog.eLogType.Comm);
            }
        }

        /// <summary>
        /// Replies with a card channel's recording file name as a non-question RecordingFileName
        /// packet addressed to that card and channel. An unregistered channel gets an empty name,
        /// and a null client turns the reply into a broadcast.
        /// </summary>
        static void SendRecordingFileName(clsAcceptableClient client, ulong iCardJumper, int iChannelIndex)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            // The name is the subject's data slot 0.
            listData.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
            CTFConst.m_GroupCode_NorvivexRecorder, CTFConst.CSubjectCost.m_SubjectCode_RecordingFileName, 0, GetRecordingFileName(iCardJumper, iChannelIndex)));

            CMsgPacket packet = new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
            CMainControl.Mc._XmlGroupSubject.GroupList, CTFConst.m_GroupCode_NorvivexRecorder, CTFConst.CSubjectCost.m_SubjectCode_RecordingFileName, iCardJumper, iChannelIndex, false, listData, true);

            SendToClient(client, packet);
        }
        /// <summary>
        /// Logs a card packet to the TF log with both its binary and its text form.
        /// </summary>
        static void AddToLogFile(string binaryMsg, string strMsg)
        {
            CMainControl.m_logDefinedInTF.AddReportLog("From Card : Text : " + strMsg + " , Binary : " + binaryMsg, (int)CLog.eLogType.Comm, 4);
        }

        /// <summary>
        /// Text-only variant; the binary part is shown as a dash. The client non-question decoder
        /// uses this form.
        /// </summary>
        static void AddToLogFile(string strMsg)
        {
            CMainControl.m_logDefinedInTF.AddReportLog("From Card : " + Environment.NewLine + "Binary : -" + Environment.NewLine + "Text : " + strMsg, (int)CLog.eLogType.Comm, 3);
        }

        /// <summary>
        /// Stores a subject's values in the XML config for a card jumper and index through
        /// CMainControl.config.WriteToXml.
        /// </summary>
        static void WriteToConfigFile(string strSubjectName, ulong iCard, int iIndex, List<CDataStructure> listConfigData, bool bUpdateInSql)
        {
            CMainControl.config.WriteToXml(strSubjectName, iCard, iIndex, listConfigData, true);
        }

        /// <summary>
        /// Fills listConfigData with a subject's stored values for a card jumper and index. When
        /// ReadFromXml reports failure, a default entry is built for each data item of the
        /// same-named subject in the service's own group, and the defaults are written back so the
        /// next read finds them. listConfigData must start empty, because defaults are added in
        /// order and the conditional lookup reads the previous item by position. A subject missing
        /// from the XML model adds nothing.
        /// </summary>
        static void ReadFromConfigFile(CDevice device, string strSubjectName, ulong iCard, int iIndex, ref List<CDataStructure> listConfigData, bool bUpdateinSql = true)
        {
            string strIndex = "0x" + iCard.ToString("X");
            if (!CMainControl.config.ReadFromXml(strSubjectName, iCard, iIndex, ref listConfigData))
            {
                GroupModel mGroup = CMainControl.Mc._XmlGroupSubject.GroupList.FirstOrDefault(d => d.Code.Value == CTFConst.m_GroupCode_NorvivexRecorder);
                if (mGroup != null)
                {
                    CXmlStructure.SubjectModel mSubject = mGroup.SubjectList.FirstOrDefault(d => d.Name == strSubjectName);
                    if (mSubject != null)
                    {
                        for (int i = 0; i < mSubject.DataList.Count; i++)
                        {
                            string strDataName = mSubject.DataList[i].Name;
                            // A null default becomes an empty string so it can be matched and
                            // stored.
                            string strDataDefaultValue = (mSubject.DataList[i].DefaultValue == null ? "" : mSubject.DataList[i].DefaultValue);

                            // The default value is first matched against the item's plain valid
                            // values to find its display name.
                            CXmlStructure.ValidDataModel validData = mSubject.DataList[i].ValidDataList.FirstOrDefault(d => d.Value == strDataDefaultValue);
                            string strValueName = "";
                            if (validData != null)
                            {
                                strValueName = validData.Name;
                            }
                            else
                            {
                                // Failing that, and when a previous item exists, the previous
                                // item's value name selects a conditional valid list. There the
                                // default is matched by name and replaced by that entry's Value.
                                // Example: the previous item resolved to name A and this default
                                // is B; the conditional list for A maps name B to a value, which
                                // is stored together with the name B.
                                if (i > 0 && validData == null)
                                {
                                    CDataStructure ParentData = listConfigData[i - 1];
                                    CXmlStructure.ConditionalValidDataModel conValidData = mSubject.DataList[i].ConditionalValidDataList.FirstOrDefault(d => d.Name == ParentData.m_strValueName);

                                    if (conValidData != null)
                                    {
                                        validData = conValidData.ValidDataList.FirstOrDefault(d => d.Name == strDataDefaultValue);
                                        if (validData != null)
                                        {
                                            strDataDefaultValue = validData.Value;
                                            strValueName = validData.Name;
                                        }
                                    }
                                }
                            }
                            // An item with no match keeps its raw default and an empty value name.
                            listConfigData.Add(new CDataStructure(
                            strDataName, strDataDefaultValue, strValueName,
                            null));
                        }
                        // Writing the defaults back lets later reads succeed without rebuilding
                        // them.
                        WriteToConfigFile(strSubjectName, iCard, iIndex, listConfigData, bUpdateinSql);
                    }
                }
            }
        }

        /// <summary>
        /// Hands the data to the device's call record structure under the given channel and subject
        /// name.
        /// </summary>
        static void AddToRecordStruct(CDevice device, int iChannelIndex, string strSubjectName, List<CDataStructure> listData)
        {
            device.AddCallRecordStruct(iChannelIndex, strSubjectName, listData);
        }

        /// <summary>
        /// Carries out the service-side action of a subject, chosen by subject name. bIsQuestion
        /// separates queries, which build a reply, from set requests, which act on devices,
        /// recordings or settings. client and device may each be null. Replies with a null client
        /// go to every authenticated client, and cases that need a device log "No specific device"
        /// and do nothing. An exception thrown inside any case is caught at the end and logged with
        /// the subject name.
        /// </summary>
        static void RunSpecificFunction(clsAcceptableClient client, CDevice device, bool bIsQuestion, string strSubjectName, ulong iCardJumper, int iIndex, List<CDataStructure> listData)
        {
            int iGroupCode = CTFConst.m_GroupCode_NorvivexRecorder;
            // Expected data count of the subject in the service's own group. Most set cases
            // require an exact match; Number, DtmfSend and RunShortcut accept at least this many.
            int iDataStructCount = CMsgPacket.GetDataCount(CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, strSubjectName);

            GroupModel mGroup = CMainControl.Mc._XmlGroupSubject.GroupList.FirstOrDefault(d => d.Code.Value == iGroupCode);
            // If the service's group is missing from the XML model, no function runs at all.
            if (mGroup == null) return;
            try
            {
                // Subject names not listed reach default and do nothing.
                switch (strSubjectName)
                {
                    default:
                        break;
                    // Answers with the install target directory from CGeneral.GetTarget as its
                    // single value; the reply subject code 49 is fixed here, not looked up.
                    case "InstallPath":
                        #region
                        if (bIsQuestion)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            List<CDataStructure> listInstallPath = new List<CDataStructure>();
                            listInstallPath.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                mGroup.Name, strSubjectName, 0, CGeneral.GetTarget()));
                            SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 49, iCardJumper, iIndex, false, listInstallPath, true));
                        }
                        #endregion
                        break;
                    case "Free":
                        #region
                        // Data slot 0 holds the subject code and slot 1 the index of the
                        // accumulated card packet to discard.
                        if (listData.Count == iDataStructCount)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            FreeListPacketRecFromCard(device, iGroupCode, Convert.ToInt32(listData[0].m_strValue), Convert.ToInt32(listData[1].m_strValue));
                        }
                        #endregion
                        break;
                    // Answers with a fixed constant string under reply subject code 4.
                    case "About":
                        #region
                        if (bIsQuestion)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            List<CDataStructure> listReportInfo = new List<CDataStructure>();
                            listReportInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 0, "14000505"));
                            SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 4, iCardJumper, iIndex, false, listReportInfo, true));
                        }
                        #endregion
                        break;
                    // Answers with eleven values: the weekday (0 for Monday through 6 for Sunday),
                    // the Gregorian year, month and day, the Persian year, month and day, the
                    // hour, minute and second, and a holiday flag. Each value reads DateTime.Now
                    // again. The reply, subject code 5, goes to the client when there is one and
                    // to the card when there is a device, so a question coming from a card is
                    // answered to the card only.
                    case "Time":
                        #region
                        if (bIsQuestion)
                        {
                            PersianCalendar pCalender = new PersianCalendar();

                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);

                            List<CDataStructure> listTimeInfo = new List<CDataStructure>();
                            // PersianCalendar.GetDayOfWeek returns the same DayOfWeek as the
                            // Gregorian calendar; the switch renumbers it so the week starts on
                            // Monday. All seven DayOfWeek values have a case, so default is not
                            // reached for a defined value.
                            switch (pCalender.GetDayOfWeek(DateTime.Now))
                            {
                                case DayOfWeek.Monday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "0"));
                                    break;

                                case DayOfWeek.Tuesday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "1"));
                                    break;
                                case DayOfWeek.Wednesday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "2"));
                                    break;
                                case DayOfWeek.Thursday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "3"));
                                    break;
                                case DayOfWeek.Friday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "4"));
                                    break;
                                case DayOfWeek.Saturday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "5"));
                                    break;
                                case DayOfWeek.Sunday:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "6"));
                                    break;
                                default:
                                    listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 0, "0"));
                                    break;
                            }
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 1, DateTime.Now.Year + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 2, DateTime.Now.Month + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 3, DateTime.Now.Day + ""));

                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 4, pCalender.GetYear(DateTime.Now) + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 5, pCalender.GetMonth(DateTime.Now) + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 6, pCalender.GetDayOfMonth(DateTime.Now) + ""));

                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 7, DateTime.Now.Hour + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 8, DateTime.Now.Minute + ""));
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 9, DateTime.Now.Second + ""));

                            // TodayIsHoliday reads a calendar XML file. If that throws, the whole
                            // reply is abandoned through the outer catch.
                            listTimeInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 10, TodayIsHoliday() ? "1" : "0"));

                            if (client != null) SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 5, iCardJumper, iIndex, false, listTimeInfo, true));
                            if (device != null) SendToCard(device, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 5, iCardJumper, iIndex, false, listTimeInfo, true));
                        }
                        #endregion
                        break;
                    // A query returns CMainControl.m_iAddIOPackerCounterToRecordedFile under reply
                    // subject code 71. A set with the exact data count stores slot 0 parsed as an
                    // int.
                    case "ServiceDebug":
                        #region
                        if (bIsQuestion)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            List<CDataStructure> listServiceDebug = new List<CDataStructure>();
                            listServiceDebug.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                            mGroup.Name, strSubjectName, 0, CMainControl.m_iAddIOPackerCounterToRecordedFile.ToString()));
                            SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 71, iCardJumper, iIndex, false, listServiceDebug, true));
                        }
                        else
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                CMainControl.m_iAddIOPackerCounterToRecordedFile = Convert.ToInt32(listData[0].m_strValue);
                            }
                        }
                        #endregion
                        break;
                    // Sets CMainControl.m_iDelayToStartDevices to slot 0 times ten, whether or not
                    // the question flag is set.
                    case "DelayToStartDevices":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            CMainControl.m_iDelayToStartDevices = Convert.ToInt32(listData[0].m_strValue) * 10;
                        }
                        #endregion
                        break;
                    // Sends one reply per known device, each with that device's card jumper in
                    // decimal and its read voice channel count. All replies use subject code 6 and
                    // the request's own card jumper and index.
                    case "Cards":
                        #region
                        if (bIsQuestion)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            List<CDevice> listDevice = CMainControl.Mc.GetDeviceList();
                            for (int i = 0; i < listDevice.Count; i++)
                            {
                                List<CDataStructure> listData1 = new List<CDataStructure>();

                                listData1.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                mGroup.Name, strSubjectName, 0, listDevice[i].DeviceInfo.CardJumper_UInt64 + ""));

                                listData1.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                mGroup.Name, strSubjectName, 1, listDevice[i].DeviceInfo.ReadVoiceChannelCount + ""));

                                SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 6, iCardJumper, iIndex, false, listData1, true));
                            }
                        }
                        #endregion
                        break;
                    // Sums ReadVoiceChannelCount over all devices; cards with 8 and 4 channels
                    // give a single reply carrying 12.
                    case "AllChannelCount":
                        #region
                        if (bIsQuestion)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            List<CDevice> listDevice = CMainControl.Mc.GetDeviceList();
                            int nCount = 0;
                            for (int i = 0; i < listDevice.Count; i++)
                            {
                                nCount += listDevice[i].DeviceInfo.ReadVoiceChannelCount;
                            }
                            List<CDataStructure> listData1 = new List<CDataStructure>();
                            listData1.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                mGroup.Name, strSubjectName, 0, nCount + ""));
                            SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 29, iCardJumper, iIndex, false, listData1, true));
                        }
                        #endregion
                        break;
                    // Starts a card search when the data count matches, regardless of the question
                    // flag.
                    case "SearchCards":
                        #region
                        if (listData.Count == iDataStructCount)
                        {
                            CMainControl.AddReportLog("SpecificFunction: " + strSubjectName, (int)CLog.eLogType.Comm);
                            CMainControl.Mc.SearchCards("SpecificFunction");
                        }
                        #endregion
                        break;
                    // Answers with the device's pipe count and USB id under reply subject code 20;
                    // a device is required.
                    case "UsbInfo":
                        #region
                        if (device != null)
                        {
                            if (bIsQuestion)
                            {
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                                List<CDataStructure> listUsbInfo = new List<CDataStructure>();
                                listUsbInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                mGroup.Name, strSubjectName, 0, device.GetPipeCount() + ""));

                                listUsbInfo.Add(CMsgPacket.CreateData((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMainControl.Mc._XmlGroupSubject.GroupList,
                                    mGroup.Name, strSubjectName, 1, device.DeviceInfo.UsbId));

                                SendToClient(client, new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                    CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, 20, iCardJumper, iIndex, false, listUsbInfo, true));
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    case "VOX_Adjust":
                        #region
                        if (device != null)
                        {
                            // A voice TCP port is 2500, plus one hundred per card jumper, plus the
                            // channel index; card jumper 2 and channel 5 give 2705. The other
                            // streaming cases add offsets to this base: 64 for read data channels,
                            // 1064 for ShowDC and 2064 for read buffers. For channel 5 on card 2
                            // these give 2769, 3769 and 4769.
                            int iPort = 2500 + device.DeviceInfo.CardJumper_Int * 100 + iIndex;
                            device.StartTcpVoiceChannel(iIndex, iPort, true);

                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" starts and "0" stops the TCP stream of a read data channel, the
                    // one behind the card's first read buffer whose Information equals 2. Any
                    // other value is logged as bad data.
                    case "ShowDC":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                int iPort = 2500 + device.DeviceInfo.CardJumper_Int * 100 + iIndex + 1064;
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);

                                BuffChannelModel buffChModel = device.DeviceInfo.ReadBuffChList.FirstOrDefault(d => d.Information == 2);
                                if (buffChModel == null)
                                {
                                    CMainControl.AddErrorLog(string.Format("Msp Data is not defined for this card. {0}", device.DeviceInfo.CardJumper_UInt64), (int)CLog.eLogType.Comm);
                                    // This break ends the whole ShowDC case, so nothing is started
                                    // or stopped on a card without such a buffer.
                                    break;
                                }
                                int iBufferIndex = buffChModel.BufferIndex;
                                // The BufferIndex found above is used as a list position in
                                // ReadBuffChList to get the mapped channel id.
                                int iReadDataChannelIndex = ConvertBufferIndexToReadDataChannelIndex(device, iBufferIndex);
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartTcpDataChannel(iReadDataChannelIndex, iPort, true);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopTcpDataChannel(iReadDataChannelIndex, iPort);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" starts and "0" stops the voice TCP stream of the addressed
                    // channel. Any other value, or a wrong data count, is logged.
                    case "ShowSignal":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int iPort = 2500 + device.DeviceInfo.CardJumper_Int * 100 + iIndex;
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartTcpVoiceChannel(iIndex, iPort, true);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopTcpVoiceChannel(iIndex, iPort);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Same start and stop protocol as ShowSignal, applied to a read data channel
                    // on the +64 port.
                    case "ShowSignalRdDataChannel":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                int iPort = 2500 + device.DeviceInfo.CardJumper_Int * 100 + iIndex + 64;
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartTcpDataChannel(iIndex, iPort, true);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopTcpDataChannel(iIndex, iPort);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Same protocol for a read buffer on the +2064 port, through StartTcpBuffer
                    // and StopTcpBuffer.
                    case "ShowSignalRdBuffer":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int iPort = 2500 + device.DeviceInfo.CardJumper_Int * 100 + iIndex + 2064;
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartTcpBuffer(iIndex, iPort, true);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopTcpBuffer(iIndex, iPort);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 selects the data index and slot 1 the action, 1 to start and 0 to
                    // stop.
                    case "ShowSignalCardIO":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int iDataIndex = Convert.ToInt32(listData[0].m_strValue);
                                int iDataAction = Convert.ToInt32(listData[1].m_strValue);
                                // This port follows its own formula: 2500 times the data index,
                                // plus the card jumper. Data index 2 on card 1 gives 5001.
                                int iPort = 2500 * iDataIndex + device.DeviceInfo.CardJumper_Int;
                                if (iDataAction == 1)
                                {
                                    device.StartTcpRd(iDataIndex, iPort, true);
                                }
                                else if (iDataAction == 0)
                                {
                                    device.StopTcpRd(iDataIndex, iPort);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Builds a packet from the constant tables of the XML model. Slot 0 is passed
                    // as the subject code, slot 1 as the const number and slot 2 as the index
                    // number. The packet goes to the device and to the client, to each one that is
                    // present.
                    case "GetConstValue":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            int iDataGroup = Convert.ToInt32(listData[0].m_strValue);
                            int iDataIndex = Convert.ToInt32(listData[1].m_strValue);
                            int iDataIndexNumber = Convert.ToInt32(listData[2].m_strValue);

                            // CreateGetConstDataPacket returns null when the group or subject is
                            // not defined.
                            CMsgPacket packet = CreateGetConstDataPacket(iCardJumper, iGroupCode, iDataGroup, iDataIndex, iDataIndexNumber);
                            if (device != null)
                            {
                                SendToCard(device, packet);
                            }
                            if (client != null)
                            {
                                SendToClient(client, packet);
                            }
                        }
                        #endregion
                        break;
                    // CardStruct, RdBuffStruct and WrBuffStruct pass the raw data to the device
                    // controller's matching job. The buffer variants also pass the index, and none
                    // of the three checks the data count.
                    case "CardStruct":
                        #region
                        if (device != null)
                        {
                            CMainControl.Mc._deviceController.CardStructJob(device, listData);
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    case "RdBuffStruct":
                        #region
                        if (device != null)
                        {
                            CMainControl.Mc._deviceController.ReadBuffStructJob(device, listData, iIndex);
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    case "WrBuffStruct":
                        #region
                        if (device != null)
                        {
                            CMainControl.Mc._deviceController.WriteBuffStructJob(device, listData, iIndex);
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 picks the I/O type and slot 1 the action, 1 to start and 0 to stop.
                    // Types 1 to 3 drive reading for that type, 4 drives write control and 5
                    // writing. Type 0 only validates the action, and other types are ignored
                    // without a log.
                    case "CardIO":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int iActionType = Convert.ToInt32(listData[0].m_strValue);
                                int iAction = Convert.ToInt32(listData[1].m_strValue);

                                switch (iActionType)
                                {
                                    case 0:
                                        if (iAction != 1 && iAction != 0)
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 1:
                                    case 2:
                                    case 3:
                                        if (iAction == 1)
                                        {
                                            // Starting any I/O type first calls StartIO with every
                                            // device's card jumper if this device has not started
                                            // I/O yet; stopping leaves I/O running.
                                            if (!device.m_bStartIO) device.StartIO(CMainControl.Mc._deviceController._deviceList.Select(d => d.DeviceInfo.CardJumper_UInt64).ToList());
                                            device.StartRd(iActionType);
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopRd(iActionType);
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 4:
                                        if (iAction == 1)
                                        {
                                            if (!device.m_bStartIO) device.StartIO(CMainControl.Mc._deviceController._deviceList.Select(d => d.DeviceInfo.CardJumper_UInt64).ToList());
                                            device.StartWriteControl();
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopWriteControl();
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 5:
                                        if (iAction == 1)
                                        {
                                            if (!device.m_bStartIO) device.StartIO(CMainControl.Mc._deviceController._deviceList.Select(d => d.DeviceInfo.CardJumper_UInt64).ToList());
                                            device.StartWrite();
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopWrite();
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Same slot layout as CardIO, but it switches dumps: type 0 is the read
                    // control dump, 1 to 3 the read dump of that type, 4 the write control dump
                    // and 5 the write dump. Every stop passes false as its last argument.
                    case "SaveCardIO":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int iActionType = Convert.ToInt32(listData[0].m_strValue);
                                int iAction = Convert.ToInt32(listData[1].m_strValue);
                                switch (iActionType)
                                {
                                    case 0:
                                        if (iAction == 1)
                                        {
                                            device.StartRdCtrlDump();
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopRdCtrlDump(false);
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 1:
                                    case 2:
                                    case 3:
                                        if (iAction == 1)
                                        {
                                            device.StartRdDump(iActionType);
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopRdDump(iActionType, false);
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 4:
                                        if (iAction == 1)
                                        {
                                            device.StartWrCtrlDump();
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopWrCtrlDump(false);
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                    case 5:
                                        if (iAction == 1)
                                        {
                                            device.StartWrDump();
                                        }
                                        else if (iAction == 0)
                                        {
                                            device.StopWrDump(false);
                                        }
                                        else
                                        {
                                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                        }
                                        break;
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 controls channel recording. "1" registers a new file name and starts
                    // recording, "0" unregisters the name and stops, and "2" unregisters it and
                    // refuses the recording. Any other value, or a wrong data count, is logged.
                    case "Save":
                        #region
                        CMainControl.AddReportLog("Save Ph1: " + strSubjectName, (int)CLog.eLogType.Comm);
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction: " + strSubjectName, (int)CLog.eLogType.Comm);
                                if (listData[0].m_strValue == "1")
                                {
                                    CMainControl.AddReportLog("Save Ph2: " + strSubjectName, (int)CLog.eLogType.Comm);
                                    try
                                    {
                                        CMainControl.AddReportLog("Jordan - Start save", (int)CLog.eLogType.Comm);
                                        // The CFileNameInfo is added to m_listFileRecording before
                                        // recording starts, so the SendRecordingFileName and
                                        // GetRecordingFileName calls below can find it. Errors in
                                        // this block are logged here, not by the outer catch.
                                        CFileNameInfo fileNameInfo = new CFileNameInfo(device.DeviceInfo.CardJumper_UInt64, iIndex);
                                        CMainControl.Mc.m_listFileRecording.Add(fileNameInfo);
                                        device.StartChannelRecording(iIndex, fileNameInfo.m_strFileName);
                                        SendRecordingFileName(client, iCardJumper, iIndex);
                                        List<CDataStructure> info = new List<CDataStructure>();
                                        info.Add(new CDataStructure("FileName", GetRecordingFileName(iCardJumper, iIndex), "", null));
                                        info.Add(new CDataStructure("ServerName", Environment.MachineName, "", null));
                                        info.Add(new CDataStructure("Card", CGeneral.ConvertToHex(iCardJumper), "", null));
                                        // The Info record stores the card jumper in hex and the
                                        // channel counted from one, so index 0 is written as 1.
                                        info.Add(new CDataStructure("Channel", (iIndex + 1) + "", "", null));
                                        AddToRecordStruct(device, iIndex, "Info", info);
                                    }
                                    catch (Exception exp)
                                    {
                                        CMainControl.AddExceptionLog("error in save file: " + exp.Message, (int)CLog.eLogType.Comm);
                                    }
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    // Stopping removes the first registered name for this device's
                                    // card jumper and channel, then stops recording; a missing
                                    // entry does not prevent the stop.
                                    CMainControl.AddReportLog("Save Ph3: " + strSubjectName, (int)CLog.eLogType.Comm);
                                    CFileNameInfo fileNameInfo = CMainControl.Mc.m_listFileRecording.FirstOrDefault(d => d.m_iCardJumper == device.DeviceInfo.CardJumper_UInt64 && d.m_iChannelIndex == iIndex);
                                    if (fileNameInfo != null)
                                    {
                                        CMainControl.Mc.m_listFileRecording.Remove(fileNameInfo);
                                    }
                                    device.StopChannelRecording(iIndex, false);
                                }
                                else if (listData[0].m_strValue == "2")
                                {
                                    CFileNameInfo fileNameInfo = CMainControl.Mc.m_listFileRecording.FirstOrDefault(d => d.m_iCardJumper == device.DeviceInfo.CardJumper_UInt64 && d.m_iChannelIndex == iIndex);
                                    if (fileNameInfo != null)
                                    {
                                        CMainControl.Mc.m_listFileRecording.Remove(fileNameInfo);
                                    }
                                    device.RefuseChannelRecording(iIndex);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Starts ("1") or stops ("0") recording of the addressed data channel.
                    case "SaveDataChannel":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartDataChannelRecording(iIndex);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopDataChannelRecording(iIndex, false);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Starts or stops the dump of the addressed buffer with the same "1" and "0"
                    // values.
                    case "SaveBuffer":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartBufferDump(iIndex);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopBufferDump(iIndex, false);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" defines a write job on the buffer that feeds this write voice
                    // channel, "0" closes that job and "2" clears the buffer's jobs. For a new
                    // job, slot 1's value name chooses the mode, slot 2 carries the byte for Hex
                    // mode and slot 3 the file path for the file modes.
                    case "WriteVoiceChannel":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                // The buffer is the write buffer entry whose RealMapChannelMode is
                                // 1 and whose RealMapChannelId equals the channel index.
                                int iBufferIndex = ConvertWriteVoiceChannelIndexToBufferIndex(device, iIndex);
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                byte bValue = 0;
                                string strFilePath = "";
                                if (listData[0].m_strValue == "1")
                                {
                                    CWrite.CBufferJob.eMode eMode = CWrite.CBufferJob.eMode.Hex;

                                    // A mode name not listed leaves Hex mode with byte 0.
                                    switch (listData[1].m_strValueName)
                                    {
                                        case "Once_File":
                                            eMode = CWrite.CBufferJob.eMode.Once_File;
                                            // A slot-3 value name of "null", in any letter case,
                                            // leaves the path empty.
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Repeat_File":
                                            eMode = CWrite.CBufferJob.eMode.Repeat_File;
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Hex":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            string value2;
                                            // Text with a 0x prefix is read as hex; anything else
                                            // is read as decimal and turned into hex text first,
                                            // so "0x1A" and "26" both give byte 26. The prefix
                                            // test ignores case, and lowering the text before the
                                            // second Replace strips an upper-case "0X" too. Values
                                            // above 255, such as "300" (hex 12C), make Byte.Parse
                                            // throw into the outer catch.
                                            if (listData[2].m_strValue.ToLower().Contains("0x"))
                                            {
                                                value2 = listData[2].m_strValue.Replace("0x", "");
                                            }
                                            else
                                            {
                                                value2 = Convert.ToInt32(listData[2].m_strValue).ToString("X");
                                            }
                                            bValue = Byte.Parse(value2.ToLower().Replace("0x", ""), NumberStyles.HexNumber);
                                            break;
                                        case "Inc":
                                            eMode = CWrite.CBufferJob.eMode.Inc;
                                            break;
                                        case "Silence":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            // Silence is Hex mode with a fixed fill byte.
                                            bValue = 0xd5;
                                            break;
                                    }
                                    // Both the channel index and its buffer index are passed, with
                                    // the job marked as a voice channel write.
                                    device.m_writeJob.DefineJob(CWrite.eWriteType.VoiceChannel, iIndex, iBufferIndex, eMode, bValue, strFilePath, device);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.m_writeJob.CloseJob(iBufferIndex);
                                }
                                else if (listData[0].m_strValue == "2")
                                {
                                    device.m_writeJob.ClearJobs(iBufferIndex);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Same as WriteVoiceChannel but for data channels, using the write buffer
                    // entry whose RealMapChannelMode is 2. There is no clear action here, so "2"
                    // is logged as bad data.
                    case "WriteDataChannel":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                int iBufferIndex = ConvertWriteDataChannelIndexToBufferIndex(device, iIndex);
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                byte bValue = 0;
                                string strFilePath = "";
                                if (listData[0].m_strValue == "1")
                                {
                                    CWrite.CBufferJob.eMode eMode = CWrite.CBufferJob.eMode.Hex;

                                    switch (listData[1].m_strValueName)
                                    {
                                        case "Once_File":
                                            eMode = CWrite.CBufferJob.eMode.Once_File;
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Repeat_File":
                                            eMode = CWrite.CBufferJob.eMode.Repeat_File;
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Hex":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            string value2;
                                            if (listData[2].m_strValue.ToLower().Contains("0x"))
                                            {
                                                value2 = listData[2].m_strValue.Replace("0x", "");
                                            }
                                            else
                                            {
                                                value2 = Convert.ToInt32(listData[2].m_strValue).ToString("X");
                                            }
                                            bValue = Byte.Parse(value2.ToLower().Replace("0x", ""), NumberStyles.HexNumber);
                                            break;
                                        case "Inc":
                                            eMode = CWrite.CBufferJob.eMode.Inc;
                                            break;
                                        case "Silence":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            bValue = 0xd5;
                                            break;
                                    }
                                    device.m_writeJob.DefineJob(CWrite.eWriteType.DataChannel, iIndex, iBufferIndex, eMode, bValue, strFilePath, device);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.m_writeJob.CloseJob(iBufferIndex);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Same job protocol applied directly to a write buffer. The index serves as
                    // both target and buffer index, and only "1" and "0" are accepted.
                    case "WriteBuffer":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                byte bValue = 0;
                                string strFilePath = "";
                                if (listData[0].m_strValue == "1")
                                {
                                    CWrite.CBufferJob.eMode eMode = CWrite.CBufferJob.eMode.Hex;

                                    switch (listData[1].m_strValueName)
                                    {
                                        case "Once_File":
                                            eMode = CWrite.CBufferJob.eMode.Once_File;
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Repeat_File":
                                            eMode = CWrite.CBufferJob.eMode.Repeat_File;
                                            if (listData[3].m_strValueName.ToLower() != "null")
                                            {
                                                strFilePath = listData[3].m_strValue;
                                            }
                                            break;
                                        case "Hex":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            // Slot 2 is always parsed as decimal here, so a
                                            // 0x-prefixed value makes Convert.ToInt32 throw into
                                            // the outer catch.
                                            string value2 = Convert.ToInt32(listData[2].m_strValue).ToString("X");
                                            bValue = Byte.Parse(value2.ToLower().Replace("0x", ""), NumberStyles.HexNumber);
                                            break;
                                        case "Inc":
                                            eMode = CWrite.CBufferJob.eMode.Inc;
                                            break;
                                        case "Silence":
                                            eMode = CWrite.CBufferJob.eMode.Hex;
                                            bValue = 0xd5;
                                            break;
                                    }
                                    device.m_writeJob.DefineJob(CWrite.eWriteType.Buffer, iIndex, iIndex, eMode, bValue, strFilePath, device);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.m_writeJob.CloseJob(iIndex);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Starts or stops the increment test on the addressed index. The first
                    // argument is fixed at 1 here, as in ResetInc and IncResult.
                    case "IncTest":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                if (listData[0].m_strValue == "1")
                                {
                                    device.StartIncTest(1, iIndex);
                                }
                                else if (listData[0].m_strValue == "0")
                                {
                                    device.StopIncTest(1, iIndex);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    case "ResetInc":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                device.ResetInc(1, iIndex);
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Only a question calls GetIncStatus; no reply packet is built here.
                    case "IncResult":
                        #region
                        if (device != null)
                        {
                            if (bIsQuestion)
                            {
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                device.GetIncStatus(1, iIndex);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Downloads dls<value>.dxs from the dxs folder under the install target; a
                    // slot 0 of "3" selects dxs\dls3.dxs. It then sends a card init packet with
                    // the card jumper, the USB id parsed as an int and slot 0 parsed as an int.
                    case "DownloadFirmware":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                string productPath = System.IO.Path.Combine(CGeneral.GetTarget(), "dxs", "dls" + listData[0].m_strValue + ".dxs");
                                // The file name comes from packet data, so the path is accepted
                                // only if its full form still lies inside the dxs folder; anything
                                // else is logged as bad data.
                                if (IsPathInsideFolder(productPath, CGeneral.GetTarget() + "dxs"))
                                {
                                    device.DownloadFirmware(productPath);
                                    CMainControl.Mc._deviceController.SendCardInitPacket(device.DeviceInfo.CardJumper_UInt64, Convert.ToInt32(device.DeviceInfo.UsbId), Convert.ToInt32(listData[0].m_strValue));
                                    CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + " : dxs\\dls" + listData[0].m_strValue + ".dxs", (int)CLog.eLogType.Comm);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 1 names the dls file and slot 0 is passed to ProgramDownload as an int.
                    // The same folder check as DownloadFirmware applies.
                    case "DownloadProgramRequest":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                string programPath = "";
                                programPath = System.IO.Path.Combine(CGeneral.GetTarget(), "dxs", "dls" + listData[1].m_strValue + ".dxs");
                                if (IsPathInsideFolder(programPath, CGeneral.GetTarget() + "dxs"))
                                {
                                    device.ProgramDownload(programPath, Convert.ToInt32(listData[0].m_strValue));
                                    CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + " : " + programPath, (int)CLog.eLogType.Comm);
                                }
                                else
                                {
                                    CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 1 is used as the full program path exactly as given.
                    case "DownloadProgramRequest_Debug":
                        #region
                        if (device != null)
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                string programPath = "";
                                programPath = listData[1].m_strValue;
                                device.ProgramDownload(programPath, Convert.ToInt32(listData[0].m_strValue));
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + " : " + programPath, (int)CLog.eLogType.Comm);
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Question only: answers with the registered recording file name. The device
                    // is only tested for null; the lookup uses the request's card jumper and
                    // index.
                    case "RecordingFileName":
                        #region
                        if (device != null)
                        {
                            if (bIsQuestion)
                            {
                                SendRecordingFileName(client, iCardJumper, iIndex);
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName + "?", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", No specific device", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" or "0" switches the per-index service log through
                    // CMainControl.SetAddLogFlag.
                    case "ServiceLog":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            if (listData[0].m_strValue == "1")
                            {
                                CMainControl.SetAddLogFlag(true);
                            }
                            else if (listData[0].m_strValue == "0")
                            {
                                CMainControl.SetAddLogFlag(false);
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 selects a config action: "0" calls ClearSql, "1" LoadSql2Xml and "2"
                    // LoadXml2Sql.
                    case "SQLConfig":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            if (listData[0].m_strValue == "0")
                            {
                                CMainControl.config.ClearSql();
                            }
                            else if (listData[0].m_strValue == "1")
                            {
                                CMainControl.config.LoadSql2Xml();
                            }
                            else if (listData[0].m_strValue == "2")
                            {
                                CMainControl.config.LoadXml2Sql();
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" starts and "0" stops the beep through CSoundBeep.
                    case "SoundBeep":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            if (listData[0].m_strValue == "1")
                            {
                                CSoundBeep.StartBeep();
                            }
                            else if (listData[0].m_strValue == "0")
                            {
                                CSoundBeep.StopBeep();
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Slot 0 "1" passes 1 and "0" passes 2 as the first argument of AbortEndPoint,
                    // with slot 1 as the endpoint number. EndPointReset maps its values the same
                    // way onto ResetEndPoint.
                    case "EndPointAbort":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            if (listData[0].m_strValue == "1")
                            {
                                device.ControlCommandService.AbortEndPoint(1, Convert.ToInt32(listData[1].m_strValue));
                            }
                            else if (listData[0].m_strValue == "0")
                            {
                                device.ControlCommandService.AbortEndPoint(2, Convert.ToInt32(listData[1].m_strValue));
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    case "EndPointReset":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            if (listData[0].m_strValue == "1")
                            {
                                device.ControlCommandService.ResetEndPoint(1, Convert.ToInt32(listData[1].m_strValue));
                            }
                            else if (listData[0].m_strValue == "0")
                            {
                                device.ControlCommandService.ResetEndPoint(2, Convert.ToInt32(listData[1].m_strValue));
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Handles a dialled number. A number framed by * and # is processed as a
                    // feature code, and it is also tested as a shortcut, independently. A shortcut
                    // calls ManageShortcuts with type 2 and uses the request index for every
                    // channel and buffer argument.
                    case "Number":
                        #region
                        if (listData.Count >= iDataStructCount)
                        {//  >=
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            string strNumber = "";
                            // Slots from 1 onward are concatenated and slot 0 is left out; slots
                            // "x", "*", "1", "2", "#" give "*12#".
                            for (int i = 1; i < listData.Count; i++)
                            {
                                strNumber += listData[i].m_strValue;
                            }
                            string receivedVoiceChNumber = "";

                            if (IsFeatuteCode(strNumber))
                            {
                                CFeatureCode featureCode = new CFeatureCode();
                                if (featureCode.DecodeFeatureCodeNumber(strNumber))
                                {
                                    featureCode.Process(iCardJumper, iIndex);
                                }
                            }

                            // "*12#" passes both framing tests: it goes to CFeatureCode and also
                            // runs as shortcut 12.
                            if (IsShortcut(strNumber, ref receivedVoiceChNumber))
                            {
                                if (receivedVoiceChNumber.Length > 0)
                                {
                                    // Convert.ToInt32 on the collected digits gives the shortcut
                                    // id; an id too large for int throws into the outer catch.
                                    ManageShortcuts(device, client, Convert.ToInt32(receivedVoiceChNumber), 2,
                                    iCardJumper, iIndex, iIndex, iIndex, iIndex, iIndex, iIndex);
                                }
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Stores slot 0 through CFeatureCode.WritePasswordToRegistry.
                    case "FeatureCodePass":
                        #region
                        if (listData.Count == iDataStructCount)
                        {//  set
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            CFeatureCode.WritePasswordToRegistry(listData[0].m_strValue);
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Configures error values on the device found by the request's card jumper,
                    // not on the device argument. Parse errors are swallowed here without a log.
                    case "UsbError":
                        #region
                        try
                        {
                            if (listData.Count == iDataStructCount)
                            {//  set
                                CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                                int nMode = Convert.ToInt32(listData[0].m_strValue);
                                int nBit = Convert.ToInt32(listData[1].m_strValue);
                                int nCellCount = Convert.ToInt32(listData[2].m_strValue);
                                int nMax = Convert.ToInt32(listData[3].m_strValue);
                                int nMin = Convert.ToInt32(listData[4].m_strValue);
                                int nUnused = Convert.ToInt32(listData[5].m_strValue);
                                CDevice dvc = CMainControl.Mc.GetDeviceList().FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                                if (dvc != null)
                                {
                                    // The slots arrive as mode, bit, cell count, max, min and
                                    // unused, but are passed in the order bit, cell count, max,
                                    // unused, mode, min.
                                    dvc.InitErrorValues(nBit, nCellCount, nMax, nUnused, nMode, nMin);
                                }
                            }
                            else
                            {
                                CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                            }
                        }
                        catch
                        {
                        }
                        #endregion
                        break;
                    // Sets the global DTMF timing from four Int16 values; out-of-range or
                    // non-numeric text is logged here.
                    case "DtmfSetting":
                        #region
                        if (listData.Count == iDataStructCount)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            try
                            {
                                Int16 inOnTime = Convert.ToInt16(listData[0].m_strValue);
                                Int16 inOffTime = Convert.ToInt16(listData[1].m_strValue);
                                Int16 inAmplitude = Convert.ToInt16(listData[2].m_strValue);
                                Int16 inSilenceTime = Convert.ToInt16(listData[3].m_strValue);
                                CDtmf.SetDtmfSetting(inOnTime, inOffTime, inAmplitude, inSilenceTime);
                            }
                            catch (Exception exp)
                            {
                                CMainControl.AddErrorLog("SpecificFunction: " + strSubjectName + ", data is not correct : " + exp.Message, (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Sends the first character of each data slot as a DTMF tone on the write
                    // buffer of the addressed voice channel, using the stored global DtmfSetting.
                    // An empty slot throws on [0], and that is logged here.
                    case "DtmfSend":
                        #region
                        if (listData.Count >= iDataStructCount)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);

                            try
                            {
                                List<CDataStructure> dtmfSetting = new List<CDataStructure>();
                                // The settings come from config, so a missing entry is first
                                // created from the XML defaults; fewer than four values throw and
                                // are logged.
                                ReadFromConfigFile(device, "DtmfSetting", UInt64.MaxValue, -1, ref dtmfSetting, true);
                                Int16 inOnTime = Convert.ToInt16(dtmfSetting[0].m_strValue);
                                Int16 inOffTime = Convert.ToInt16(dtmfSetting[1].m_strValue);
                                Int16 inAmplitude = Convert.ToInt16(dtmfSetting[2].m_strValue);
                                Int16 inSilenceTime = Convert.ToInt16(dtmfSetting[3].m_strValue);

                                int iBufferIndex = ConvertWriteVoiceChannelIndexToBufferIndex(device, iIndex);

                                // Every slot except the last uses the stored off time.
                                for (int i = 0; i < listData.Count - 1; i++)
                                {
                                    string strInput = listData[i].m_strValue;
                                    CDtmf.SendDtmf(device, iIndex, iBufferIndex, strInput[0], inOnTime, inOffTime, inAmplitude, inSilenceTime);
                                }
                                string strInput1 = listData[listData.Count - 1].m_strValue;

                                // The last tone gets 50 more off time; with an off time of 80 it
                                // uses 130.
                                CDtmf.SendDtmf(device, iIndex, iBufferIndex, strInput1[0], inOnTime, inOffTime + 50, inAmplitude, inSilenceTime);
                            }
                            catch (Exception exp)
                            {
                                CMainControl.AddErrorLog("SpecificFunction: " + strSubjectName + ", data is not correct : " + exp.Message, (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction : " + strSubjectName + ", data is not correct", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Runs a shortcut. Slot 0 is the shortcut id, slot 1 the type and slot 2 the
                    // card when no device is given. Slots 3 to 8 are the read and write voice
                    // channel, data channel and buffer indexes.
                    case "RunShortcut":
                        #region
                        if (listData.Count >= iDataStructCount)
                        {
                            CMainControl.AddReportLog("SpecificFunction : " + strSubjectName, (int)CLog.eLogType.Comm);
                            // These six are read before the try so that the catch can log them.
                            // Reading them needs nine slots; with fewer, the exception goes to the
                            // outer catch.
                            string strRdVoiceChannel = listData[3].m_strValue;
                            string strWrVoiceChannel = listData[4].m_strValue;
                            string strRdDataChannel = listData[5].m_strValue;
                            string strWrDataChannel = listData[6].m_strValue;
                            string strRdBuffer = listData[7].m_strValue;
                            string strWrBuffer = listData[8].m_strValue;
                            try
                            {
                                string strIndex = listData[0].m_strValue;
                                string strType = listData[1].m_strValue;
                                string strCard = "";
                                // When a device is given, the request's card jumper is used.
                                // Otherwise slot 2 goes through CGeneral.ConvertToUInt64 and is
                                // converted to text and back.
                                if (device != null)
                                {
                                    strCard = iCardJumper.ToString();
                                }
                                else
                                {
                                    strCard = CGeneral.ConvertToUInt64(listData[2].m_strValue).ToString();
                                }
                                ManageShortcuts(device, client, Convert.ToInt32(strIndex), Convert.ToInt32(strType),
                                    Convert.ToUInt64(strCard), Convert.ToInt32(strRdVoiceChannel), Convert.ToInt32(strWrVoiceChannel),
                                    Convert.ToInt32(strRdDataChannel), Convert.ToInt32(strWrDataChannel), Convert.ToInt32(strRdBuffer), Convert.ToInt32(strWrBuffer));
                            }
                            catch (Exception exp)
                            {
                                CMainControl.AddErrorLog("SpecificFunction: " + strSubjectName + ", data is not correct : " + exp.Message, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strRdVoiceChannel: " + strRdVoiceChannel, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strWrVoiceChannel: " + strWrVoiceChannel, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strRdDataChannel: " + strRdDataChannel, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strWrDataChannel: " + strWrDataChannel, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strRdBuffer: " + strRdBuffer, (int)CLog.eLogType.Comm);
                                CMainControl.AddErrorLog("strWrBuffer: " + strWrBuffer, (int)CLog.eLogType.Comm);
                            }
                        }
                        else
                        {
                            CMainControl.AddErrorLog("SpecificFunction: " + strSubjectName + ", data is not correct_", (int)CLog.eLogType.Comm);
                        }
                        #endregion
                        break;
                    // Sends two non-question CheckSyncTime packets for the card, both with index
                    // -1. The data list holds Cntr "1" when the first is built and Cntr "2" when
                    // the second is built.
                    case "CheckSyncTime":
                        #region
						List<CDataStructure> listSyncTime = new List<CDataStructure>();
						List<CMsgPacket> listQueeryPacket = new List<CMsgPacket>();
						listSyncTime.Add(new CDataStructure("Cntr", "1", "", null));
						listQueeryPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                            CMainControl.Mc._XmlGroupSubject.GroupList, CTFConst.m_GroupCode_NorvivexRecorder, CTFConst.CSubjectCost.m_SubjectCode_CheckSyncTime, iCardJumper, -1, false,
                            listSyncTime, true));
						listSyncTime.Clear();
						listSyncTime.Add(new CDataStructure("Cntr", "2", "", null));
						listQueeryPacket.Add(new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
							CMainControl.Mc._XmlGroupSubject.GroupList, CTFConst.m_GroupCode_NorvivexRecorder, CTFConst.CSubjectCost.m_SubjectCode_CheckSyncTime, iCardJumper, -1, false,
							listSyncTime, true));

						// Through the list overload, both packets are logged, run through the send
						// hooks and written to the card in one call.
						SendToCard(device, listQueeryPacket);
						#endregion
						break;
                }
            }
            catch (Exception exp)
            {
                // Every exception from a case ends up here. The log names the subject, and work
                // already done by the case stays done.
                CMainControl.AddExceptionLog("Ruc specific function: " + strSubjectName + " : " + exp.Message, (int)CLog.eLogType.Comm);
            }
        }

        /// <summary>
        /// Returns whether strPath, after full-path normalisation, lies under strFolder. ".."
        /// segments are resolved first, so a name like dls../../x.dxs resolves outside the folder
        /// and fails. The comparison ignores case.
        /// </summary>
        private static bool IsPathInsideFolder(string strPath, string strFolder)
        {
            string strFullFolder = System.IO.Path.GetFullPath(strFolder);
            // The trailing separator keeps a sibling folder such as dxs2 from passing the prefix
            // test for dxs.
            if (!strFullFolder.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
            {
                strFullFolder += System.IO.Path.DirectorySeparatorChar;
            }
            return System.IO.Path.GetFullPath(strPath).StartsWith(strFullFolder, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Looks up today's Persian date in the tblIMS_Calendar XML table under the install target.
        /// Returns true only when the first matching row has bholiday equal to 1. The file is read
        /// on every call, and no match gives false.
        /// </summary>
        static bool TodayIsHoliday()
        {
            DataTable dt = new DataTable();
            dt.ReadXml(System.IO.Path.Combine(CGeneral.GetTarget(), "Xml", "Table2XML", "NorvivexCo", "tblIMS_Calendar.xml"));

            PersianCalendar pCalender = new PersianCalendar();

            // The key is the Persian year padded to four digits and the month padded to two, with
            // the day unpadded, joined by slashes. chDate must match this text exactly.
            string strToday = pCalender.GetYear(DateTime.Now).ToString("0000") + "/" + pCalender.GetMonth(DateTime.Now).ToString("00") + "/" + pCalender.GetDayOfMonth(DateTime.Now).ToString();
            DataRow[] drt = dt.Select("chDate = '" + strToday + "'");
            if (drt.Length > 0)
            {
                if (Convert.ToInt32(drt[0]["bholiday"]) == 1) return true;
            }
            return false;
        }

        /// <summary>
        /// Maps a read buffer to its read data channel through RealMapChannelId, using the buffer
        /// index as the list position.
        /// </summary>
        static int ConvertBufferIndexToReadDataChannelIndex(CDevice device, int iBufferIndex)
        {
            return device.DeviceInfo.ReadBuffChList[iBufferIndex].RealMapChannelId;
        }

        /// <summary>
        /// Finds the write buffer entry with RealMapChannelMode 1 mapped to the given write voice
        /// channel and returns its BufferIndex. With no such entry tmp is null, and reading
        /// BufferIndex throws NullReferenceException.
        /// </summary>
        static int ConvertWriteVoiceChannelIndexToBufferIndex(CDevice device, int iWriteVoiceChannelIndex)
        {
            var tmp = device.DeviceInfo.WriteBuffChannelList.FirstOrDefault(d=> d.RealMapChannelMode == 1 && d.RealMapChannelId == iWriteVoiceChannelIndex);
            return tmp.BufferIndex;
        }

        /// <summary>
        /// Same lookup for write data channels, with RealMapChannelMode 2.
        /// </summary>
        static int ConvertWriteDataChannelIndexToBufferIndex(CDevice device, int iWriteDataChannelIndex)
        {
            var tmp = device.DeviceInfo.WriteBuffChannelList.FirstOrDefault(d => d.RealMapChannelMode == 2 && d.RealMapChannelId == iWriteDataChannelIndex);
            return tmp.BufferIndex;
        }

        /// <summary>
        /// Holds the timer so the elapsed handler can stop and dispose it, which makes the timer
        /// fire only once.
        /// </summary>
        static System.Timers.Timer tStopSave;
        /// <summary>
        /// Stops a channel's recording after 500 ms, on a timer thread.
        /// </summary>
        static void StopSave(CDevice device, int iIndex)
        {
            tStopSave = new System.Timers.Timer(500);
            tStopSave.Elapsed += new ElapsedEventHandler((sender, e) => TStopSave_Elapsed(sender, e, device, iIndex));
            tStopSave.Start();
        }

        /// <summary>
        /// Runs on a thread-pool thread of System.Timers.Timer. It unregisters the channel's file
        /// name, stops the recording, then stops and disposes the timer in tStopSave.
        /// </summary>
        private static void TStopSave_Elapsed(object sender, ElapsedEventArgs e, CDevice device, int iIndex)
        {
            CFileNameInfo fileNameInfo = CMainControl.Mc.m_listFileRecording.FirstOrDefault(d => d.m_iCardJumper == device.DeviceInfo.CardJumper_UInt64 && d.m_iChannelIndex == iIndex);
            if (fileNameInfo != null)
            {
                CMainControl.Mc.m_listFileRecording.Remove(fileNameInfo);
            }
            device.StopChannelRecording(iIndex, false);
            tStopSave.Stop();
            tStopSave.Dispose();
        }

        /// <summary>
        /// Reads the global ExistedCards_Info setting: slot 0 into iExistedCard and slot 1 into
        /// iActiveCard, with empty text read as 0.
        /// </summary>
        public static void ReadExistedCardInfo(ref int iExistedCard, ref int iActiveCard)
        {
            List<CDataStructure> listConfigData = new List<CDataStructure>();

            ReadFromConfigFile(null, "ExistedCards_Info", UInt64.MaxValue, -1, ref listConfigData, true);

            // At least two values must come back, otherwise the indexing throws to the caller.
            iExistedCard = listConfigData[0].m_strValue.Length == 0 ? 0 : Convert.ToInt32(listConfigData[0].m_strValue);
            iActiveCard = listConfigData[1].m_strValue.Length == 0 ? 0 : Convert.ToInt32(listConfigData[1].m_strValue);
        }

        /// <summary>
        /// Read-modify-write: slot 0 is replaced with the new count and slot 1 is written back
        /// unchanged.
        /// </summary>
        public static void WriteExistedCardInfo(int iExistedCard)
        {
            List<CDataStructure> listConfigData = new List<CDataStructure>();

            ReadFromConfigFile(null, "ExistedCards_Info", UInt64.MaxValue, -1, ref listConfigData, true);

            listConfigData[0].m_strValue = iExistedCard.ToString();

            WriteToConfigFile("ExistedCards_Info", UInt64.MaxValue, -1, listConfigData, true);
        }

        /// <summary>
        /// Keeps one watchdog timer per subject name, card jumper and index. A packet that already
        /// has a timer resets it. Otherwise a timer is created only when the subject has a
        /// Service_to_Card_NonQuestion send function with a named WDTimer, and its tick is wired to
        /// Wd_m_evtTimerTick.
        /// </summary>
        static void CheckWatchDogTimer(CDevice device, CMsgPacket packet)
        {
            // Matching uses the subject name, not the subject code.
            CWDTimer oldWD = m_listWDTimer.FirstOrDefault(d => d.m_Packet.m_Subject.Name == packet.m_Subject.Name && d.m_Packet.m_iCardJumper == packet.m_iCardJumper && d.m_Packet.m_iIndexValue == packet.m_iIndexValue);
            if (oldWD != null)
            {
                oldWD.ResetTimer();
            }
            else
            {
                if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Card_NonQuestion" && d.WDTimer.Name != null)))
                {
                    oldWD = new CWDTimer(device, packet);
                    oldWD.m_evtTimerTick += new CWDTimer.delTimerTick(Wd_m_evtTimerTick);
                    m_listWDTimer.Add(oldWD);
                }
            }
        }

        /// <summary>
        /// Timer tick: builds the watchdog packet from the stored packet, then sends it to the
        /// card, broadcasts it to clients, or both, as the tick's two flags say.
        /// </summary>
        static void Wd_m_evtTimerTick(CMsgPacket packet, CDevice device, bool bSentToCard, bool bSentToClient)
        {
            CMsgPacket newPacket = CreateWDTimerPacket(packet);
            if (bSentToCard)
            {
                SendToCard(device, newPacket);
            }
            if (bSentToClient)
            {
                SendToClient(null, newPacket);
            }
        }

        /// <summary>
        /// Builds a non-question packet for the same group, subject, card and index. Each data item
        /// gets its WDValue, else its DefaultValue, else an empty string.
        /// </summary>
        static CMsgPacket CreateWDTimerPacket(CMsgPacket packet)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            for (int i = 0; i < packet.m_Subject.DataList.Count; i++)
            {
                string strDataName = packet.m_Subject.DataList[i].Name;
                string strWDValue = "";
                string strValueName = "";
                // An empty WDValue counts as missing, like null, so the default is used.
                if (packet.m_Subject.DataList[i].WDValue.Value != null && packet.m_Subject.DataList[i].WDValue.Value != "")
                {
                    strWDValue = packet.m_Subject.DataList[i].WDValue.Value;
                }
                else if (packet.m_Subject.DataList[i].DefaultValue != null && packet.m_Subject.DataList[i].DefaultValue != "")
                {
                    strWDValue = packet.m_Subject.DataList[i].DefaultValue;
                }
                if (packet.m_Subject.DataList[i].ValidDataList.Count != 0)
                {
                    // The value name comes from a case-insensitive match among the item's valid
                    // values; it stays empty when nothing matches or the list is empty.
                    CXmlStructure.ValidDataModel validData = packet.m_Subject.DataList[i].ValidDataList.FirstOrDefault(d => d.Value.ToLower() == strWDValue.ToLower());
                    if (validData != null)
                    {
                        strValueName = validData.Name;
                    }
                }
                listData.Add(new CDataStructure(
                    strDataName, strWDValue, strValueName,
                    null));
            }
            return new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, packet.m_iCardJumper,
                packet.m_iIndexValue, false, listData, true);
        }

        /// <summary>
        /// True when the subject defines a client non-question function named Set_Ui_SendMessage;
        /// the result is passed on as the SQL update flag of config reads and writes.
        /// </summary>
        static bool MustSqlConfigUpdate(CMsgPacket packet)
        {
            return packet.m_Subject.ClientSendNonQuestionFunctionsList.Any(d => d.Name == "Set_Ui_SendMessage");
        }

        /// <summary>
        /// Builds a non-question packet for a subject of the given group, with the index set to
        /// iIndexNumber. Each data item gets the Value of its ConstValueList entry whose Const and
        /// Index match, else the item's default, else "0", plus a value name matched without regard
        /// to case. Returns null when the group or subject is not in the XML model.
        /// </summary>
        static CMsgPacket CreateGetConstDataPacket(UInt64 iCardJumper, int iGroupCode, int iSubjectCode, int iConst, int iIndexNumber)
        {
            GroupModel mGroup = CMainControl.Mc._XmlGroupSubject.GroupList.FirstOrDefault(d => d.Code.Value == iGroupCode);
            if (mGroup != null)
            {
                CXmlStructure.SubjectModel mSubject = mGroup.SubjectList.FirstOrDefault(d => d.Code == iSubjectCode);
                if (mSubject != null)
                {
                    List<CDataStructure> listData = new List<CDataStructure>();
                    for (int i = 0; i < mSubject.DataList.Count; i++)
                    {
                        string strDataName = mSubject.DataList[i].Name;
                        string strValue = "";
                        string strValueName = "";
                        // Const and Index must both match; a const defined only for another index
                        // is not used.
                        CXmlStructure.ConstDataModel constModel = mSubject.DataList[i].ConstValueList.FirstOrDefault(d => (d.Const == iConst && d.Index == iIndexNumber));
                        if (constModel != null)
                        {
                            strValue = constModel.Value.ToString();
                        }
                        else if (mSubject.DataList[i].DefaultValue != null && mSubject.DataList[i].DefaultValue != "")
                        {
                            strValue = mSubject.DataList[i].DefaultValue;
                        }
                        else
                        {
                            strValue = "0";
                        }
                        if (mSubject.DataList[i].ValidDataList.Count != 0)
                        {
                            CXmlStructure.ValidDataModel validData = mSubject.DataList[i].ValidDataList.FirstOrDefault(d => d.Value.ToLower() == strValue.ToLower());
                            if (validData != null)
                            {
                                strValueName = validData.Name;
                            }
                        }
                        listData.Add(new CDataStructure(
                            strDataName, strValue, strValueName,
                            null));
                    }
                    return new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                    CMainControl.Mc._XmlGroupSubject.GroupList, iGroupCode, iSubjectCode, iCardJumper,
                    iIndexNumber, false, listData, true);
                }
            }
            return null;
        }
        /// <summary>
        /// True when the number starts with * and ends with #: "*#" qualifies, "12#" does not.
        /// </summary>
        static bool IsFeatuteCode(string strNumber)
        {
            if (strNumber.StartsWith("*") && strNumber.EndsWith("#"))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// States of the backward scan in IsShortcut. eStar2 is only the initial value; the scan
        /// begins in eSharp.
        /// </summary>
        enum eNumberShortCutType
        {
            eStar2,
            eNumber,
            eSharp,
        }

        /// <summary>
        /// Recognises a shortcut of the form *digits# by scanning backwards from the character
        /// before the final #. The first scanned character is taken if it is anything but *, a #
        /// met later rejects the number, and reaching * returns the collected characters in strId.
        /// Example: "*12#" yields "12"; "*#" is rejected, and so is "12#", because no * is found.
        /// Characters before the * are ignored, so "9*12#" also yields "12".
        /// </summary>
        static bool IsShortcut(string strNumber, ref string strId)
        {
            eNumberShortCutType eType = eNumberShortCutType.eStar2;
            string strDigit = "";
            if (strNumber.EndsWith("#") && strNumber.Length > 1)
            {
                eType = eNumberShortCutType.eSharp;
                for (int i = strNumber.Length - 2; i >= 0; i--)
                {
                    switch (eType)
                    {
                        default:
                            break;
                        case eNumberShortCutType.eSharp:
                            if (strNumber[i] == '*')
                            {
                                return false;
                            }
                            strDigit = strNumber[i] + strDigit;
                            eType = eNumberShortCutType.eNumber;
                            break;
                        case eNumberShortCutType.eNumber:
                            if (strNumber[i] == '#')
                            {
                                return false;
                            }
                            if (strNumber[i] == '*')
                            {
                                strId = strDigit;
                                return true;
                            }
                            strDigit = strNumber[i] + strDigit;
                            break;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Passes every shortcut parameter to the shared CShortcutMng instance.
        /// </summary>
        static void ManageShortcuts(CDevice device, clsAcceptableClient client, int iShortcutId, int iType, ulong iCardJumper,
            int iRdVoiceChannelIndex, int iWrVoiceChannelIndex, int iRdDataChannelIndex, int iWrDataChannelIndex, int iRdBuffer, int iWrBuffer)
        {
            m_SHMng.NewShortcut(device, client, iShortcutId, iType, iCardJumper, iRdVoiceChannelIndex, iWrVoiceChannelIndex, iRdDataChannelIndex, iWrDataChannelIndex, iRdBuffer, iWrBuffer);
        }

        /// <summary>
        /// Applies the subject's Card_to_Service_NonQuestion flags, each on its own and in this
        /// order: broadcast to clients, store in config under the packet's card and index, log, add
        /// to the call record, run the specific function with no client, and mirror back to the
        /// card. One subject can have several flags set, and mirroring runs the card send hooks
        /// again.
        /// </summary>
        private static void DecodeServiceReceiveFromCardNonQuestion(CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.BridgeToClientByService == true)))
            {
                SendToClient(null, packet);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.ToConfigFileByService == true)))
            {
                WriteToConfigFile(packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData, MustSqlConfigUpdate(packet));
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.ToLogFileByService == true)))
            {
                AddToLogFile(packet.m_strBinaryPacket, packet.m_TextPacket);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.ToRecordStructByService == true)))
            {
                AddToRecordStruct(device, packet.m_iIndexValue, packet.m_Subject.Name, packet.m_listData);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(null, device, false, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_NonQuestion" && d.MirrorToCard == true)))
            {
                SendToCard(device, packet);
            }
        }

        /// <summary>
        /// Handles a question from a card. With AnswerFromConfigFileByService the stored values go
        /// back to the card as a non-question packet, but only when their count equals the
        /// subject's data count. The bridge, log and specific function flags follow, each on its
        /// own.
        /// </summary>
        private static void DecodeServiceReceiveFromCardQuestion(CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_Question" && d.AnswerFromConfigFileByService == true)))
            {
                List<CDataStructure> listConfigData = new List<CDataStructure>();
                ReadFromConfigFile(device, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, ref listConfigData,
                    MustSqlConfigUpdate(packet));
                if (packet.m_Subject.DataList.Count == listConfigData.Count)
                {
                    CMsgPacket outputPacket = new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, packet.m_iCardJumper,
                                packet.m_iIndexValue, false, listConfigData, true);
                    SendToCard(device, outputPacket);
                }
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_Question" && d.BridgeToClientByService == true)))
            {
                SendToClient(null, packet);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_Question" && d.ToLogFileByService == true)))
            {
                AddToLogFile(packet.m_strBinaryPacket, packet.m_TextPacket);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Card_to_Service_Question" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(null, device, true, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
        }

        /// <summary>
        /// Applies the Client_to_Service_NonQuestion flags in order: forward to the card first,
        /// then run the specific function with the sending client, store in config, add to the call
        /// record, log the text only, and mirror to every client.
        /// </summary>
        private static void DecodeServiceReceiveFromClientNonQuestion(clsAcceptableClient client, CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.BridgeToCardByService == true)))
            {
                SendToCard(device, packet);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(client, device, false, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.ToConfigFileByService == true)))
            {
                WriteToConfigFile(packet.m_Subject.Name, Convert.ToUInt64(packet.m_iCardJumper), packet.m_iIndexValue, packet.m_listData, MustSqlConfigUpdate(packet));
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.ToRecordStructByService == true)))
            {
                AddToRecordStruct(device, packet.m_iIndexValue, packet.m_Subject.Name, packet.m_listData);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.ToLogFileByService == true)))
            {
                AddToLogFile(packet.m_TextPacket);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_NonQuestion" && d.MirrorToClient == true)))
            {
                SendToClient(null, packet);
            }
        }

        /// <summary>
        /// Handles a client question. It may be forwarded to the card, answered from config to the
        /// asking client with the same count check as card questions, and passed to the specific
        /// function with the question flag set.
        /// </summary>
        private static void DecodeServiceReceiveFromClientQuestion(clsAcceptableClient client, CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_Question" && d.BridgeToCardByService == true)))
            {
                SendToCard(device, packet);
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_Question" && d.AnswerFromConfigFileByService == true)))
            {
                List<CDataStructure> listConfigData = new List<CDataStructure>();
                ReadFromConfigFile(device, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, ref listConfigData, MustSqlConfigUpdate(packet));
                if (packet.m_Subject.DataList.Count == listConfigData.Count)
                {
                    CMsgPacket outputPacket = new CMsgPacket((!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null), CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.Card2Service,
                                CMainControl.Mc._XmlGroupSubject.GroupList, packet.m_Group.Code.Value, packet.m_Subject.Code, packet.m_iCardJumper,
                                packet.m_iIndexValue, false, listConfigData, true);
                    SendToClient(client, outputPacket);
                }
            }
            if (packet.m_Subject.ServiceReceiveFunctionsList.Any(d => (d.Name == "Client_to_Service_Question" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(client, device, true, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
        }

        /// <summary>
        /// Runs before a non-question packet is written to a card. It may mirror the packet to
        /// every client, log it with its binary form, and run its specific function with no client.
        /// </summary>
        private static void DecodeServiceSendToCardNonQuestion(CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Card_NonQuestion" && d.MirrorToClient == true)))
            {
                SendToClient(null, packet);
            }
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Card_NonQuestion" && d.ToLogFileByService == true)))
            {
                AddToLogFile(packet.m_strBinaryPacket, packet.m_TextPacket);
            }
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Card_NonQuestion" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(null, device, false, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
        }

        /// <summary>
        /// For questions sent to a card, only the specific function flag applies.
        /// </summary>
        private static void DecodeServiceSendToCardQuestion(CDevice device, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Card_Question" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(null, device, true, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
        }

        /// <summary>
        /// Runs after a non-question packet has gone to a client. It may run the specific function
        /// with that client but no device, so device cases only log, and may store the packet's
        /// values in config.
        /// </summary>
        private static void DecodeServiceSendToClientNonQuestion(clsAcceptableClient client, CMsgPacket packet)
        {
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Client_NonQuestion" && d.RunSpecificFunctionByService == true)))
            {
                RunSpecificFunction(client, null, false, packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData);
            }
            if (packet.m_Subject.ServiceSendFunctionsList.Any(d => (d.Name == "Service_to_Client_NonQuestion" && d.ToConfigFileByService == true)))
            {
                WriteToConfigFile(packet.m_Subject.Name, packet.m_iCardJumper, packet.m_iIndexValue, packet.m_listData, MustSqlConfigUpdate(packet));
            }
        }
    }
}
