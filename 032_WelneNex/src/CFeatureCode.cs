/*
 * Parses a star-separated feature code into a direction, password, subject code, data values and
 * an index, checks it against a stored password and the subject definitions, and turns it into one
 * or more message packets. DecodeFeatureCodeNumber must run first, because it fills the public
 * fields that Process reads. Process then compares the password, resolves the group and subject,
 * builds named data entries and hands off to the all-index or single-index builder. Those builders
 * pick target devices and indexes from the subject's index name, and SendPacket routes each packet
 * in the decoded direction. The password lives in a current-user registry subkey, and a default is
 * written there when the subkey is missing.
 */
using LanriLio;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;

namespace WelneNex
{
    /// <summary>
    /// Holds one decoded feature code: an instance is filled by DecodeFeatureCodeNumber and then
    /// consumed by Process.
    /// </summary>
    class CFeatureCode
    {
        /// <summary>
        /// Group searched in Process. The decoder never sets it, so each code targets this group
        /// unless a caller assigns the public field.
        /// </summary>
        public int m_iGroupCode = CTFConst.m_GroupCode_TelsaRecorder;
        /// <summary>
        /// One of the four direction constants below, chosen by the second part of the code. It
        /// stays 0, the card-to-service value, until a code is decoded.
        /// </summary>
        public int m_iType;
        /// <summary>
        /// Compared as an ordinal string with the registry password in Process. It is null until a
        /// code is decoded, which makes Process reject the code.
        /// </summary>
        public string m_strPassword;

        /// <summary>
        /// Holds m_cAllIndexes, m_cCurrentIndex or an explicit index taken from the last part of
        /// the code.
        /// </summary>
        public int m_iIndex;
        public int m_iSubjectCode;
        /// <summary>
        /// Decoded data values in code order. Entry i is paired with the subject's i-th data
        /// definition in CreateDataList.
        /// </summary>
        public List<int> m_listDataValue = new List<int>();

        /// <summary>
        /// Each direction value equals the digit accepted in the second part of the code, so "2"
        /// selects client to service.
        /// </summary>
        const int m_cCardToService = 0;
        const int m_cServiceToCard = 1;
        const int m_cClientToService = 2;
        const int m_cServiceToClient = 3;

        /// <summary>
        /// Negative sentinels for m_iIndex. A last part of "-1#" or "-2#" parses through
        /// Convert.ToInt32 to these same values and is then treated as all indexes or the current
        /// index.
        /// </summary>
        public const int m_cAllIndexes = -1;
        public const int m_cCurrentIndex = -2;

        

        /// <summary>
        /// Fills the fields from a code such as "*1*pw*12*5*7*3#", which splits into "", "1", "pw",
        /// "12", "5", "7" and "3#". The first part is ignored, giving direction 1, password pw,
        /// subject 12, data 5 and 7, and index 3. It returns false at the first bad part and leaves
        /// fields set by earlier steps in place; a true result means every part parsed.
        /// </summary>
        public bool DecodeFeatureCodeNumber(string strNumber)
        {
            CMainControl.AddReportLog("FeatureCode : " + strNumber);

            // Five parts is the smallest valid code, as in "*0*pw*12*#": no data values and an
            // empty index part, which means all indexes.
            string[] strParts = strNumber.Split('*');
            if (strParts.Length < 5)
            {
                CMainControl.AddErrorLog("Not correct format : " + strNumber);
                return false;
            }
            // Only the exact strings "0" to "3" are accepted; " 1" or "01" fall through to the
            // error branch.
            if (strParts[1] == "0")
            {
                m_iType = m_cCardToService;
                CMainControl.AddReportLog(strParts[1] + " > Type : CardToService");
            }
            else if (strParts[1] == "1")
            {
                m_iType = m_cServiceToCard;
                CMainControl.AddReportLog(strParts[1] + " > Type : ServiceToCard");
            }
            else if (strParts[1] == "2")
            {
                m_iType = m_cClientToService;
                CMainControl.AddReportLog(strParts[1] + " > Type : ClientToService");
            }
            else if (strParts[1] == "3")
            {
                m_iType = m_cServiceToClient;
                CMainControl.AddReportLog(strParts[1] + " > Type : ServiceToClient");
            }
            else
            {
                // An unknown direction stops decoding before the password or subject is read, so
                // those fields keep their earlier values.
                CMainControl.AddErrorLog(strParts[1] + " > Type : Error");
                return false;
            }
            try
            {
                // Index 2 exists once the length check has passed. The password is taken as raw
                // text with no format check and may be empty.
                m_strPassword = strParts[2];
                CMainControl.AddReportLog("Password : received");
            }
            catch (System.Exception ex)
            {
                CMainControl.AddExceptionLog("Password : Error, " + ex.Message);
                return false;
            }
            try
            {
                // Convert.ToInt32 throws FormatException for text that is not an integer and
                // OverflowException for values outside the int range; both end in the catch with a
                // false result. A leading sign is accepted, so "-3" gives -3.
                m_iSubjectCode = System.Convert.ToInt32(strParts[3]);
                CMainControl.AddReportLog("SubjectCode : " + strParts[3]);
            }
            catch (System.Exception ex)
            {
                CMainControl.AddExceptionLog("SubjectCode : Error, " + ex.Message);
                return false;
            }
            // Data parts run from index 4 up to but not including the last part, so a 7-part code
            // yields data from parts 4 and 5. Values are appended without clearing the list, so
            // each code needs a fresh instance for its data to start at position 0.
            for (int i = 4; i < strParts.Length - 1; i++)
            {
                try
                {
                    m_listDataValue.Add(System.Convert.ToInt32(strParts[i]));
                    CMainControl.AddReportLog("Data " + (i - 4).ToString() + " : " + strParts[i]);
                }
                catch (System.Exception ex)
                {
                    // Values added before the bad part stay in the list after this false return.
                    CMainControl.AddExceptionLog("Data : Error, " + ex.Message);
                    return false;
                }
            }
            try
            {
                // Replace removes every '#' in the last part, not only a trailing one, so "3#"
                // gives "3" and "#" gives the empty string.
                string strIndex = strParts[strParts.Length - 1].Replace("#", "");
                // An empty index part means every index and "0" means the caller's current index,
                // so an explicit index 0 cannot be expressed.
                if (strIndex == "")
                {
                    m_iIndex = m_cAllIndexes;
                    CMainControl.AddReportLog("Index : For all indexes");
                }
                else if (strIndex == "0")
                {
                    m_iIndex = m_cCurrentIndex;
                    CMainControl.AddReportLog("Index : For current index");
                }
                else
                {
                    m_iIndex = System.Convert.ToInt32(strIndex);
                    // The log shows the raw last part, including any '#'.
                    CMainControl.AddReportLog("Index : " + strParts[strParts.Length - 1]);
                }
            }
            catch (System.Exception ex)
            {
                // Reached when the index part is not empty, not "0" and not a valid integer, as in
                // "3x#".
                CMainControl.AddExceptionLog("Index : Error, " + ex.Message);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Validates the decoded code against the registry password and the group and subject
        /// definitions, then builds and sends packets. iCardJumper picks the device for the
        /// per-device index kinds, and iCurrentIndex is used only in the current-index case. A true
        /// result means validation passed, not that a packet was sent: an unmatched device or index
        /// name sends nothing.
        /// </summary>
        public bool Process(ulong iCardJumper, int iCurrentIndex)
        {
            // The read may write a default password to the registry when the subkey is missing, so
            // the first call on a machine creates that subkey.
            string strPassword = ReadPasswordFromRegistry();
            if (strPassword != m_strPassword)
            {
                CMainControl.AddErrorLog("The password of Fearture cod is not valid");
                return false;
            }
            // Groups come from the shared definitions on CMainControl.Mc, and the first group with
            // a matching code is used.
            CXmlStructure.GroupModel group = CMainControl.Mc._XmlGroupSubject.GroupList
                .FirstOrDefault(d => d.Code.Value == m_iGroupCode);

            if (group == null)
            {
                CMainControl.AddErrorLog("The group code of Fearture code is not valid");
                return false;
            }
            // Only subjects inside the matched group are searched, so the same subject code in
            // another group is not found.
            CXmlStructure.SubjectModel subject = group.SubjectList
                .FirstOrDefault(d => d.Code == m_iSubjectCode);
            if (subject == null)
            {
                CMainControl.AddErrorLog("The subject code of Fearture code is not valid");
                return false;
            }
            // Fewer data values than definitions is accepted and fills only the first definitions.
            // More values than definitions, or no definition list at all, rejects the code. This
            // check keeps the positional indexing in CreateDataList in range.
            if (subject.DataList == null || m_listDataValue.Count > subject.DataList.Count)
            {
                CMainControl.AddErrorLog("The data count of Fearture code is not valid");
                return false;
            }
            //--------------------------------

            List<CDataStructure> dataList = new List<CDataStructure>();
            // The same data list instance is shared by every packet built below.
            dataList = CreateDataList(subject);

            // With iCurrentIndex 4, the current-index branch passes 5, which a channel kind sends
            // as 4 while a buffer kind sends 5.
            if (m_iIndex == m_cAllIndexes)
            {
                // for all indexes
                CreatePacketForAllIndex(subject.Index.Name, iCardJumper, dataList);
            }
            else if (m_iIndex == m_cCurrentIndex)
            {
                // for current index, which is 0-based: the index of the code is 1-based
                CreatePacketForIndex(subject.Index.Name, iCardJumper, iCurrentIndex + 1, dataList);
            }
            else
            {
                // for desired index
                CreatePacketForIndex(subject.Index.Name, iCardJumper, m_iIndex, dataList);
            }
            return true;
        }

        /// <summary>
        /// Pairs each decoded value with the subject's data definition at the same position. If the
        /// definition lists valid values, the one whose Value text equals the number's decimal text
        /// supplies a display name; otherwise the name is empty. For example, 5 matches a valid
        /// entry whose Value is "5" but not one whose Value is "05". It relies on Process having
        /// checked that there are at least as many definitions as values.
        /// </summary>
        private List<CDataStructure> CreateDataList(CXmlStructure.SubjectModel subject)
        {
            List<CDataStructure> dataList = new List<CDataStructure>();
            for (int i = 0; i < m_listDataValue.Count; i++)
            {
                string strValidDataName = "";
                if (subject.DataList[i].ValidDataList.Count > 0)
                {
                    CXmlStructure.ValidDataModel validData = subject.DataList[i].ValidDataList
                        .FirstOrDefault(d => d.Value == m_listDataValue[i].ToString());
                    if (validData != null)
                        strValidDataName = validData.Name;
                }

                dataList.Add(new CDataStructure(subject.DataList[i].Name,
                    m_listDataValue[i].ToString(), strValidDataName, null));

            }
            return dataList;
        }
        /// <summary>
        /// Routes a packet by the decoded direction. Card-to-service and client-to-service go to
        /// the receive-from-card and receive-from-client handlers, while service-to-card and
        /// service-to-client go to the send handlers. The device argument is not passed for
        /// service-to-client, and it is null for Service index packets. Any other m_iType value
        /// sends nothing.
        /// </summary>
        private void SendPacket(CMsgPacket packet, CDevice device)
        {
            if (m_iType == m_cCardToService)
            {
                // The flag the card handler may set through ref is not read afterwards.
                bool bSkipBufferResponse = false;
                CPacketFunction.ReceiveFromCard(device, packet, ref bSkipBufferResponse);

            }
            else if (m_iType == m_cServiceToCard)
            {
                CPacketFunction.SendToCard(device, packet);

            }
            else if (m_iType == m_cClientToService)
            {
                CPacketFunction.ReceiveFromClient(device, null, packet);

            }
            else if (m_iType == m_cServiceToClient)
            {
                CPacketFunction.SendToClient(null, packet);

            }
        }

        /// <summary>
        /// Builds packets covering every index of the subject's index kind. Service sends one
        /// packet with card jumper ulong.MaxValue and index m_cAllIndexes. Card sends one per
        /// listed device, with that device's card jumper, and ignores iCardJumper. The channel and
        /// buffer kinds find the device whose card jumper equals iCardJumper and send one packet
        /// per entry of the matching list. E1Address, E1Page and unlisted names send nothing.
        /// </summary>
        private void CreatePacketForAllIndex(string strIndexName, ulong iCardJumper, List<CDataStructure> listData)
        {
            CMsgPacket packet;
            switch (strIndexName)
            {
                case "Service":
                    // The log argument is null while CMainControl.m_bStopLog is set, so packet
                    // logging follows that flag; every packet below uses the same rule.
                    packet = new CMsgPacket(
                            CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                            CMsgPacket.eTypeProject.TelsaRecorder,
                            CMsgPacket.eTypeProject.TelsaRecorder,
                            CMainControl.Mc._XmlGroupSubject.GroupList,
                            m_iGroupCode,
                            m_iSubjectCode,
                            ulong.MaxValue,
                            m_cAllIndexes,
                            false,
                            listData,
                            true);
                    // Service packets are sent with no device.
                    SendPacket(packet, null);
                    break;
                case "Card":
                    List<CDevice> listDevice =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    // An empty device list sends nothing. Each device gets its own packet with its
                    // own card jumper, but all the packets share listData.
                    for (int i = 0; i < listDevice.Count; i++)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                listDevice[i].DeviceInfo.CardJumper_UInt64,
                                m_cAllIndexes,
                                false,
                                listData,
                                true);
                        SendPacket(packet, listDevice[i]);
                    }
                    break;

                case "Channel":
                    List<CDevice> listDevice1 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    // If no device has this card jumper, nothing is sent and no error is logged.
                    CDevice device1 = listDevice1
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device1 != null)
                    {
                        // Each entry's ChannelIndex is passed as stored, without the 1-based shift
                        // applied to single indexes.
                        for (int i = 0; i < device1.DeviceInfo.ReadVoiceChannelList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device1.DeviceInfo.ReadVoiceChannelList[i].ChannelIndex,
                                    false,
                                listData,
                                    true);
                            // All packets for this device share the device object and listData;
                            // only the index differs.
                            SendPacket(packet, device1);
                        }
                    }
                    break;

                case "WriteVoiceChannel":
                    List<CDevice> listDevice2 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device2 = listDevice2
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device2 != null)
                    {
                        for (int i = 0; i < device2.DeviceInfo.WriteVoiceChannelList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device2.DeviceInfo.WriteVoiceChannelList[i].ChannelIndex,
                                    false,
                                listData,
                                    true);
                            SendPacket(packet, device2);
                        }
                    }
                    break;

                case "ReadDataChannel":
                    List<CDevice> listDevice3 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device3 = listDevice3
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device3 != null)
                    {
                        for (int i = 0; i < device3.DeviceInfo.ReadDataChannelList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device3.DeviceInfo.ReadDataChannelList[i].ChannelIndex,
                                    false,
                                    listData,
                                    true);
                            SendPacket(packet, device3);
                        }
                    }
                    break;

                case "WriteDataChannel":
                    List<CDevice> listDevice4 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device4 = listDevice4
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device4 != null)
                    {
                        for (int i = 0; i < device4.DeviceInfo.WriteDataChannelList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device4.DeviceInfo.WriteDataChannelList[i].ChannelIndex,
                                    false,
                                    listData,
                                    true);
                            SendPacket(packet, device4);
                        }
                    }
                    break;

                case "RdBuffer":
                    List<CDevice> listDevice5 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device5 = listDevice5
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device5 != null)
                    {
                        // Buffer kinds pass each entry's BufferIndex rather than a channel index.
                        for (int i = 0; i < device5.DeviceInfo.ReadBuffChList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device5.DeviceInfo.ReadBuffChList[i].BufferIndex,
                                    false,
                                    listData,
                                    true);
                            SendPacket(packet, device5);
                        }
                    }
                    break;

                case "WrBuffer":
                    List<CDevice> listDevice6 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device6 = listDevice6
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device6 != null)
                    {
                        for (int i = 0; i < device6.DeviceInfo.WriteBuffChannelList.Count; i++)
                        {
                            packet = new CMsgPacket(
                                    CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMsgPacket.eTypeProject.TelsaRecorder,
                                    CMainControl.Mc._XmlGroupSubject.GroupList,
                                    m_iGroupCode,
                                    m_iSubjectCode,
                                    iCardJumper,
                                    device6.DeviceInfo.WriteBuffChannelList[i].BufferIndex,
                                    false,
                                    listData,
                                    true);
                            SendPacket(packet, device6);
                        }
                    }
                    break;

                // E1Address and E1Page are matched but build no packet, the same result as an
                // unlisted name.
                case "E1Address":
                    break;

                case "E1Page":
                    break;
            }
        }
        /// <summary>
        /// Sends a single packet for one index. For the four channel kinds, the 1-based index from
        /// the code becomes 0-based, so 3 is sent as 2. Service, Card and the buffer kinds pass the
        /// index unchanged.
        /// </summary>
        private void CreatePacketForIndex(string strIndexName, ulong iCardJumper, int iIndex, List<CDataStructure> listData)
        {
            // Unlike the all-index Service case, this Service packet carries iCardJumper rather
            // than ulong.MaxValue.
            switch (strIndexName)
            {
                case "Service":
                    // packet is declared in this section but is scoped to the whole switch block,
                    // so the later sections assign this same variable; moving or removing this
                    // declaration breaks them.
                    CMsgPacket packet = new CMsgPacket(
                        CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                        CMsgPacket.eTypeProject.TelsaRecorder,
                        CMsgPacket.eTypeProject.TelsaRecorder,
                        CMainControl.Mc._XmlGroupSubject.GroupList,
                        m_iGroupCode,
                        m_iSubjectCode,
                        iCardJumper,
                        iIndex,
                        false,
                        listData,
                        true);
                    SendPacket(packet, null);
                    break;
                // Card sends only to the device whose card jumper equals iCardJumper, with the
                // index unchanged. No match sends nothing.
                case "Card":
                    List<CDevice> listDevice =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device = listDevice
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device);
                    }
                    break;

                case "Channel":
                    List<CDevice> listDevice1 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device1 = listDevice1
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device1 != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex - 1,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device1);
                    }
                    break;

                case "WriteVoiceChannel":
                    List<CDevice> listDevice2 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device2 = listDevice2
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device2 != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex - 1,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device2);
                    }
                    break;

                case "ReadDataChannel":
                    List<CDevice> listDevice3 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device3 = listDevice3
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device3 != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex - 1,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device3);
                    }
                    break;

                case "WriteDataChannel":
                    List<CDevice> listDevice4 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device4 = listDevice4
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device4 != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex - 1,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device4);
                    }
                    break;

                case "RdBuffer":
                    List<CDevice> listDevice5 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device5 = listDevice5
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device5 != null)
                    {
                        // Buffer kinds keep the index as given, so the current-index path sends
                        // iCurrentIndex + 1 here.
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device5);
                    }
                    break;

                case "WrBuffer":
                    List<CDevice> listDevice6 =
                            CMainControl.Mc._deviceController.GetDeviceList();
                    CDevice device6 = listDevice6
                        .FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == iCardJumper);
                    if (device6 != null)
                    {
                        packet = new CMsgPacket(
                                CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMsgPacket.eTypeProject.TelsaRecorder,
                                CMainControl.Mc._XmlGroupSubject.GroupList,
                                m_iGroupCode,
                                m_iSubjectCode,
                                iCardJumper,
                                iIndex,
                                false,
                                listData,
                                true);
                        SendPacket(packet, device6);
                    }
                    break;

                // No packet is built for E1Address or E1Page in single-index mode either.
                case "E1Address":
                    break;

                case "E1Page":
                    break;
            }
        }

        /// <summary>
        /// Opens the subkey under the current user's hive for writing, creating it if it is
        /// missing, then stores the password as a string value and replaces any earlier one.
        /// ReadPasswordFromRegistry also calls this to seed the default.
        /// </summary>
        public static void WritePasswordToRegistry(string strPassword)
        {

            Microsoft.Win32.RegistryKey key;
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\\TelsaHW64");
            key.SetValue("Password", strPassword);
            key.Close();
        }
        /// <summary>
        /// If the key is missing, the built-in default is written to the registry and returned. If
        /// the key exists but has no Password value, the built-in default is returned.
        /// </summary>
        private static string ReadPasswordFromRegistry()
        {
            string strPassword = "23007";
            // OpenSubKey opens the key read-only and returns null when the subkey does not exist,
            // which selects the seeding branch.
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\TelsaHW64");
            if (key != null)
            {
                // GetValue returns the stored object, so ToString turns a numeric value into its
                // decimal text. Process compares against that text.
                strPassword = key.GetValue("Password", strPassword).ToString();
                key.Close();
            }
            else
            {
                WritePasswordToRegistry(strPassword);
            }
            return strPassword;
        }
    }
}
