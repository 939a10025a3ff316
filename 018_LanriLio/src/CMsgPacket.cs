/*
 * Represents one device message and converts it between three forms: a pipe-separated text line, a
 * byte array, and a list of CDataStructure fields. The layout comes from group and subject
 * definitions loaded from an XML description. Each constructor fills the header (group, subject,
 * card jumper, index, question flag) from its source. It then derives the other forms through
 * GetTextMessage, GetBinaryMessage, ConvertStringToDataList or ConvertBinaryArrayToDataList, which
 * all walk the subject's DataList in order, so field order, DataTypeSize and IsVariable fix the
 * layout. Two further constructors join the field bytes of split or series packets and decode them
 * only once the joined payload is judged complete. The constructors catch errors and report them
 * through m_bValid instead of throwing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using ZendeZa;
using Generals.Models;

namespace LanriLio
{
    public class CMsgPacket
    {
        /// <summary>
        /// Identifies which side created or sent a packet, for log lines only. None and Client are
        /// aliases that share the values of eNotImportant and eClient. Only eCard, eServer and
        /// eClient get their own label in GetProjectString.
        /// </summary>
        public enum eTypeProject { eNotImportant, eCard, eServer, eClient,
            None = eNotImportant, Client = eClient, Card2Service, Service2Card, Self, TelsaRecorder, Crystal, TsHW, CenterOne, MSITelsaTelephoneC };
        
        private static readonly object _lock = new object();
        /// <summary>
        /// Definitions this packet was resolved against. The lookup helpers return null when
        /// nothing matches. The next access to m_Group.SubjectList or m_Subject.Index then throws,
        /// and the constructor's catch marks the packet invalid.
        /// </summary>
        public CXmlStructure.GroupModel m_Group = new CXmlStructure.GroupModel();
        public CXmlStructure.SubjectModel m_Subject = new CXmlStructure.SubjectModel();
        /// <summary>
        /// Sentinel for "no card given". Text output prints it as "-", and a "-" or empty card
        /// value in text maps back to it.
        /// </summary>
        public const ulong m_iCardJumperInit = 0xffffffffffffffff;
        /// <summary>
        /// Card address. Besides real values it can hold m_iCardJumperInit (unset) or m_iAll. The
        /// binary form never carries it, so the binary constructor takes it from the caller.
        /// </summary>
        public ulong m_iCardJumper;
        /// <summary>
        /// Sentinel for "no index". GetTextMessage prints it as "-".
        /// </summary>
        public const int m_iIndexInit = -1;
        /// <summary>
        /// Marker meaning "all", used for both card and index. It is printed and parsed as "All"
        /// and is exempt from the one-based channel adjustment in the text constructor.
        /// </summary>
        public const int m_iAll = 254;
        /// <summary>
        /// Zero-based index such as a channel. For subjects not indexed by Card or Service it
        /// travels as the last byte of the binary form.
        /// </summary>
        public int m_iIndexValue = m_iIndexInit;
        /// <summary>
        /// Decoded field values in DataList order. A variable field adds one entry per element,
        /// each carrying the field's name, and the encoders rely on that grouping by name.
        /// </summary>
        public List<CDataStructure> m_listData = new List<CDataStructure>();

        /// <summary>
        /// Cleared by any constructor error or by a failed field encoding in
        /// ConvertDataListToBinaryList. GetTextMessage produces nothing while this is false.
        /// </summary>
        public bool m_bValid = true;
        /// <summary>
        /// A question carries no field data: its text ends in "?" and the subject byte of its
        /// binary form has the top bit (0x80) set.
        /// </summary>
        public bool m_bIsQuestion = false;
        public string m_TextPacket = "";
        /// <summary>
        /// Wire form: group code byte, subject byte, encoded fields, then one index byte unless the
        /// subject is indexed by Card or Service.
        /// </summary>
        public byte[] m_BinaryPacket;
        /// <summary>
        /// Hex text of m_BinaryPacket, made by the ToHexStr extension.
        /// </summary>
        public string m_strBinaryPacket = "";
        /// <summary>
        /// Field bytes only, with the group, subject and trailing index bytes left out. The split
        /// and series constructors join these lists and CheckMustBeDecoded measures them.
        /// </summary>
        public List<byte> m_listBinaryData = new List<byte>();

        /// <summary>
        /// Leaves every field at its initializer, so m_iCardJumper is 0, m_BinaryPacket is null and
        /// both texts are empty.
        /// </summary>
        public CMsgPacket()
        { }
        //----------------------------------------------------------------------------------------------------------
        public string GetProjectString(eTypeProject t)
        {
            switch (t)
            {
                case eTypeProject.eCard:
                    return "Card";
                case eTypeProject.eServer:
                    return "Server";
                case eTypeProject.eClient:
                    return "Client";
                default:
                    return "Non";
            }
        }
        //----------------------------------------------------------------------------------------------------------
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, CMsgPacket packet)
        {
            try
            {
                // A null log is allowed: every log call in this class checks for null first, and
                // logging is the only use of the creator and sender values.
                if(log != null)
                    log.AddReportLog(((eCreator == eTypeProject.eNotImportant) ? "" : GetProjectString(eCreator)) + " create__ TextPacket: " + packet.m_TextPacket + ", It is sent by " + GetProjectString(eRefrence), 1, 3);
                m_Group = packet.m_Group;
                m_Subject = packet.m_Subject;
                m_iCardJumper = packet.m_iCardJumper;
                m_iIndexValue = packet.m_iIndexValue;
                m_bIsQuestion = packet.m_bIsQuestion;
                m_listData = packet.m_listData;
                m_TextPacket = packet.m_TextPacket;
                m_BinaryPacket = packet.m_BinaryPacket;
                m_strBinaryPacket = packet.m_strBinaryPacket;
                m_bValid = packet.m_bValid;
            }
            catch
            {
                // A null packet ends up here, because its fields are read either for the log line
                // or in the first assignment.
                m_bValid = false;
            }
        }
        //----------------------------------------------------------------------------------------------------------
        /*
         * Create CPacket with bDataMustInclude
         */
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, List<CXmlStructure.GroupModel> listGroup, int iGroupCode, int iSubjectCode,
            ulong iCardJumper, int iIndexValue, bool bIsQuestion, List<CDataStructure> listData, bool bDataMustInclude = true)
        {
            // Builds a packet from codes and ready-made fields. It looks up the group and the
            // subject by code, stores the header and fields, then renders the text form and the
            // binary form from them. With bDataMustInclude false, the field values are left out of
            // both outputs. listData is stored by reference and must hold entries in DataList
            // order, with variable-field elements next to each other.
            string strTmp = "";

            try
            {
                // Builds a summary for the log line, preferring each field's symbolic name. For
                // example, fields Mode (value name On) and Rate (value 25, no name) give "Mode:On,
                // Rate:25".
                foreach (CDataStructure data in listData)
                {
                    if (strTmp.Length > 0)
                        strTmp += ", ";

                    strTmp += data.m_strName + ":" + ((data.m_strValueName.Length == 0) ? data.m_strValue : data.m_strValueName);
                }

                if (log != null)
                    log.AddReportLog(String.Format("{0} create__ Message GroupCode: {1}, SubjectCode = {2}, CardJumper = {3}, IndexValue = {4}, IsQuestion = {5}, Data = {6}, It is sent by {7}",
                                ((eCreator == eTypeProject.eNotImportant) ? "" : GetProjectString(eCreator)), iGroupCode, iSubjectCode, CGeneral.ConvertToHex(iCardJumper), iIndexValue, bIsQuestion.ToString(), strTmp, GetProjectString(eRefrence)), 1, 3);
                // Set before the conversions because GetTextMessage returns an empty string unless
                // m_bValid is true.
                m_bValid = true;

                m_Group = GetXmlGroup(log, listGroup, iGroupCode);//--- Get the group object 
                // An unknown group code leaves m_Group null, so this line throws and the catch
                // marks the packet invalid. An unknown subject code fails in the same way inside
                // GetTextMessage.
                m_Subject = GetXmlSubject(log, m_Group.SubjectList, iSubjectCode);//--- Get the subject object 
                //-----------------------------------
                m_iCardJumper = iCardJumper;
                m_iIndexValue = iIndexValue;
                m_bIsQuestion = bIsQuestion;
                m_listData = listData;
                // Text is rendered before binary. A field that fails to encode later clears
                // m_bValid but leaves the already built text in place.
                m_TextPacket = GetTextMessage(log, bDataMustInclude);
                m_BinaryPacket = GetBinaryMessage(log, bDataMustInclude);
                m_strBinaryPacket = m_BinaryPacket.ToHexStr();
            }
            catch
            {
                m_bValid = false;
            }
        }//------------------------------------------------------------------------------------------------------------
        /*
        * Create CPacket from Text, It will be update CardJumper, IndexValue, bIsQuestion, m_listData, bDataMustInclude
        * TextMessage : GeneralMessage, for instance: SetCap coder:35fps:1280:724 : Video:xxx | VideoCoder:xxx | Width:xxx | Height:xxx | BitRate:xxx
        */
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, List<CXmlStructure.GroupModel> listGroup, string strPacket, bool bDataMsutInclude = true)
        {
            // Parses text shaped as "Card:<jumper> | <IndexName>:<index> | <Group> | <Subject> |
            // <data or ?>". The first four pipe-separated parts are the header and everything from
            // the fifth part on is data. For example, "Card:- | Channel:3 | G | S | ?" gives an
            // unset card, index 2 and a question. After parsing, the binary form is rebuilt from
            // the parsed values, so the text and binary forms agree.
            try
            {
                if(log != null)
                    log.AddReportLog(((eCreator == eTypeProject.eNotImportant) ? "" : GetProjectString(eCreator)) + " create__ TextMessage: " + strPacket + ", It is sent by " + GetProjectString(eRefrence), 1, 3);
                m_bValid = true;
                // A single trailing "." is dropped before splitting, and m_TextPacket keeps the
                // text without it.
                string tmpPacket = strPacket;
                //-----
                if (tmpPacket.EndsWith("."))
                    tmpPacket = tmpPacket.Remove(tmpPacket.Length - 1, 1);
                m_TextPacket = tmpPacket;
                string[] arrData = tmpPacket.Split('|');
                // Fewer than five parts cannot hold the four header parts plus a data or question
                // part, so the packet is rejected and logged.
                if (arrData.Length >= 5)
                {
                    string strGroupName = arrData[2].Trim();
                    // Group and subject are found by their trimmed names, with an exact,
                    // case-sensitive match.
                    m_Group = GetXmlGroup(log, listGroup,strGroupName);

                    string strSubjectName = arrData[3].Trim();
                    m_Subject = GetXmlSubject(log, m_Group.SubjectList, strSubjectName);
                    //--- check if string = substitude
                    if (strPacket.Contains("xxx"))
                    {
                        this.m_bValid = false;
                        return;
                    }
                    // Each header part must split on ':' into exactly two pieces, so a value that
                    // itself contains ':' is rejected.
                    string[] arrCardJumper = arrData[0].Trim().Split(':');
                    if (arrCardJumper.Length != 2)
                    {
                        this.m_bValid = false;
                        return;
                    }
                    
                    // "-" or empty means unset, "All" maps to m_iAll, and any other value goes
                    // through CGeneral.ConvertToUInt64. The label before ':' is not checked.
                    m_iCardJumper = ((arrCardJumper[1] == "-") || (arrCardJumper[1] == "")) ? 
                                        m_iCardJumperInit : 
                                            (arrCardJumper[1].Trim() == "All") ? m_iAll: CGeneral.ConvertToUInt64(arrCardJumper[1]);
                    
                    string[] arrIndexValue = arrData[1].Trim().Split(':');
                    if (arrIndexValue.Length != 2)
                    {
                        this.m_bValid  = false;
                        return;
                    }
                    // Same rule as the card part, except that a number is parsed as decimal Int32.
                    // The label text is ignored, since the subject definition decides what kind of
                    // index this is.
                    m_iIndexValue = ((arrIndexValue[1] == "-") || (arrIndexValue[1] == ""))? 
                                        m_iIndexInit : ((arrIndexValue[1].Trim() == "All") ? m_iAll : System.Convert.ToInt32(arrIndexValue[1]));
                    // Channel-type indexes are one-based in text and zero-based inside the packet.
                    // For example, "Channel:3" is stored as 2, and GetTextMessage adds the 1 back
                    // when printing.
                    if ((m_iIndexValue != m_iAll ) && 
                        ((m_Subject.Index.Name == "Channel")||
                        (m_Subject.Index.Name == "ReadDataChannel") ||
                        (m_Subject.Index.Name == "WriteVoiceChannel") ||
                        (m_Subject.Index.Name == "WriteDataChannel")))
                    {
                                m_iIndexValue--;
                    }
                    //--- Check if it is Question
                    // CMD 10023 (SetCapCoder) has two diffrence question 
                    if ((arrData.Length == 5) && (arrData[4].Trim().ToLower() == "?"))
                    {
                            m_bIsQuestion = true;
                    }
                    else
                    {
                        m_bIsQuestion = false;
                        //---Create DataList from Text =String[4] (All Data)
                        if(bDataMsutInclude)
                        {
                            // An empty fifth part leaves m_listData as its initial empty list, and
                            // the binary form then gets no field bytes for the non-question case.
                            if(arrData[4].Trim().Length != 0)
                            {
                                // Takes one text part per defined field, starting at the fifth
                                // part. If there are fewer parts than fields, this throws and the
                                // packet becomes invalid.
                                List<String> listStringData = new List<string>();
                                int l = 0;
                                for (; l < m_Subject.DataList.Count; l++)
                                {
                                    listStringData.Add(arrData[l + 4].Trim());
                                }
                                //--- Handle data, if it contains BitField: => m_Subject.DataList.Count has Problem.
                                // * for instance: Behavior: LogoColor,LogoPosition,DrawLogo,DrawAspectRatio,DrawCentreLine,TextColor,TextPositionX, TextPositionY,DrawTime,DrawMode
                                // Drawbehavior     0x3f |       Unknown |     Unknown |       Unknown |  1 (Yes) |    1 (Yes) |    1 (Yes) |     1 (Yes) |   1 (Yes)             |   1 (Yes)
                                // Text:(Unknown) |     Unknown |     0 |(Short logo)
                                for (int t = l + 4; t < arrData.Length; t++)
                                {
                                    if (t == l + 4)
                                        listStringData[l - 1] += " ";

                                    listStringData[l - 1] += '|' + arrData[t];
                                }
                                // Turns each "Name: value" text into entries and resolves symbolic
                                // value names to their values through the definitions.
                                m_listData = ConvertStringToDataList(log, m_Subject.Name, m_Subject.DataList, listStringData);
                            }
                        }
                        //---
                    }
                    //---
                    m_BinaryPacket = GetBinaryMessage(log, bDataMsutInclude);
                    if (m_BinaryPacket != null)
                    {
                        m_strBinaryPacket = m_BinaryPacket.ToHexStr();
                    }
                    //---
                }
                else
                {
                    // Logged with the text after the trailing "." was removed.
                    m_bValid = false;
                    if(log != null)
                        log.AddErrorLog("Invalid TextPacket : " + m_TextPacket, 1, 3);
                }
            }
            catch
            {
                // Covers null arguments, unknown group or subject names, and number formats that
                // cannot be parsed.
                m_bValid = false;
            }
        }
        //----------------------------------------------------------------------------------------------------------
        /*
         * Create CPacket from Binary, It will be update m_listData, bMustbeDecode
         */
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, List<CXmlStructure.GroupModel> listGroup, byte[] binaryPacket, ulong iCardJumper,  ref bool bMustbeDecode, bool bDataMustInclude = true)
        {
            try
            {
                // Decodes bytes laid out as: group code, subject code (top bit set for a
                // question), field bytes, and an index byte unless the subject is indexed by Card
                // or Service. bMustbeDecode reports whether the field bytes form a complete
                // payload. Fields are decoded only in that case and only for non-questions;
                // otherwise just the header is filled and the field bytes stay in m_listBinaryData
                // for joining with later packets.
                m_bValid = true;
                m_BinaryPacket = binaryPacket;
                m_strBinaryPacket = m_BinaryPacket.ToHexStr();
                // A one-byte packet passes this check but fails when the subject byte is read,
                // which lands in the catch.
                if (binaryPacket.Length >= 1)
                {
                    int iIndex = 0;
                    //----------
                    int iGroupCode = 0;
                    iGroupCode = binaryPacket[iIndex];
                    iIndex++;

                    m_Group = GetXmlGroup(log, listGroup, iGroupCode);
                    //---
                    int iSubjectCode;
                    // Tests the top bit by formatting the byte as 8 binary digits. For 0x85 the
                    // text is "10000101", so the subject code is 0x05 and the packet is a
                    // question.
                    string strTemp = Convert.ToString(binaryPacket[iIndex], 2).PadLeft(8, '0');
                    if (strTemp[0] == '1')
                    {
                        iSubjectCode = binaryPacket[iIndex] - 0x80;
                        m_bIsQuestion = true;
                    }
                    else
                    {
                        iSubjectCode = binaryPacket[iIndex];
                        m_bIsQuestion = false;
                    }
                    iIndex++;

                    m_Subject = GetXmlSubject(log, m_Group.SubjectList, iSubjectCode);
                    //---
                    int iStartOfByteIndex = iIndex;
                    // Field bytes run from offset 2 to the end, leaving out the last byte when it
                    // is an index. For example, a 6-byte packet with an index byte yields field
                    // bytes at offsets 2, 3 and 4.
                    int iEndOfByteIndex = ((m_Subject.Index.Name != "Card") && (m_Subject.Index.Name != "Service")) ? binaryPacket.Length - 2 : binaryPacket.Length - 1;
                    for (int i = iStartOfByteIndex; i <= iEndOfByteIndex; i++)
                    {
                        m_listBinaryData.Add(binaryPacket[i]);
                    }
                    //---
                    if ((m_Subject.Index.Name != "Card") && (m_Subject.Index.Name != "Service"))
                    {
                        if (binaryPacket.Length >= 2)
                        {
                            // The trailing byte is kept as the zero-based index, with no one-based
                            // adjustment as in the text path.
                            m_iIndexValue = binaryPacket[binaryPacket.Length - 1];

                        }
                    }
                    //---
                    m_iCardJumper = iCardJumper;
                    //---
                    bMustbeDecode = CheckMustBeDecoded();
                    // Question packets carry no field bytes, so only complete non-question
                    // payloads are decoded into m_listData.
                    if (bMustbeDecode && !m_bIsQuestion )
                    {
                        m_listData = ConvertBinaryArrayToDataList(log, m_Subject.Name, m_Subject.DataList, m_listBinaryData);
                    }
                    //---update text
                    bool bSave = m_bValid;
                    // With bMustbeDecode false, the text holds only the header parts, ending after
                    // the subject name.
                    m_TextPacket = GetTextMessage(log, bMustbeDecode);
                    m_bValid = bSave;
                }
                else
                {
                    m_bValid = false;
                    if(log != null)
                        log.AddErrorLog("Invalid BinaryPacket: " + m_strBinaryPacket, 1, 3);
                }
            }
            catch
            {
                m_bValid = false;
            }
        }
        //---------------------------------------------------------------------------------------------------------
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, CMsgPacket splitablePacket1, List<byte> listBinaryDataArrayOfPacket2, ref bool bMustBeDecode)
        {
            // Joins the field bytes of a first split packet with the raw field bytes of a second,
            // taking the header from the first. If the payload is incomplete, bMustBeDecode is
            // false, m_TextPacket stays empty, m_BinaryPacket stays null and m_bValid stays true.
            // The caller can then feed the result back in as splitablePacket1 with the next piece.
            try
            {
                m_listData.Clear();
                m_Group = splitablePacket1.m_Group;
                m_Subject = splitablePacket1.m_Subject;
                m_iCardJumper = splitablePacket1.m_iCardJumper;
                m_iIndexValue = splitablePacket1.m_iIndexValue;
                m_bIsQuestion = splitablePacket1.m_bIsQuestion;
                //---
                for (int i = 0; i < splitablePacket1.m_listBinaryData.Count; i++)
                {
                    m_listBinaryData.Add(splitablePacket1.m_listBinaryData[i]);
                }
                for (int i = 0; i < listBinaryDataArrayOfPacket2.Count; i++)
                {
                    m_listBinaryData.Add(listBinaryDataArrayOfPacket2[i]);
                }
                //---
                int iTotalData = 0;
                // The payload counts as complete only when its length equals the sum of
                // DataTypeSize over all fields. For example, sizes 2 and 4 need exactly 6 bytes; 5
                // or 7 bytes leave the packet undecoded.
                for (int i = 0; i < m_Subject.DataList.Count; i++)
                {
                    iTotalData += m_Subject.DataList[i].DataTypeSize;
                }
                bMustBeDecode = (iTotalData == m_listBinaryData.Count());
                //---
                if (bMustBeDecode)
                {
                    // Once the data is decoded, the text and binary forms are rebuilt from the
                    // fields rather than copied from the pieces.
                    m_listData = ConvertBinaryArrayToDataList(log, m_Subject.Name, m_Subject.DataList, m_listBinaryData);

                    m_TextPacket = GetTextMessage(log, true);
                    m_BinaryPacket = GetBinaryMessage(log, true);
                    m_strBinaryPacket = m_BinaryPacket.ToHexStr();
                }
            }
            catch
            {
                m_bValid = false;
            }
        }
        //----------------------------------------------------------------------------
        public CMsgPacket(BriraTix.clsLog log, eTypeProject eCreator, eTypeProject eRefrence, CMsgPacket seriesPacket1, CMsgPacket seriesPacket2, ref bool bMustBeDecode)
        {
            // Builds one packet from two series packets. The header and field bytes come from the
            // first packet, and one element of the last field comes from the end of the second.
            // When the last field is variable, its count byte is raised by one so the merged data
            // declares the extra element.
            try
            {
                if(log != null)
                  log.AddReportLog(" " + ((eCreator == eTypeProject.eNotImportant) ? "" : GetProjectString(eCreator)) + " create__ SeriesPacket: " + seriesPacket1.m_TextPacket + ", SeriesPacket2 = " + seriesPacket2.m_TextPacket + ", It is sent by " + GetProjectString(eRefrence), 1, 3);
                m_listData.Clear();
                m_Group = seriesPacket1.m_Group;
                m_Subject = seriesPacket1.m_Subject;
                m_iCardJumper = seriesPacket1.m_iCardJumper;
                m_iIndexValue = seriesPacket1.m_iIndexValue;
                m_bIsQuestion = seriesPacket1.m_bIsQuestion;
                //---
                for (int i = 0; i < seriesPacket1.m_listBinaryData.Count; i++)
                {
                    m_listBinaryData.Add(seriesPacket1.m_listBinaryData[i]);
                }
                int index = 0;
                int iVarDataIndex = 0, iArrayLength = 0;
                // Walks the first packet's field bytes to find the count byte of the variable
                // field. A variable field takes 1 count byte plus DataTypeSize times the count,
                // and a fixed field takes DataTypeSize bytes. For a fixed field of size 2 followed
                // by a variable field of size 3 with count 2, the walk covers 2 + 1 + 6 = 9 bytes
                // and iVarDataIndex ends at 2.
                for (int i = 0; i < m_listBinaryData.Count; )
                {
                    if (m_Subject.DataList[index].IsVariable)
                    {
                        iVarDataIndex = i;
                        iArrayLength = m_listBinaryData[iVarDataIndex];

                        i += 1;
                        
                        i += m_Subject.DataList[index].DataTypeSize * iArrayLength;
                       
                    }
                    else
                    {
                        i += m_Subject.DataList[index].DataTypeSize ;

                    }
                    index += 1;
                }
                // Copies the last DataTypeSize bytes of the second packet's field bytes, which is
                // one element of the last field.
                for (int i = (seriesPacket2.m_listBinaryData.Count - m_Subject.DataList[m_Subject.DataList.Count - 1].DataTypeSize); i < seriesPacket2.m_listBinaryData.Count; i++)
                {
                    m_listBinaryData.Add(seriesPacket2.m_listBinaryData[i]);
                }
                //---
                if (m_Subject.DataList[m_Subject.DataList.Count - 1].IsVariable)
                {
                    // The count byte is written back through a byte cast, so a count of 255
                    // becomes 0.
                    int temp = m_listBinaryData[iVarDataIndex];
                    temp += 1;
                    m_listBinaryData[iVarDataIndex] = (byte)temp;
                }
                // Decodes only when CheckMustBeDecoded accepts the merged byte count. Otherwise
                // text and binary stay unset, as in the split constructor.
                bMustBeDecode = CheckMustBeDecoded();
                if (bMustBeDecode)
                {
                    m_listData = ConvertBinaryArrayToDataList(log, m_Subject.Name, m_Subject.DataList, m_listBinaryData);

                    m_TextPacket = GetTextMessage(log, true);
                    m_BinaryPacket = GetBinaryMessage(log, true);
                    m_strBinaryPacket = m_BinaryPacket.ToHexStr();
                }//---
            }
            catch
            {
                m_bValid = false;
            }
        }
        //---------------------------------------------------------------------------------------------------------
        #region private functions
        private static CXmlStructure.GroupModel GetXmlGroup(BriraTix.clsLog log, List<CXmlStructure.GroupModel> ListGroup, int iGroupCode)
        {
            // Returns the first group whose Code.Value equals the code. When there is none, it
            // logs the miss and returns null, which the caller has to handle.
            CXmlStructure.GroupModel group = ListGroup.FirstOrDefault(d => d.Code.Value == iGroupCode);
            if (group == null)
            {
                if(log != null)
                    log.AddErrorLog("Group Defenition Does not Exist In THW64Message.xml File. Group Code = " + iGroupCode, 1, 3);
            }
            return group;
        }
        //-----------------------------------------
        private static CXmlStructure.GroupModel GetXmlGroup(BriraTix.clsLog log, List<CXmlStructure.GroupModel> ListGroup, string strGroupName)
        {
            // Matches the name exactly and case-sensitively. ConvertGeneralToTextMessage compares
            // group names case-insensitively instead.
            CXmlStructure.GroupModel group = ListGroup.FirstOrDefault(d => d.Name == strGroupName);
            if (group == null)
            {
                if(log != null)
                    log.AddErrorLog("Group Defenition Does not Exist In THW64Message.xml File. Group Name = " + strGroupName, 1, 3);
            }
            return group;
        }
        //-------------------------------------------------------------------------------
        private static CXmlStructure.SubjectModel GetXmlSubject(BriraTix.clsLog log, List<CXmlStructure.SubjectModel> listSubject, int iSubjectCode)
        {
            // Returns the first subject with the given code, or null after logging an error.
            CXmlStructure.SubjectModel subject = listSubject.FirstOrDefault(d => d.Code == iSubjectCode);
            if (subject == null)
            {
                if(log != null)
                    log.AddErrorLog("Subject Defenition Does not Exist In THW64Message.xml File. Subject Code = " + iSubjectCode, 1, 3);

            }
            return subject;
        }
        //-----------------------------------------
        private static CXmlStructure.SubjectModel GetXmlSubject(BriraTix.clsLog log, List<CXmlStructure.SubjectModel> listSubject, string strSubjectName)
        {
            // Returns the first subject with exactly this name, or null after logging an error.
            CXmlStructure.SubjectModel subject = listSubject.FirstOrDefault(d => d.Name == strSubjectName);
            if (subject == null)
            {
                if(log != null)
                    log.AddErrorLog("Subject Defenition Does not Exist In THW64Message.xml File. Subject Code = " + strSubjectName, 1, 3);

            }
            return subject;
        }
        #endregion private functions      
        //----------------------------------------------------------------------------
        public static string ConvertTextMessageToGeneral(string strTextMessage)
        {
            // Turns a concrete text message into a template by replacing the card and index values
            // with "xxx" and keeping every other part trimmed. For example, "Card:0x1 | Channel:3
            // | G | S | 5" becomes "Card:xxx | Channel:xxx | G | S | 5". Text with fewer than two
            // parts yields an empty string. The text constructor rejects such templates;
            // ConvertGeneralToTextMessage fills them in again.
            string strGeneralMessage = "";
            string[] arrData = strTextMessage.Split('|');
            if (arrData.Length >= 2)
            {
                string[] arrCardJumper = arrData[0].Trim().Split(':');
                strGeneralMessage += arrCardJumper[0].Trim() + ":xxx | ";

                string[] arrIndexValue = arrData[1].Trim().Split(':');
                strGeneralMessage += arrIndexValue[0].Trim() + ":xxx | ";

                // Parts from the third on are appended trimmed and joined by " | ", with no
                // separator after the last one.
                for (int i = 2; i < arrData.Length; i++)
                {
                    //check last data 
                    if (i == arrData.Length - 1)
                    {
                        strGeneralMessage += arrData[i].Trim();
                        continue;
                    }
                    strGeneralMessage += arrData[i].Trim() + " | ";
                } 
            }
            return strGeneralMessage;
        }
        //**************************************************************
        public static string ConvertGeneralToTextMessage(CXmlStructure.SubjectXmlDoc list, string strGeneralMessage, 
                   string strCard, string strRdVoiceChannel, string strWrVoiceChannel, string strRdDataChannel, string strWrDataChannel,
                   string strRdBuffer, string strWrBuffer)
        {
            // Fills a template's card and index parts with the supplied values, choosing which
            // value by the subject's Index name, then appends the template's parts from the third
            // on. Group and subject names match case-insensitively. Channel values are made
            // one-based, so strRdVoiceChannel "0" gives "Channel:1", while buffer values are used
            // as given. Every index kind except Service and Card is labelled "Channel". Values
            // that are not numbers make Convert throw, and this method does not catch that.
            string strTextMessage = "";
            string[] arrData = strGeneralMessage.Split('|');
            if (arrData.Length >= 4)
            {
                CXmlStructure.GroupModel srtGroup = list.GroupList.FirstOrDefault(d => d.Name.ToUpper() == arrData[2].Trim().ToUpper());
                if (srtGroup != null)
                {
                    CXmlStructure.SubjectModel strSubject = srtGroup.SubjectList.FirstOrDefault(d => d.Name.ToUpper() == arrData[3].Trim().ToUpper());
                    if (strSubject != null)
                    {
                        switch (strSubject.Index.Name)
                        {
                            case "Service":
                                strTextMessage += "Card:- | Service:- | ";
                                break;
                            case "Card":
                                // Card values are parsed as decimal UInt64 and printed through
                                // CGeneral.ConvertToHex.
                                strTextMessage += "Card:" + CGeneral.ConvertToHex(Convert.ToUInt64(strCard)) + " | Channel:- | ";
                                break;
                            case "Channel":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strRdVoiceChannel) + 1);
                                break;
                            case "WriteVoiceChannel":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strWrVoiceChannel) + 1);
                                break;
                            case "ReadDataChannel":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strRdDataChannel) + 1);
                                break;
                            case "WriteDataChannel":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strWrDataChannel) + 1);
                                break;
                            //---
                            case "RdBuffer":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strRdBuffer));
                                break;
                            case "WrBuffer":
                                strTextMessage += string.Format("Card:{0} | {1}:{2} | ", CGeneral.ConvertToHex(Convert.ToUInt64(strCard)), "Channel", Convert.ToInt32(strWrBuffer));
                                break;
                        }

                    }
                }

                // Runs even when the group or subject is not found or the index name has no case
                // above. In that case the result starts with the group name and has no card or
                // index part.
                for (int i = 2; i < arrData.Length; i++)
                {
                    //check last data 
                    if (i == arrData.Length - 1)
                    {
                        strTextMessage += arrData[i].Trim();
                        // Ends the loop after the last part, which has the same effect as the
                        // continue in ConvertTextMessageToGeneral.
                        break;
                    }
                    strTextMessage += arrData[i].Trim() + " | ";
                }
            }
            return strTextMessage;
        }//---
        //---------------------------------------------------------------------------------------
        #region local functions
        //---------------------------------------------------------------------------------------
        /*
         * conveert packet message to text
         */
        private string GetTextMessage(BriraTix.clsLog log, bool bDataMustInclude)
        {
            // Renders "Card:<c> | <Index>:<i> | <Group> | <Subject> | ", followed by "?" for a
            // question or by the formatted fields otherwise. It returns an empty string when the
            // packet is already invalid. It also returns an empty string when rendering throws,
            // and in that case it clears m_bValid and logs the exception.
            try
            {
                if (this.m_bValid)
                {
                    string strIndex = "";
                    // Service-indexed and Card-indexed subjects carry no index value and always
                    // print "Service:-" or "Channel:-".
                    if (m_Subject.Index.Name == "Service")
                    {
                        strIndex = "Service:-";
                    
                    }
                    else if (m_Subject.Index.Name == "Card")
                    {
                        strIndex = "Channel:-";
                    }
                    else if ((m_Subject.Index.Name == "Channel")|| 
                        (m_Subject.Index.Name == "ReadDataChannel") ||
                        (m_Subject.Index.Name == "WriteDataChannel")||
                        (m_Subject.Index.Name == "WriteVoiceChannel"))
                    {
                        // All four channel kinds print under the label "Channel" with a one-based
                        // number, so index 2 becomes "Channel:3". Other index kinds print their
                        // own name and the raw value.
                        strIndex = "Channel:" + ((m_iIndexValue == m_iIndexInit) ? "-" : ((m_iIndexValue == m_iAll)? "All" :(m_iIndexValue + 1).ToString()));
                    }
                    else
                    {
                        strIndex = m_Subject.Index.Name + ":" + ((m_iIndexValue == m_iIndexInit) ? "-" : ((m_iIndexValue == m_iAll) ? "All" : m_iIndexValue.ToString()));
                    }
                         // The card prints as "-" when unset, "All" when equal to m_iAll, and
                         // otherwise as hex through CGeneral.ConvertToHex.
                         string strPacket = "Card:" + ((m_iCardJumper == m_iCardJumperInit) ? "-" : ((m_iCardJumper == m_iAll) ? "All" : CGeneral.ConvertToHex(m_iCardJumper))) 
                                        + " | " + strIndex + " | " + m_Group.Name + " | " + m_Subject.Name + " | ";
                    if (m_bIsQuestion)
                    {
                        strPacket += "?";
                    }
                    else
                    {
                        // With bDataMustInclude false, the text ends right after "<Subject> | ".
                        if(bDataMustInclude)
                        {
                            strPacket += ConvertDataListToString(log, m_Subject.Name, m_Subject.DataList, m_listData);
                        }
                    }
                    return strPacket;
                }
            }
            catch (Exception ex)
            {
                m_bValid = false;
                if(log != null)
                    log.AddExceptionLog("Create Text packet, ex: " + ex.Message, 1, 3);
            }
            return "";
        }//--------------------------------------------------------------------------------------------
        //
        private byte[] GetBinaryMessage(BriraTix.clsLog  log, bool bDataMustInclude)
        {
            // Encodes the group code, then the subject code (plus 0x80 for a question), then each
            // field of a non-question in definition order, and finally the index byte unless the
            // subject is indexed by Card or Service. Fields are read from m_listData in step with
            // DataList, so the list must hold entries in definition order, with each variable
            // field's elements next to each other. Exceptions here are not caught and reach the
            // calling constructor's catch.
            List<byte> listByte = new List<byte>();
            listByte.Add(Convert.ToByte(m_Group.Code.Value));
            //------
            if (m_bIsQuestion)
            {
                // For example, subject code 5 as a question is written as 0x85. For codes above
                // 0x7F the sum exceeds 255 and Convert.ToByte throws an OverflowException.
                listByte.Add(Convert.ToByte(m_Subject.Code + 0x80));
            }
            else
            {
                listByte.Add(Convert.ToByte(m_Subject.Code));
            }
            //----
            if ((!m_bIsQuestion) && (bDataMustInclude))
            {
                CDataStructure prevData = null;
                int iIndex = 0;
                int iArraySizePos = 0;
                byte iArraySizeCount = 0x00;
                for (int l = 0; l < m_Subject.DataList.Count; l++)
                {
                    // A variable field first writes a placeholder count byte, then encodes every
                    // following m_listData entry that carries this field's name, and finally
                    // patches the count in. For example, three matching entries give the count
                    // byte 3 followed by their bytes. The count is a byte, so more than 255
                    // elements wrap around.
                    if (m_Subject.DataList[l].IsVariable)
                    {
                        iArraySizePos = listByte.Count;
                        iArraySizeCount = 0x00;
                        //--- 
                        listByte.Add(0x00);
                        while (iIndex < m_listData.Count)
                        {
                            if (m_Subject.DataList[l].Name != m_listData[iIndex].m_strName)
                            {
                                break;
                            }
                            iArraySizeCount++;
                            listByte.AddRange(ConvertDataListToBinaryList(log, m_Subject.Name, prevData, m_listData[iIndex], m_Subject.DataList[l]));
                            iIndex++;
                        }
                        listByte[iArraySizePos] = iArraySizeCount;
                        // prevData becomes the field's last element. The next field's conditional
                        // bit-field lookup keys on its value name.
                        prevData = m_listData[iIndex - 1];
                    }
                    else
                    {
                        // A fixed field consumes exactly one m_listData entry. Too few entries
                        // makes the indexer throw.
                        listByte.AddRange(ConvertDataListToBinaryList(log, m_Subject.Name, prevData, m_listData[iIndex], m_Subject.DataList[l]));
                        prevData = m_listData[iIndex];
                        iIndex++;
                    }
                }
            }
            //---
            if ((m_Subject.Index.Name != "Card") && (m_Subject.Index.Name != "Service") )
            {
                // The index must fit in 0 to 255; otherwise Convert.ToByte throws and the calling
                // constructor's catch marks the packet invalid.
                listByte.Add(Convert.ToByte(m_iIndexValue ));
            }
            //---
            byte[] btArr = new byte[listByte.Count];
            for (int i = 0; i < listByte.Count; i++)
            {
                btArr[i] = listByte[i];
            }
            return btArr;
        }//--------------------------------------------------------------------------------
        /// <summary>
        /// Formats fields as "Name: value", joined by " | ", walking DataList and consuming
        /// listData entries in step. A symbolic value name is printed when present. Otherwise
        /// HEXBYTE types print as hex and other types print the stored value. Exceptions are
        /// logged, and the text built so far is returned rather than an empty string, so a partial
        /// result is possible.
        /// </summary>
        private static string ConvertDataListToString(BriraTix.clsLog log, string strSubjectName, List<CXmlStructure.DataModel> listDataModel, List<CDataStructure> listData)
        {
            string strResult = "";
            int iIndex = 0;
            CDataStructure previousData = null;
            try
            {
                for (int i = 0; i < listDataModel.Count; i++)
                {
                    // iIndex counts the entries consumed so far, so no separator is written before
                    // the first field that consumed an entry.
                    if (iIndex > 0)
                        strResult += " | ";
                    strResult += listDataModel[i].Name + ": ";
                    if (listDataModel[i].IsVariable)
                    {
                        //--- do it for NetworkController.ControllerChannels
                        string strResultTemp = "";
                        // A variable field collects every following entry with its own name.
                        // Commas separate the elements, except for CHAR elements, which are joined
                        // directly into one string, so 'a' and 'b' give "ab".
                        while (iIndex < listData.Count)
                        {
                            if (listDataModel[i].Name != listData[iIndex].m_strName)
                            {
                                break;
                            }
                            if ((strResultTemp.Length > 0) && (listDataModel[i].DataType.Name.ToUpper() !="CHAR"))
                            {
                                strResultTemp += ",";
                            }
                            string strValueName = "";
                            {
                                if (listData[iIndex].m_strValueName.Length != 0)
                                {
                                    strValueName = listData[iIndex].m_strValueName;
                                }
                                else
                                {
                                    if ((listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE2") ||
                                        (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE3") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE4") ||
                                        (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE5") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE6") ||
                                        (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE7") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE8")
                                        )
                                    {
                                        // A value already written as "0x.." is kept as it is.
                                        // Decimal text is parsed as Int64 and converted to hex.
                                        if (listData[iIndex].m_strValue.ToLower().StartsWith("0x"))
                                        {
                                            strValueName = listData[iIndex].m_strValue;
                                        }
                                        else
                                        {
                                            strValueName = CGeneral.ConvertToHex(Convert.ToInt64(listData[iIndex].m_strValue));
                                        }
                                    }
                                    else
                                    {
                                        strValueName = listData[iIndex].m_strValue;
                                    }
                                }
                            }
                            strResultTemp += strValueName;
                            previousData = listData[iIndex];
                            iIndex++;
                        }
                        strResult += strResultTemp;
                    }
                    else
                    {
                        string strValueName = "";
                        if (listData[iIndex].m_strValueName.Length != 0)
                        {
                            strValueName = listData[iIndex].m_strValueName;
                            strResult += strValueName;
                        }
                        else
                        {
                            // A bit field with sub-entries prints them recursively in parentheses,
                            // such as "Flags: (A: 1 | B: 0)". The sub-field layout comes from the
                            // conditional list selected by the previous entry's value name, or
                            // otherwise from the fixed BitFieldList. Without sub-entries, the raw
                            // byte value is printed.
                            if (listDataModel[i].DataType.Name.ToUpper() == "BITFIELD_8")
                            {
                                if (listData[iIndex].m_listBitField.Count == 0)
                                {
                                    strResult += listData[iIndex].m_strValue;
                                }
                                else
                                {
                                    strResult += "(";
                                    if (listDataModel[i].ConditionalBitFieldList.Count > 0)
                                    {
                                        strResult += ConvertDataListToString(log, strSubjectName, FindeBitFieldDataModel(listDataModel[i].ConditionalBitFieldList, previousData), listData[iIndex].m_listBitField);
                                    }
                                    else if (listDataModel[i].BitFieldList.Count > 0)
                                    {
                                        strResult += ConvertDataListToString(log, strSubjectName, listDataModel[i].BitFieldList, listData[iIndex].m_listBitField);
                                    }
                                    strResult += ")";
                                }
                            }
                            else
                            {

                                if (listData[iIndex].m_strValueName.Length != 0)
                                {
                                    strValueName = listData[iIndex].m_strValueName;
                                }
                                else
                                {
                                    if ((listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE2") ||
                                       (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE3") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE4") ||
                                       (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE5") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE6") ||
                                       (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE7") || (listDataModel[i].DataType.Name.ToUpper() == "HEXBYTE8")
                                       )                                   
                                    {
                                        if (listData[iIndex].m_strValue.ToLower().StartsWith("0x"))
                                        {
                                            strValueName = listData[iIndex].m_strValue;
                                        }
                                        else
                                        {
                                            strValueName = CGeneral.ConvertToHex(Convert.ToInt64(listData[iIndex].m_strValue));
                                        }
                                    }
                                    else
                                    {
                                        strValueName = listData[iIndex].m_strValue;
                                    }
                                }
                                strResult += strValueName;
                            }
                        }
                        // previousData feeds the conditional bit-field lookup of the following
                        // field.
                        previousData = listData[iIndex];
                        iIndex++;


                    }//else
                }    
            }
            //---
            catch (Exception ex)
            {
                if (log != null)
                {
                    log.AddExceptionLog("Error in Convert DataList to Text, " + strSubjectName + ", " + ex.Message, 1, 3);
                }
            }
            return strResult;
        }//-----------------------------------------------------------------------------
        /// <summary>
        /// Encodes one field value into bytes of the type named in its definition, writing the most
        /// significant byte first on a little-endian machine. For example, INT16 300 gives 0x01
        /// 0x2C. A value of "unknown" or an empty value encodes as 0, and "0x" text is converted to
        /// decimal first. An unknown type name or a conversion error clears m_bValid and returns
        /// whatever bytes were already added.
        /// </summary>
        private List<byte> ConvertDataListToBinaryList(BriraTix.clsLog log, string strSubjectName, CDataStructure previousData, CDataStructure data, CXmlStructure.DataModel dataModel)
        {
            List<byte> listByte = new List<byte>();
            string strValue = data.m_strValue.ToLower() == "unknown" ? "" : data.m_strValue;

            //Convert from hex
            if (strValue.ToLower().StartsWith("0x"))
            {
                strValue = CGeneral.ConvertToInt64(strValue).ToString();
            }

            if (strValue.Length == 0)
                strValue = "0";

            try
            {
                switch (dataModel.DataType.Name.ToUpper())
                {
                    case "BITFIELD_8":
                        // With conditional bit fields, the byte is rebuilt from the sub-entries
                        // using the layout selected by the previous entry's value name, and
                        // nothing is written when no layout matches. Plain bit fields write the
                        // stored decimal value as one byte.
                        if (dataModel.ConditionalBitFieldList.Count > 0)
                        {
                            CXmlStructure.ConditionalBitFeildModel conBitField = dataModel.ConditionalBitFieldList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                            if (conBitField != null)
                            {
                                listByte.Add(ConvertListBitFeildDataToByte(conBitField.DataList, data.m_listBitField));
                            }
                        }
                        else if (dataModel.BitFieldList.Count > 0)
                        {
                            listByte.Add(Convert.ToByte(strValue));
                        }
                        break;
                    case "HEXBYTE":
                        listByte.Add(Convert.ToByte(strValue));
                        break;
                    // HEXBYTE3 writes the low three bytes of an Int32, so 0x010203 becomes 01 02
                    // 03. Any higher bits are dropped.
                    case "HEXBYTE2":
                        byte[] btArr2 = BitConverter.GetBytes(Convert.ToInt16(strValue));
                        listByte.Add(btArr2[1]);
                        listByte.Add(btArr2[0]);
                        break;
                    case "HEXBYTE3":
                        byte[] btArr3 = BitConverter.GetBytes(Convert.ToInt32(strValue));
                        listByte.Add(btArr3[2]);
                        listByte.Add(btArr3[1]);
                        listByte.Add(btArr3[0]);
                        break;
                    case "HEXBYTE4":
                        byte[] btArr4 = BitConverter.GetBytes(Convert.ToInt32(strValue));
                        listByte.Add(btArr4[3]);
                        listByte.Add(btArr4[2]);
                        listByte.Add(btArr4[1]);
                        listByte.Add(btArr4[0]);
                        break;
                    // HEXBYTE5 to HEXBYTE7 likewise write the low 5, 6 or 7 bytes of an Int64,
                    // most significant first.
                    case "HEXBYTE5":
                        byte[] btArr5 = BitConverter.GetBytes(Convert.ToInt64(strValue));
                        listByte.Add(btArr5[4]);
                        listByte.Add(btArr5[3]);
                        listByte.Add(btArr5[2]);
                        listByte.Add(btArr5[1]);
                        listByte.Add(btArr5[0]);
                        break;
                    case "HEXBYTE6":
                        byte[] btArr6 = BitConverter.GetBytes(Convert.ToInt64(strValue));
                        listByte.Add(btArr6[5]);
                        listByte.Add(btArr6[4]);
                        listByte.Add(btArr6[3]);
                        listByte.Add(btArr6[2]);
                        listByte.Add(btArr6[1]);
                        listByte.Add(btArr6[0]);
                        break;
                    case "HEXBYTE7":
                        byte[] btArr7 = BitConverter.GetBytes(Convert.ToInt64(strValue));
                        listByte.Add(btArr7[6]);
                        listByte.Add(btArr7[5]);
                        listByte.Add(btArr7[4]);
                        listByte.Add(btArr7[3]);
                        listByte.Add(btArr7[2]);
                        listByte.Add(btArr7[1]);
                        listByte.Add(btArr7[0]);
                        break;
                    case "HEXBYTE8":
                        byte[] btArr8 = BitConverter.GetBytes(Convert.ToInt64(strValue));
                        listByte.Add(btArr8[7]);
                        listByte.Add(btArr8[6]);
                        listByte.Add(btArr8[5]);
                        listByte.Add(btArr8[4]);
                        listByte.Add(btArr8[3]);
                        listByte.Add(btArr8[2]);
                        listByte.Add(btArr8[1]);
                        listByte.Add(btArr8[0]);
                        break;
                    //--------------------------------------------------
                    case "BYTE":
                        listByte.Add(Convert.ToByte(strValue));
                        break;
                    // A negative SBYTE value is stored as its two's-complement byte, so -1 becomes
                    // 0xFF.
                    case "SBYTE":
                        listByte.Add((byte)Convert.ToSByte(strValue));
                        break;
                    // CHAR needs a one-character string, and Convert.ToChar throws otherwise. Only
                    // the first byte of BitConverter's two-byte output is kept.
                    case "CHAR":
                        listByte.Add(BitConverter.GetBytes(Convert.ToChar(strValue))[0]);
                        break;
                    case "INT16":
                        byte[] btArr9 = BitConverter.GetBytes(Convert.ToInt16(strValue));
                        listByte.Add(btArr9[1]);
                        listByte.Add(btArr9[0]);
                        break;
                    case "UINT16":
                        byte[] btArr10 = BitConverter.GetBytes(Convert.ToUInt16(strValue));
                        listByte.Add(btArr10[1]);
                        listByte.Add(btArr10[0]);
                        break;
                    case "INT32":
                        byte[] btArr11 = BitConverter.GetBytes(Convert.ToInt32(strValue));
                        listByte.Add(btArr11[3]);
                        listByte.Add(btArr11[2]);
                        listByte.Add(btArr11[1]);
                        listByte.Add(btArr11[0]);
                        break;
                    case "UINT32":
                        byte[] btArr12 = BitConverter.GetBytes(Convert.ToUInt32(strValue));
                        listByte.Add(btArr12[3]);
                        listByte.Add(btArr12[2]);
                        listByte.Add(btArr12[1]);
                        listByte.Add(btArr12[0]);
                        break;
                    case "INT64":
                        byte[] btArr13 = BitConverter.GetBytes(Convert.ToInt64(strValue));
                        listByte.Add(btArr13[7]);
                        listByte.Add(btArr13[6]);
                        listByte.Add(btArr13[5]);
                        listByte.Add(btArr13[4]);
                        listByte.Add(btArr13[3]);
                        listByte.Add(btArr13[2]);
                        listByte.Add(btArr13[1]);
                        listByte.Add(btArr13[0]);
                        break;
                    case "UINT64":
                        byte[] btArr14 = BitConverter.GetBytes(Convert.ToUInt64(strValue));
                        listByte.Add(btArr14[7]);
                        listByte.Add(btArr14[6]);
                        listByte.Add(btArr14[5]);
                        listByte.Add(btArr14[4]);
                        listByte.Add(btArr14[3]);
                        listByte.Add(btArr14[2]);
                        listByte.Add(btArr14[1]);
                        listByte.Add(btArr14[0]);
                        break;
                    //--------------------------------------------------
                    case "STRING":
                        byte[] btArr15 = Encoding.ASCII.GetBytes(strValue);
                        foreach (byte val in btArr15)
                        {
                            listByte.Add(val);
                        }
                        break;
                    case "FILENAME":
                        byte[] btArr16 = Encoding.ASCII.GetBytes(strValue);
                        foreach (byte val in btArr16)
                        {
                            listByte.Add(val);
                        }
                        break;
                    default:
                        // An unrecognised type name adds no bytes, so the later fields are written
                        // at the wrong offsets.
                        m_bValid = false;
                        break;
                }
            }
            catch (Exception ex)
            {
                m_bValid = false;
                if(log != null)
                {
                    log.AddExceptionLog("k_Error in Convert DataList to Binary, " + strSubjectName + ", " + dataModel.DataType.Name.ToUpper() + ", " + strValue + ", " + ex.Message, 1, 3);
                }
            }
            return listByte;
        }//------------------------------------------------------------
        /// <summary>
        /// Parses one text part per defined field, each shaped as "Name: value", into entries. The
        /// text index j advances together with the field index i, so the parts must follow
        /// definition order. Symbolic value names are resolved to values through CreateData.
        /// Exceptions are logged and the entries parsed so far are returned.
        /// </summary>
        private static List<CDataStructure> ConvertStringToDataList(BriraTix.clsLog log, string strSubjectName, List<CXmlStructure.DataModel> listDataModel, List<string> listStringData)
        {
            List<CDataStructure> ListData = new List<CDataStructure>();
            CDataStructure previousData = null;
            try
            {
                for (int i = 0, j = 0; i < listDataModel.Count; i++, j++)
                {
                    string strTemp = listStringData[j];
                    if (listDataModel[i].IsVariable)
                    {
                        // For a variable CHAR field, the text becomes one entry per character, so
                        // "Name: ab" gives 'a' and 'b'. Other variable types split on commas, so
                        // "Name: 1, 2" gives two trimmed entries.
                        string[] arrData = strTemp.Split(':');
                        if (listDataModel[i].DataType.Name.ToUpper() == "CHAR")
                        {
                            string strCharValue = arrData[1].Trim();
                            for (int k = 0; k < strCharValue.Length; k++)
                            {
                                ListData.Add(CreateData(listDataModel[i], strCharValue[k].ToString(), null));
                            }
                        }
                        else
                        {
                            string[] strArrValue = arrData[1].Trim().Split(',');
                            for (int k = 0; k < strArrValue.Length; k++)
                            {
                                ListData.Add(CreateData(listDataModel[i], strArrValue[k].Trim(), null));
                            }
                        }
                    }
                    else
                    {
                        // Bit-field text such as "Flags: (A: 1 | B: 0)" loses its name and
                        // parentheses and is split on '|' into sub-field texts. These are parsed
                        // recursively against the sub-field layout and packed back into one byte
                        // value, which becomes the entry's value.
                        if ((listDataModel[i].ConditionalBitFieldList.Count > 0) || (listDataModel[i].BitFieldList.Count > 0))
                        {
                            int iStartIndex = strTemp.IndexOf(':');
                            string strDataName = strTemp.Substring(0, iStartIndex);
                            strTemp = strTemp.Replace(strDataName + ":", "");

                            if (strTemp.Contains("(") && strTemp.Contains(")"))
                            {
                                strTemp = strTemp.Replace("(", "").Replace(")", "").Trim();
                                string[] arrListBitFeildValue = strTemp.Split('|');
                                List<string> listStringValue = new List<string>();
                                for (int k = 0; k < arrListBitFeildValue.Length; k++)
                                {
                                    listStringValue.Add(arrListBitFeildValue[k].Trim());
                                }
                                if (listDataModel[i].ConditionalBitFieldList.Count > 0)
                                {
                                    // The conditional layout is chosen by the value name of the
                                    // previous entry, so the field before this one must have
                                    // resolved to a symbolic name.
                                    List<CXmlStructure.DataModel> listConditionalBitFieldDataModel = FindeBitFieldDataModel(listDataModel[i].ConditionalBitFieldList, previousData);
                                    List<CDataStructure> listConditonalBitField = ConvertStringToDataList(log, strSubjectName, listConditionalBitFieldDataModel, listStringValue);
                                    string strValue = ConvertListBitFeildDataToByte(listConditionalBitFieldDataModel, listConditonalBitField).ToString();
                                    ListData.Add(new CDataStructure(listDataModel[i].Name, strValue, "", listConditonalBitField));
                                }
                                else if (listDataModel[i].BitFieldList.Count > 0)
                                {
                                    List<CDataStructure> list = ConvertStringToDataList(log, strSubjectName, listDataModel[i].BitFieldList, listStringValue);
                                    string strValue = ConvertListBitFeildDataToByte(listDataModel[i].BitFieldList, list).ToString();
                                    ListData.Add(new CDataStructure(listDataModel[i].Name, strValue, "", list));
                                }
                            }
                            else
                            {
                                // Without parentheses, the text after the name is kept untrimmed
                                // as the value, with no sub-fields.
                                ListData.Add(new CDataStructure(listDataModel[i].Name, strTemp, "", null));
                            }   
                        }
                        else
                        {
                            // Everything after the first ':' is the value. The pieces are joined
                            // back so that values containing ':' survive: "Time: 12:30" gives
                            // "12:30".
                            string[] arrData = strTemp.Split(':');
                            if (arrData.Length >= 2)
                            {
                                string strData = "";
                                for (int k = 1; k < arrData.Length; k++)
                                {
                                    if (strData.Length > 0)
                                        strData += ":";
                                    strData += arrData[k];
                                }
                                // The previous entry, when there is one, lets conditional value
                                // names resolve.
                                if (ListData.Count == 0)
                                {
                                    ListData.Add(CreateData(listDataModel[i], strData.Trim(), null));
                                }
                                else
                                {
                                    ListData.Add(CreateData(listDataModel[i], strData.Trim(), ListData[ListData.Count - 1]));
                                }
                            }
                        }
                    }
                    // Each field, variable or fixed, hands its last entry to the next field as
                    // previousData.
                    previousData = ListData[ListData.Count - 1];
                }
            }
            catch (Exception ex)
            {
                if(log != null)
                    log.AddExceptionLog("Error in Convert Text to DataList, " + strSubjectName + ", " + ex.Message, 1, 3);
            }
            return ListData;
        }//-------------------------------------------------------------
        /// <summary>
        /// Decodes field bytes in DataList order, advancing iIndex by each type's size and reading
        /// multi-byte numbers most significant byte first. A variable field starts with a count
        /// byte followed by that many elements. Each value gets a symbolic name from
        /// GetDataValueName. Running out of bytes or another exception is logged, and the entries
        /// decoded so far are returned.
        /// </summary>
        private static List<CDataStructure> ConvertBinaryArrayToDataList(BriraTix.clsLog log, string strSubjectName, List<CXmlStructure.DataModel> listDataModel, List<byte> listByte)
        {
            List<CDataStructure> ListData = new List<CDataStructure>();
            int iIndex = 0;
            CDataStructure previousData = null;
            string strName = "";
            string strValue = "";
            string strValueName = "";
            try
            {
                for (int i = 0; i < listDataModel.Count; i++)
                {
                    strName = listDataModel[i].Name;
                    strValue = "";
                    strValueName = "";
                    List<CDataStructure> listBitField = new List<CDataStructure>();
                    if (listDataModel[i].IsVariable)
                    {
                        // For example, a count byte of 3 followed by the BYTE values 1, 2, 3
                        // yields three entries that share the field name.
                        int iStringLength = listByte[iIndex];
                        iIndex++;
                        for (int j = 0; j < iStringLength; j++)
                        {
                            switch (listDataModel[i].DataType.Name.ToUpper())
                            {
                                // Only ConditionalBitFieldList is consulted here. Sub-entries are
                                // built only when the previous entry's value name selects a
                                // layout; otherwise just the raw byte value is kept.
                                case "BITFIELD_8":
                                    strValue = listByte[iIndex].ToString();
                                    List<CXmlStructure.DataModel> listBitFieldDataModel = FindeBitFieldDataModel(listDataModel[i].ConditionalBitFieldList, previousData);
                                    if (listBitFieldDataModel != null)
                                    {
                                        listBitField = ConvertByteToListBitFieldData(listBitFieldDataModel, listByte[iIndex], previousData);
                                    }
                                    iIndex++;
                                    break;
                                // In a variable field, HEXBYTE values of every width are stored as
                                // hex text. In a fixed field below, HEXBYTE to HEXBYTE7 are stored
                                // as decimal text and only HEXBYTE8 as hex.
                                case "HEXBYTE":
                                    strValue = listByte[iIndex].ToString();
                                    strValue = CGeneral.ConvertToHex(Convert.ToInt32(strValue));
                                    iIndex++;
                                    break;
                                case "HEXBYTE2":
                                    byte[] btArr2 = new byte[2];
                                    for (int k = 1; k >= 0; k--)
                                    {
                                        btArr2[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt16(btArr2, 0));
                                    break;
                                case "HEXBYTE3":
                                    // The reversed bytes fill the low end of a larger buffer whose
                                    // upper bytes stay 0, so 01 02 03 reads as 0x010203.
                                    byte[] btArr3 = new byte[4];
                                    for (int k = 2; k >= 0; k--)
                                    {
                                        btArr3[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt32(btArr3, 0));
                                    break;
                                case "HEXBYTE4":
                                    byte[] btArr4 = new byte[4];
                                    for (int k = 3; k >= 0; k--)
                                    {
                                        btArr4[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt32(btArr4, 0));
                                    break;
                                case "HEXBYTE5":
                                    byte[] btArr5 = new byte[8];
                                    for (int k = 4; k >= 0; k--)
                                    {
                                        btArr5[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt64(btArr5, 0));
                                    break;
                                case "HEXBYTE6":
                                    byte[] btArr6 = new byte[8];
                                    for (int k = 5; k >= 0; k--)
                                    {
                                        btArr6[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt64(btArr6, 0));
                                    break;
                                case "HEXBYTE7":
                                    byte[] btArr7 = new byte[8];
                                    for (int k = 6; k >= 0; k--)
                                    {
                                        btArr7[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt64(btArr7, 0));
                                    break;
                                case "HEXBYTE8":
                                    byte[] btArr8 = new byte[8];
                                    for (int k = 7; k >= 0; k--)
                                    {
                                        btArr8[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = CGeneral.ConvertToHex(BitConverter.ToInt64(btArr8, 0));
                                    break;
                                //--------------------------------------------------
                                case "BYTE":
                                    strValue = listByte[iIndex].ToString();
                                    iIndex++;
                                    break;
                                case "SBYTE":
                                    strValue = ((sbyte)listByte[iIndex]).ToString();
                                    iIndex++;
                                    break;
                                case "CHAR":
                                    strValue = Convert.ToChar(listByte[iIndex]).ToString();
                                    iIndex++;
                                    break;
                                case "INT16":
                                    byte[] btArr9 = new byte[2];
                                    for (int k = 1; k >= 0; k--)
                                    {
                                        btArr9[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    Int16 i16 = BitConverter.ToInt16(btArr9, 0);
                                    strValue = i16.ToString();
                                    break;
                                case "UINT16":
                                    byte[] btArr10 = new byte[2];
                                    for (int k = 1; k >= 0; k--)
                                    {
                                        btArr10[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    UInt16 ui16 = BitConverter.ToUInt16(btArr10, 0);
                                    strValue = ui16.ToString();
                                    break;
                                case "INT32":
                                    byte[] btArr11 = new byte[4];
                                    for (int k = 3; k >= 0; k--)
                                    {
                                        btArr11[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    Int32 i32 = BitConverter.ToInt32(btArr11, 0);
                                    strValue = i32.ToString();
                                    break;
                                case "UINT32":
                                    byte[] btArr12 = new byte[4];
                                    for (int k = 3; k >= 0; k--)
                                    {
                                        btArr12[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    UInt32 ui32 = BitConverter.ToUInt32(btArr12, 0);
                                    strValue = ui32.ToString();
                                    break;
                                case "INT64":
                                    byte[] btArr13 = new byte[8];
                                    for (int k = 7; k >= 0; k--)
                                    {
                                        btArr13[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    Int64 i64 = BitConverter.ToInt64(btArr13, 0);
                                    strValue = i64.ToString();
                                    break;
                                case "UINT64":
                                    byte[] btArr14 = new byte[8];
                                    for (int k = 7; k >= 0; k--)
                                    {
                                        btArr14[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    UInt64 ui64 = BitConverter.ToUInt64(btArr14, 0);
                                    strValue = ui64.ToString();
                                    break;
                                //-----
                                case "STRING":
                                    // STRING and FILENAME take every remaining byte and decode it
                                    // as UTF-8, while the encoder writes ASCII.
                                    byte[] btArr15 = new byte[listByte.Count - iIndex];
                                    for (int k = 0; iIndex < listByte.Count; k++)
                                    {
                                        btArr15[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = Encoding.UTF8.GetString(btArr15);
                                    break;
                                case "FILENAME":
                                    byte[] btArr16 = new byte[listByte.Count - iIndex];
                                    for (int k = 0; iIndex < listByte.Count; k++)
                                    {
                                        btArr16[k] = listByte[iIndex];
                                        iIndex++;
                                    }
                                    strValue = Encoding.UTF8.GetString(btArr16);
                                    break;
                            }
                            // Each element is named by its value, optionally through the
                            // conditional list chosen by the previous element.
                            strValueName = GetDataValueName(listDataModel[i], strValue, previousData);
                            ListData.Add(new CDataStructure(strName, strValue, strValueName, listBitField));
                            previousData = ListData[ListData.Count - 1];
                        }
                    }
                    else
                    {
                        switch (listDataModel[i].DataType.Name.ToUpper())
                        {
                            case "BITFIELD_8":
                                strValue = listByte[iIndex].ToString();
                                List<CXmlStructure.DataModel> listBitFieldDataModel = FindeBitFieldDataModel(listDataModel[i].ConditionalBitFieldList, previousData);
                                if (listBitFieldDataModel != null)
                                {
                                    listBitField = ConvertByteToListBitFieldData(listBitFieldDataModel, listByte[iIndex], previousData);

                                }
                                iIndex++;
                                break;
                            // A fixed HEXBYTE field keeps its value as decimal text, matching what
                            // ConvertDataListToBinaryList parses back.
                            case "HEXBYTE":
                                strValue = listByte[iIndex].ToString();
                                iIndex++;
                                break;
                            case "HEXBYTE2":
                                byte[] btArr2 = new byte[2];
                                for (int k = 1; k >= 0; k--)
                                {
                                    btArr2[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt16(btArr2, 0).ToString();
                                break;
                            case "HEXBYTE3":
                                byte[] btArr3 = new byte[4];
                                for (int k = 2; k >= 0; k--)
                                {
                                    btArr3[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt32(btArr3, 0).ToString();
                                break;
                            case "HEXBYTE4":
                                byte[] btArr4 = new byte[4];
                                for (int k = 3; k >= 0; k--)
                                {
                                    btArr4[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt32(btArr4, 0).ToString();
                                break;
                            case "HEXBYTE5":
                                byte[] btArr5 = new byte[8];
                                for (int k = 4; k >= 0; k--)
                                {
                                    btArr5[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt64(btArr5, 0).ToString();
                                break;
                            case "HEXBYTE6":
                                byte[] btArr6 = new byte[8];
                                for (int k = 5; k >= 0; k--)
                                {
                                    btArr6[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt64(btArr6, 0).ToString();
                                break;
                            case "HEXBYTE7":
                                byte[] btArr7 = new byte[8];
                                for (int k = 6; k >= 0; k--)
                                {
                                    btArr7[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = BitConverter.ToInt64(btArr7, 0).ToString();
                                break;
                            case "HEXBYTE8":
                                byte[] btArr8 = new byte[8];
                                for (int k = 7; k >= 0; k--)
                                {
                                    btArr8[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                // HEXBYTE8 is the one fixed type stored as hex text.
                                strValue = CGeneral.ConvertToHex(BitConverter.ToInt64(btArr8, 0));
                                break;
                            //--------------------------------------------------
                            case "BYTE":
                                strValue = listByte[iIndex].ToString();
                                iIndex++;
                                break;
                            case "SBYTE":
                                strValue = ((sbyte)listByte[iIndex]).ToString();
                                iIndex++;
                                break;
                            case "CHAR":
                                strValue = Convert.ToChar(listByte[iIndex]).ToString();
                                iIndex++;
                                break;
                            case "INT16":
                                byte[] btArr9 = new byte[2];
                                for (int k = 1; k >= 0; k--)
                                {
                                    btArr9[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                Int16 i16 = BitConverter.ToInt16(btArr9, 0);
                                strValue = i16.ToString();
                                break;
                            case "UINT16":
                                byte[] btArr10 = new byte[2];
                                for (int k = 1; k >= 0; k--)
                                {
                                    btArr10[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                UInt16 ui16 = BitConverter.ToUInt16(btArr10, 0);
                                strValue = ui16.ToString();
                                break;
                            case "INT32":
                                byte[] btArr11 = new byte[4];
                                for (int k = 3; k >= 0; k--)
                                {
                                    btArr11[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                Int32 i32 = BitConverter.ToInt32(btArr11, 0);
                                strValue = i32.ToString();
                                break;
                            case "UINT32":
                                byte[] btArr12 = new byte[4];
                                for (int k = 3; k >= 0; k--)
                                {
                                    btArr12[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                UInt32 ui32 = BitConverter.ToUInt32(btArr12, 0);
                                strValue = ui32.ToString();
                                break;
                            case "INT64":
                                byte[] btArr13 = new byte[8];
                                for (int k = 7; k >= 0; k--)
                                {
                                    btArr13[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                Int64 i64 = BitConverter.ToInt64(btArr13, 0);
                                strValue = i64.ToString();
                                break;
                            case "UINT64":
                                byte[] btArr14 = new byte[8];
                                for (int k = 7; k >= 0; k--)
                                {
                                    btArr14[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                UInt64 ui64 = BitConverter.ToUInt64(btArr14, 0);
                                strValue = ui64.ToString();
                                break;
                            //-----
                            case "STRING":
                                byte[] btArr15 = new byte[listByte.Count - iIndex];
                                for (int k = 0; iIndex < listByte.Count; k++)
                                {
                                    btArr15[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                strValue = Encoding.UTF8.GetString(btArr15);
                                break;
                            case "FILENAME":
                                byte[] btArr16 = new byte[listByte.Count - iIndex];
                                for (int k = 0; iIndex < listByte.Count; k++)
                                {
                                    btArr16[k] = listByte[iIndex];
                                    iIndex++;
                                }
                                // A single 0x00 byte decodes to an empty file name rather than a
                                // NUL character.
                                if(btArr16.Length == 1 && btArr16[0] == 0x00)
                                    strValue = "";
                                else
                                    strValue = Encoding.UTF8.GetString(btArr16);
                                break;
                        }
                        strValueName = GetDataValueName(listDataModel[i], strValue, previousData);
                        ListData.Add(new CDataStructure(strName, strValue, strValueName, listBitField));
                        previousData = ListData[ListData.Count - 1];
                    }
                }
            }
            catch (Exception ex)
            {
                if(log != null)
                {
                    log.AddExceptionLog("+Error in Convert Binary to DataList, Subject: ," + strSubjectName + ", strName: ," + strName + ", strValue, " + strValue + ", strValueName: , " + strValueName + ", " + ex.Message, 1, 3);
                }
            }
            return ListData;
        }//-------------------------------------------
        /// <summary>
        /// Packs sub-field values into one byte, matching sub-entries to layouts by position. Each
        /// sub-field's type lists its target bit positions as names like "bmbit3", and bit j of the
        /// sub-field value goes to the j-th listed position. For example, with bits bmbit2 and
        /// bmbit3 and value 2 (binary 10), bit 3 is set and bit 2 cleared, giving 0x08. "unknown"
        /// counts as 0 and "0x" text is read as hex. Any error returns 0.
        /// </summary>
        public static byte ConvertListBitFeildDataToByte(List<CXmlStructure.DataModel> listBitFieldDataModel, List<CDataStructure> listBitFieldData)
        {
            try
            {
                BitArray bitArrayOld = new BitArray(sizeof(byte) * 8);
                for (int i = 0; i < listBitFieldDataModel.Count; i++)
                {
                    int iTotalBitCount = listBitFieldDataModel[i].DataType.BMBitList.Count;
                    byte[] arrData = new byte[1];
                    if(listBitFieldData[i].m_strValue.ToLower() == "unknown")
                    {
                        arrData[0] = 0;
                    }
                    else
                    {
                        if (listBitFieldData[i].m_strValue.ToLower().StartsWith("0x"))
                        {
                            string strHex = listBitFieldData[i].m_strValue.ToLower().Replace("0x", "");
                            // A single hex digit is padded, so "0x5" becomes "05" and the hex text
                            // has an even number of digits.
                            if (strHex.Length == 1)
                                strHex = "0" + strHex;
                            arrData = strHex.ToHexByteArray();
                        }
                        else
                        {
                            arrData[0] = Convert.ToByte(listBitFieldData[i].m_strValue);
                        }
                    }
                    BitArray bitArrayNew = new BitArray(arrData);
                    for (int j = 0; j < listBitFieldDataModel[i].DataType.BMBitList.Count; j++)
                    {
                        int iIndex = Convert.ToInt32(listBitFieldDataModel[i].DataType.BMBitList[j].Name.ToLower().Replace("bmbit", ""));
                        bitArrayOld[iIndex] = bitArrayNew[j];
                    }
                }
                byte[] arrDataOld = new byte[1];
                // Bit 0 of the BitArray becomes the least significant bit of the byte.
                bitArrayOld.CopyTo(arrDataOld, 0);//fill the arrDataOld according to BitArray
                return arrDataOld[0];
            }
            catch
            {
                return 0;
            }
        }//-------------------------------------
        /// <summary>
        /// Reverses ConvertListBitFeildDataToByte. For each sub-field it gathers the listed bit
        /// positions from the byte into a small value, so bits bmbit2 and bmbit3 of 0x08 give 2. It
        /// then names that value through GetDataValueName, using the previous sub-entry for
        /// conditional names.
        /// </summary>
        public static List<CDataStructure> ConvertByteToListBitFieldData(List<CXmlStructure.DataModel> listBitFieldDataModel, byte bValue, CDataStructure previousData)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            byte[] binaryValue = new byte[1];
            binaryValue[0] = bValue;
            BitArray bitArrayOld = new BitArray(binaryValue);
            for (int i = 0; i < listBitFieldDataModel.Count; i++)
            {
                int iTotalBitCount = listBitFieldDataModel[i].DataType.BMBitList.Count;
                BitArray bitArrayNew = new BitArray(sizeof(byte) * 8);
                for (int j = 0; j < listBitFieldDataModel[i].DataType.BMBitList.Count; j++)
                {
                    int iIndex = Convert.ToInt32(listBitFieldDataModel[i].DataType.BMBitList[j].Name.ToLower().Replace("bmbit", ""));
                    bitArrayNew[j] = bitArrayOld[iIndex];
                }
                byte[] arrData = new byte[1];
                bitArrayNew.CopyTo(arrData, 0);
                //---
                string strValueName = arrData[0].ToString();
                string strName = "";
                if (listData.Count == 0)
                {
                    strName = GetDataValueName(listBitFieldDataModel[i], strValueName, null);
                }//-----
                else
                {
                    strName = GetDataValueName(listBitFieldDataModel[i], strValueName, listData[listData.Count-1]);
                }

                listData.Add(new CDataStructure(listBitFieldDataModel[i].Name, arrData[0].ToString(), strName, null));
            }
            return listData;
        }//--------------------------------
        /// <summary>
        /// Returns the sub-field layout whose Name equals the previous entry's value name, or null
        /// when none matches. previousData must not be null, because its field is read inside the
        /// lambda.
        /// </summary>
        public static List<CXmlStructure.DataModel> FindeBitFieldDataModel(List<CXmlStructure.ConditionalBitFeildModel> listConditionalBitFieldModel, CDataStructure previousData)
        {
            CXmlStructure.ConditionalBitFeildModel con = listConditionalBitFieldModel.FirstOrDefault(d => d.Name == previousData.m_strValueName);
            if (con != null)
            {
                return con.DataList;
            }
            else
            return null;
        }
        //------- 
        private bool CheckMustBeDecoded()
        {
            // Subjects that are not splitable always count as complete. For splitable ones, the
            // method walks m_listBinaryData, counting bytes against each field's DataTypeSize. It
            // returns true once at least one full element of the last field has been seen, and
            // every earlier field must fill exactly its size first. With sizes 2 and 3, five bytes
            // give true and four bytes give false.
            if (!m_Subject.Splitable)
                return true;
            bool bMustBeDecode = false;
            int index = 0;
            int iIndex = 0;
            for (int i = 0 ; i < m_listBinaryData.Count; i++)
            {
                iIndex++;
                if (index == m_Subject.DataList.Count - 1)
                {
                    if (m_Subject.DataList[index].IsVariable)
                    {
                        if (iIndex == m_Subject.DataList[index].DataTypeSize)
                        {
                            bMustBeDecode = true;
                            iIndex = 0;
                        }
                    }
                    else
                    {
                       
                        if (iIndex == m_Subject.DataList[index].DataTypeSize)
                        {
                            bMustBeDecode = true;
                            iIndex = 0;
                        }
                    }
                }
                else
                {
                    if (iIndex == m_Subject.DataList[index].DataTypeSize)
                    {
                        index++;
                        iIndex = 0;
                    }
                }
            }
            return bMustBeDecode;
        }//--------

        /// <summary>
        /// Looks up a value from its symbolic name, the reverse of GetDataValueName. It searches
        /// the field's ValidDataList first, then the conditional list selected by the previous
        /// entry's value name, and returns an empty string when neither matches.
        /// </summary>
        private static string GetDataValue(CXmlStructure.DataModel dataModel, string strValueName, CDataStructure previousData)
        {
            string strResult = "";
            if (dataModel.ValidDataList.Count != 0)
            {
                CXmlStructure.ValidDataModel validData = dataModel.ValidDataList.FirstOrDefault(d => d.Name == strValueName);
                if (validData != null)
                {
                    strResult = validData.Value;
                }
            }
            if ((strResult == "") && (dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
            {
                CXmlStructure.ConditionalValidDataModel conValiData = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                if (conValiData != null)
                {
                    CXmlStructure.ValidDataModel validData = conValiData.ValidDataList.FirstOrDefault(d => d.Name == strValueName);
                    if (validData != null)
                    {
                        strResult = validData.Value;
                    }
                }
            }
            return strResult;
        }//--------------------------
        //--
        private static string GetDataValueName(CXmlStructure.DataModel dataModel, string strValue, CDataStructure previousData)
        {
            // Finds the symbolic name for a value. It first tries a case-insensitive text match
            // against the defined values. For numeric types it then compares each defined value
            // after conversion through CGeneral.ConvertToInt64, printed as decimal. When that
            // gives nothing and previousData exists, the same two steps run on the conditional
            // list chosen by the previous entry's value name. Returns an empty string when nothing
            // matches.
            string strResult = "";
            if (dataModel.ValidDataList.Count != 0)
            {
                CXmlStructure.ValidDataModel validData = dataModel.ValidDataList.FirstOrDefault(d => d.Value.ToLower() == strValue.ToLower());
                if (validData != null)
                {
                    strResult = validData.Name;
                }
                else
                {
                    if ((dataModel.DataType.Name.ToUpper() == "BITFIELD_8") || (dataModel.DataType.Name.ToUpper() == "BYTE") ||
                       (dataModel.DataType.Name.ToUpper() == "CHAR") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE") ||
                       (dataModel.DataType.Name.ToUpper() == "HEXBYTE2") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE3") ||
                       (dataModel.DataType.Name.ToUpper() == "HEXBYTE4") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE5") ||
                       (dataModel.DataType.Name.ToUpper() == "HEXBYTE6") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE7") ||
                       (dataModel.DataType.Name.ToUpper() == "HEXBYTE8") || (dataModel.DataType.Name.ToUpper() == "INT16") ||
                       (dataModel.DataType.Name.ToUpper() == "INT32") || (dataModel.DataType.Name.ToUpper() == "INT64")
                       )
                    {
                        validData = dataModel.ValidDataList.FirstOrDefault(d => CGeneral.ConvertToInt64(d.Value) .ToString() == strValue.ToLower());
                        if (validData != null)
                        {
                            strResult = validData.Name;
                        }
                    }
                    else if ((dataModel.DataType.Name.ToUpper() == "SBYTE") || (dataModel.DataType.Name.ToUpper() == "UINT16") ||
                            (dataModel.DataType.Name.ToUpper() == "UINT32") || (dataModel.DataType.Name.ToUpper() == "UINT64"))
                    {
                        validData = dataModel.ValidDataList.FirstOrDefault(d => CGeneral.ConvertToInt64(d.Value).ToString() == strValue.ToLower());
                        if (validData != null)
                        {
                            strResult = validData.Name;
                        }
                    }
                     
                }
            }
            if ((strResult == "") && (dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
            {
                CXmlStructure.ConditionalValidDataModel conValiData = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                if (conValiData != null)
                {
                    CXmlStructure.ValidDataModel validData = conValiData.ValidDataList.FirstOrDefault(d => d.Value.ToLower() == strValue.ToLower());
                    if (validData != null)
                    {
                        strResult = validData.Name;
                    }
                    else
                    {
                        if ((dataModel.DataType.Name.ToUpper() == "BITFIELD_8") || (dataModel.DataType.Name.ToUpper() == "BYTE") ||
                           (dataModel.DataType.Name.ToUpper() == "CHAR") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE") ||
                           (dataModel.DataType.Name.ToUpper() == "HEXBYTE2") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE3") ||
                           (dataModel.DataType.Name.ToUpper() == "HEXBYTE4") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE5") ||
                           (dataModel.DataType.Name.ToUpper() == "HEXBYTE6") || (dataModel.DataType.Name.ToUpper() == "HEXBYTE7") ||
                           (dataModel.DataType.Name.ToUpper() == "HEXBYTE8") || (dataModel.DataType.Name.ToUpper() == "INT16") ||
                           (dataModel.DataType.Name.ToUpper() == "INT32") || (dataModel.DataType.Name.ToUpper() == "INT64")
                           )
                        {
                            validData = conValiData.ValidDataList.FirstOrDefault(d => CGeneral.ConvertToInt64(d.Value).ToString() == strValue.ToLower());
                            if (validData != null)
                            {
                                strResult = validData.Name;
                            }
                        }
                        else if ((dataModel.DataType.Name.ToUpper() == "SBYTE") || (dataModel.DataType.Name.ToUpper() == "UINT16") ||
                                (dataModel.DataType.Name.ToUpper() == "UINT32") || (dataModel.DataType.Name.ToUpper() == "UINT64"))
                        {
                            validData = conValiData.ValidDataList.FirstOrDefault(d => CGeneral.ConvertToInt64(d.Value).ToString() == strValue.ToLower());
                            if (validData != null)
                            {
                                strResult = validData.Name;
                            }
                        }
                    }
                }
            }
            return strResult;
        }//------------------------------    
        //
        public static string GetTextMessageModel(CXmlStructure.SubjectModel s, bool bQuestion)
        {
            // Builds a readable template for a subject. It starts with the card/index prefix
            // chosen by Index name, using [CardJumper] and [Index] placeholders, then the subject
            // name, then "?" or each field as "Name: " plus its allowed names, its conditional
            // choices or "[<Type>Value]". Fields are joined with no separator and the group is
            // left out. Index names not listed get no prefix.
            string txt = "";
            if (s.Index.Name == "Service")
            {
                txt = "Card:- | Service:- | ";
            }
            else if (s.Index.Name == "Card")
            {
                txt = "Card:[CardJumper] | Channel:- | ";
            }
            else if (s.Index.Name == "Channel")
            {
                txt = "Card:[CardJumper] | Channel:[Index] | ";
            }
            else if (s.Index.Name == "ReadDataChannel")
            {
                txt = "Card:[CardJumper] | ReadDataChannel:[Index] | ";
            }
            else if (s.Index.Name == "WriteVoiceChannel")
            {
                txt = "Card:[CardJumper] | WriteVoiceChannel:[Index] | ";
            }
            else if (s.Index.Name == "WriteDataChannel")
            {
                txt = "Card:[CardJumper] | WriteDataChannel:[Index] | ";
            }
            else if (s.Index.Name == "RdBuffer")
            {
                txt = "Card:[CardJumper] | RdBuffer:[Index] | ";
            }
            else if (s.Index.Name == "WrBuffer")
            {
                txt = "Card:[CardJumper] | WrBuffer:[Index] | ";
            }
            else if (s.Index.Name == "E1Address")
            {
                txt = "Card:[CardJumper] | E1Address:[Index] | ";
            }
            else if (s.Index.Name == "E1Page")
            {
                txt = "Card:[CardJumper] | E1Page:[Index] | ";
            }
            //---

            txt += s.Name + " | ";
            if (bQuestion)
            {
                txt += "?";
            }
            else
            {
                for (int j = 0; j < s.DataList.Count; j++)
                {
                    txt += s.DataList[j].Name + ": ";
                    if (s.DataList[j].ValidDataList.Count != 0)
                    {
                        txt += "[";
                        for (int k = 0; k < s.DataList[j].ValidDataList.Count; k++)
                        {
                            if (k != 0)
                                txt += " | ";

                            txt += s.DataList[j].ValidDataList[k].Name;
                        }
                        // A variable last field gets "..." after its value names to show that it
                        // repeats.
                        if (j == s.DataList.Count - 1 && s.DataList[j].IsVariable)
                            txt += "...";

                        txt += "]";
                    }
                    else if (s.DataList[j].ConditionalValidDataList.Count != 0)
                    {
                        txt += "[";
                        for (int k = 0; k < s.DataList[j].ConditionalValidDataList.Count; k++)
                        {
                            if (k != 0)
                                txt += " | ";

                            // Each conditional choice reads "IF <previous value name> >
                            // [names...]", and choices are separated by " | ".
                            txt += "IF " + s.DataList[j].ConditionalValidDataList[k].Name + " > ";
                            txt += "[";
                            for (int m = 0; m < s.DataList[j].ConditionalValidDataList[k].ValidDataList.Count; m++)
                            {
                                if (m != 0)
                                    txt += " | ";

                                txt += s.DataList[j].ConditionalValidDataList[k].ValidDataList[m].Name;
                            }
                            txt += "]";
                        }
                        txt += "]";
                    }
                    else if (s.DataList[j].ConditionalBitFieldList.Count != 0)
                    {
                        txt += "[(";
                        for (int k = 0; k < s.DataList[j].ConditionalBitFieldList.Count; k++)
                        {
                            if (k != 0)
                                txt += " , ";

                            txt += "IF " + s.DataList[j].ConditionalBitFieldList[k].Name + " > ";
                            txt += "[";
                            // Only commas are written for the sub-fields of a conditional bit
                            // field, not their names, so three sub-fields give "[,,]".
                            for (int d1 = 0; d1 < s.DataList[j].ConditionalBitFieldList[k].DataList.Count; d1++)
                            {
                                if (d1 > 0)
                                    txt += ",";
                            }
                            txt += "]";
                        }
                        txt += ")]";
                    }
                    else
                    {
                        txt += "[" + s.DataList[j].DataType.Name + "Value]";
                    }
                }
            }
            return txt;
        }//------
        /// <summary>
        /// Turns parsed text into an entry. A name found among the valid values gives that value,
        /// with the text kept as the value name; otherwise the text itself is the value.
        /// Conditional names are searched only when previousData exists. For example, with On
        /// defined as 1, "On" gives value "1" and name "On", while "7" gives value "7" and no name.
        /// </summary>
        private static CDataStructure CreateData(CXmlStructure.DataModel dataModel, string strTemp, CDataStructure previousData)
        {
            string strName = dataModel.Name;
            string strValue = "";
            string strValueName = "";
            if ((dataModel.ValidDataList.Count != 0) && (dataModel.ConditionalValidDataList.Count == 0))
            {
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Name == strTemp);
                if (val != null)
                {
                    strValue = val.Value;
                    strValueName = strTemp;
                }
                else
                {
                    strValue = strTemp;

                }
            }
            else if ((dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
            {
                // With conditional lists present, the plain ValidDataList is still searched first,
                // before the list selected by the previous entry's value name.
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Name == strTemp);
                if (val != null)
                {
                    strValue = val.Value;
                    strValueName = strTemp;
                }
                else
                {
                    //CMD10020 
                    CXmlStructure.ConditionalValidDataModel conVal = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                    if (conVal != null)
                    {
                        CXmlStructure.ValidDataModel val1 = conVal.ValidDataList.FirstOrDefault(d => d.Name == strTemp);
                        if (val1 != null)
                        {
                            strValue = val1.Value;
                            strValueName = strTemp;
                        }
                        else
                        {
                            strValue = strTemp;
                        }
                    }
                    else
                    {
                        strValue = strTemp;
                    }
                }
            }
            else
            {
                strValue = strTemp;
            }
            return new CDataStructure(strName, strValue, strValueName, null);
        }//----
        /// <summary>
        /// Finds the symbolic name for an exact value text, using the same lookup order as
        /// CreateData, then turns "0x" values into decimal. The name match runs before that
        /// conversion, so a "0x" value matches only a definition written the same way.
        /// </summary>
        private static CDataStructure CreateDataFromValue(CXmlStructure.DataModel dataModel, string strValue, CDataStructure previousData)
        {
            string strName = dataModel.Name;
            string strValueName = "";
            if ((dataModel.ValidDataList.Count != 0) && (dataModel.ConditionalValidDataList.Count == 0))
            {
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Value == strValue);
                if (val != null)
                {
                    strValueName = val.Name;
                }
            }
            else if ((dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
            {
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Value == strValue);
                if (val != null)
                {
                    strValueName = val.Name;
                }
                else
                {
                    //CMD10020 
                    CXmlStructure.ConditionalValidDataModel conVal = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                    if (conVal != null)
                    {
                        CXmlStructure.ValidDataModel val1 = conVal.ValidDataList.FirstOrDefault(d => d.Value == strValue);
                        if (val1 != null)
                        {
                            strValueName = val1.Name;
                        }
                    }
                }
            }
            //--- Convert from hex
            if(strValue.ToLower().StartsWith("0x"))
            {
                strValue = CGeneral.ConvertToInt64(strValue).ToString();
            }
            return new CDataStructure(strName, strValue, strValueName, null);
        }//--------------------
        /// <summary>
        /// Resolves a symbolic name to its value. When no value is found, the given text becomes
        /// the value and the name is cleared, so "42" with no match gives value "42" and no name.
        /// "0x" values are then turned into decimal.
        /// </summary>
        private static CDataStructure CreateDataFromValueName(CXmlStructure.DataModel dataModel, string strValueName, CDataStructure previousData)
        {
            string strName = dataModel.Name;
            string strValue = "";
            if ((dataModel.ValidDataList.Count != 0) && (dataModel.ConditionalValidDataList.Count == 0))
            {
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Name == strValueName);
                if (val != null)
                {
                    strValue = val.Value;
                }
            }
            else if ((dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
            {
                CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Name == strValueName);
                if (val != null)
                {
                    strValue = val.Value;
                }
                else
                {
                    //CMD10020 
                    CXmlStructure.ConditionalValidDataModel conVal = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                    if (conVal != null)
                    {
                        CXmlStructure.ValidDataModel val1 = conVal.ValidDataList.FirstOrDefault(d => d.Name == strValueName);
                        if (val1 != null)
                        {
                            strValue = val1.Value;
                        }
                    }
                }
            }
            if (strValue.Length == 0)
            {
                strValue = strValueName;
                strValueName = "";
            }
            //--- Convert from hex
            if (strValue.ToLower().StartsWith("0x"))
            {
                strValue = CGeneral.ConvertToInt64(strValue).ToString();
            }
            return new CDataStructure(strName, strValue, strValueName, null);
        }//------------------------------------
        /// <summary>
        /// Builds the entry for the field at iDataIndex from a value, matching defined values
        /// case-insensitively. It returns null when the index is past the subject's last field. Hex
        /// input becomes decimal after the name lookup.
        /// </summary>
        private static CDataStructure CreateData(CXmlStructure.SubjectModel subject, int iDataIndex, string strValue, CDataStructure previousData = null)
        {
            if (iDataIndex < subject.DataList.Count)
            {
                CXmlStructure.DataModel dataModel = subject.DataList[iDataIndex];
                string strValueName = "";
                if ((dataModel.ValidDataList.Count != 0) && (dataModel.ConditionalValidDataList.Count == 0))
                {
                    CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Value.ToLower().ToString() == strValue.ToLower());
                    if (val != null)
                    {
                        strValueName = val.Name;
                    }
                }
                else if ((dataModel.ConditionalValidDataList.Count != 0) && (previousData != null))
                {
                    CXmlStructure.ValidDataModel val = dataModel.ValidDataList.FirstOrDefault(d => d.Value.ToLower().ToString() == strValue.ToLower());
                    if (val != null)
                    {
                        strValueName = val.Name;
                    }
                    else
                    {
                        //CMD10020 
                        CXmlStructure.ConditionalValidDataModel conVal = dataModel.ConditionalValidDataList.FirstOrDefault(d => d.Name == previousData.m_strValueName);
                        if (conVal != null)
                        {
                            CXmlStructure.ValidDataModel val1 = conVal.ValidDataList.FirstOrDefault(d => d.Value.ToLower().ToString() == strValue.ToLower());
                            if (val1 != null)
                            {
                                strValueName = val1.Name;
                            }
                        }
                    }
                }
                //--- Convert from hex
                if (strValue.ToLower().StartsWith("0x"))
                {
                    strValue = CGeneral.ConvertToInt64(strValue).ToString();
                }
                return new CDataStructure(dataModel.Name, strValue, strValueName, null);
            }
            else
                return null;
        }//---
        /// <summary>
        /// Looks up the group and subject by code, returning null and logging when either is
        /// missing. previousData is passed as null, so only fields without conditional value lists
        /// can get a value name.
        /// </summary>
        public static CDataStructure CreateData(BriraTix.clsLog log, List<CXmlStructure.GroupModel> listGroup, int iGroupCode, int iSubjectCode, int iDataIndex, string strValue)
        {
            CXmlStructure.GroupModel group = GetXmlGroup(log, listGroup, iGroupCode);
            if (group == null)
                return null;
            CXmlStructure.SubjectModel subject = GetXmlSubject(log, group.SubjectList, iSubjectCode);
            if (subject == null)
                return null;
            return CreateData(subject, iDataIndex, strValue,null);
        }//-----
        /// <summary>
        /// Same as above, but finds the group and subject by their exact, case-sensitive names.
        /// </summary>
        public static CDataStructure CreateData(BriraTix.clsLog log, List<CXmlStructure.GroupModel> listGroup, string strGroupName, string strSubjectName, int iDataIndex, string strValue)
        {
            CXmlStructure.GroupModel group = GetXmlGroup(log, listGroup, strGroupName);
            if (group == null)
                return null;
            CXmlStructure.SubjectModel subject = GetXmlSubject(log, group.SubjectList, strSubjectName);
            if (subject == null)
                return null;
            return CreateData(subject, iDataIndex, strValue, null);
        }
       
        /// <summary>
        /// Returns the number of defined fields, where a variable field counts once however many
        /// elements it takes. Returns 0 when the group code or subject name is not found, and
        /// unlike the lookup helpers it logs nothing.
        /// </summary>
        public static int GetDataCount(List<CXmlStructure.GroupModel> listGroup, int iGroupCode, string strSubjectName)
        {
            CXmlStructure.GroupModel group = listGroup.FirstOrDefault(d => d.Code.Value == iGroupCode);
            if (group == null)
                return 0;
            CXmlStructure.SubjectModel subject = group.SubjectList.FirstOrDefault(d => d.Name == strSubjectName);
            if (subject == null)
                return 0;
            return subject.DataList.Count;
        }//-----
        #endregion local functions
    }//----------------------
}//------------
