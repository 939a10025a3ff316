/*
 * Defines the program's message vocabulary as compile-time constants. Each numeric subject code is
 * paired with a subject name, and there are data-type tags, index and routing strings, and colour
 * codes. Under CDataNameOfSubject, each subject has field names with matching lists of valid text
 * names and numeric values. The only run-time state is one static int, reachable under a second
 * property name. Every other member is const, so its value is copied into the calling code when
 * that code is compiled. Two pairs of GetColor overloads turn a call-type or colour code, given as
 * a number or as its name, into a display Color.
 */
using System;
using System.Drawing;

namespace LanriLio
{
    /// <summary>
    /// A container type only: every member is const, static or a nested class, so nothing here
    /// needs an instance. Members are reached by path, for example
    /// CTFConst.CSubjectCost.m_SubjectCode_Save. After changing any const value, rebuild every
    /// assembly that uses it, because each caller keeps the value it was compiled with.
    /// </summary>
    public class CTFConst
    {
        /// <summary>
        /// The only mutable member. It is a static field shared by the whole process: CMsgXmlReader.Read
        /// sets it to the code of the catalogue's recorder group. Because it is not const, it is read
        /// at run time, unlike the rest.
        /// </summary>
        public static int m_GroupCode_TelsaRecorder;
        /// <summary>
        /// Fixed text name that goes with the numeric group code. The code itself is in the
        /// settable static field above; only this name is known at compile time.
        /// </summary>
        public const string m_GroupName_TelsaRecorder = "TelsaRecorder";
        /// <summary>
        /// A second name for the same storage. Both accessors go straight to
        /// m_GroupCode_TelsaRecorder, so a value set through either name is what the other returns.
        /// Until some code assigns a value, both read the int default of 0.
        /// </summary>
        public static int m_GroupCode_NorvivexRecorder
        {
            // Reads the shared static field directly, with no copy or cache, so it always sees the
            // latest assignment made through either name.
            get { return m_GroupCode_TelsaRecorder; }
            set { m_GroupCode_TelsaRecorder = value; }
        }

        // subject 屬性定義
        public class CSubjectCost
        {
            // 主题定义
            public const int m_SubjectCode_Free = 0; // 不能移除和改變
            /// <summary>
            /// Each subject is a pair of constants: an int code and the string name used for it.
            /// The codes run from 0 to 113 but have gaps: for example, 37, 44 and 59 have no
            /// constant. Code that walks a numeric range must not assume every value has a subject.
            /// Nothing in this class maps a code to its name; a lookup has to pair the two
            /// constants itself.
            /// </summary>
            public const string m_SubjectName_Free = "Free"; //  不能移除和改變
            public const int m_SubjectCode_CardStruct = 1;
            public const string m_SubjectName_CardStruct = "CardStruct";
            public const int m_SubjectCode_RdBuffStruct = 2;
            public const string m_SubjectName_RdBuffStruct = "RdBuffStruct";
            public const int m_SubjectCode_WrBuffStruct = 3;
            public const string m_SubjectName_WrBuffStruct = "WrBuffStruct";
            public const int m_SubjectCode_About = 4;
            public const string m_SubjectName_About = "About";
            public const int m_SubjectCode_Time = 5;
            public const string m_SubjectName_Time = "Time";
            public const int m_SubjectCode_Cards = 6;
            public const string m_SubjectName_Cards = "Cards";
            /// <summary>
            /// Codes 7, 8 and 9 cover one chip's read request, read report and write. The request
            /// and the report get separate codes, so a handler tells them apart by number, not by a
            /// direction flag.
            /// </summary>
            public const int m_SubjectCode_MT9076_Read_Request = 7;
            public const string m_SubjectName_MT9076_Read_Request = "MT9076_Read_Request";
            public const int m_SubjectCode_MT9076_Read_Report = 8;
            public const string m_SubjectName_MT9076_Read_Report = "MT9076_Read_Report";
            public const int m_SubjectCode_MT9076_Write = 9;
            public const string m_SubjectName_MT9076_Write = "MT9076_Write";
            public const int m_SubjectCode_WriteVoiceChannel = 10;
            public const string m_SubjectName_WriteVoiceChannel = "WriteVoiceChannel";
            public const int m_SubjectCode_WriteDataChannel = 11;
            public const string m_SubjectName_WriteDataChannel = "WriteDataChannel";
            public const int m_SubjectCode_WriteBuffer = 12;
            public const string m_SubjectNAme_WriteBuffer = "WriteBuffer";
            public const int m_SubjectCode_GetConstValue = 13;
            public const string m_SubjectName_GetConstValue = "GetConstValue";
            public const int m_SubjectCode_Card_Debug_HexByte_nVarLength_Value = 14;
            public const string m_SubjectName_Card_Debug_HexByte_nVarLength_Value = "Card_Debug_HexByte_nVarLength_Value";

            /// <summary>
            /// Codes 15 to 17 form a group for the Inc test: start a test, report a result, reset.
            /// The result's field names and its Synced and UnSynced values are in the nested
            /// CIncResult class further down.
            /// </summary>
            public const int m_SubjectCode_IncTest = 15;
            public const string m_SubjectName_IncTest = "IncTest";
            public const int m_SubjectCode_IncResult = 16;
            public const string m_SubjectName_IncResult = "IncResult";
            public const int m_SubjectCode_ResetInc = 17;
            public const string m_SubjectName_ResetInc = "ResetInc";
            /// <summary>
            /// The two E1 chips get separate codes throughout: 18 and 19 for HDLC packets, 53 and
            /// 54 for alarms, 57 and 58 for status. The packet names spell the chip as Chip1 and
            /// Chip2. The alarm and status names use Chip#1 and Chip#2 with a '#'. Match against
            /// the constants, not against a name built from the chip number.
            /// </summary>
            public const int m_SubjectCode_E1_Chip1_HDLC_Packet = 18;
            public const string m_SubjectName_E1_Chip1_HDLC_Packet = "E1_Chip1_HDLC_Packet";
            public const int m_SubjectCode_E1_Chip2_HDLC_Packet = 19;
            public const string m_SubjectName_E1_Chip2_HDLC_Packet = "E1_Chip2_HDLC_Packet";
            public const int m_SubjectCode_UsbInfo = 20;
            public const string m_SubjectName_UsbInfo = "UsbInfo";
            public const int m_SubjectCode_DownloadFirmware = 21;
            public const string m_SubjectName_DownloadFirmware = "DownloadFirmware";
            public const int m_SubjectCode_DownloadProgramRequest = 22;
            public const string m_SubjectName_DownloadProgramRequest = "DownloadProgramRequest";
            public const int m_SubjectCode_CheckSyncTime = 23;
            public const string m_SubjectName_CheckSyncTime = "CheckSyncTime";
            public const int m_SubjectCode_DownloadProgramRequest_Debug = 24;
            public const string m_SubjectName_DownloadProgramRequest_Debug = "DownloadProgramRequest_Debug";
            public const int m_SubjectCode_IO = 25;
            public const string m_SubjectName_IO = "IO";
            public const int m_SubjectCode_DownloadProgram = 26;
            public const string m_SubjectName_DownloadProgram = "DownloadProgram";
            public const int m_SubjectCode_Channel_VOX_Information = 27;
            public const string m_SubjectName_Channel_VOX_Information = "Channel_VOX_Information";
            public const int m_SubjectCode_new_event = 28;
            public const string m_SubjectName_new_event = "new_event";
            public const int m_SubjectCode_AllChannelCount = 29;
            public const string m_SubjectName_AllChannelCount = "AllChannelCount";
            public const int m_SubjectCode_Save = 30;
            /// <summary>
            /// The name string for code 30 is held under this identifier, with a lower-case 's'
            /// after "m_". Refer to it exactly as spelled.
            /// </summary>
            public const string m_subjectName_Save = "Save";
            public const int m_SubjectCode_Hook = 31;
            public const string m_SubjectName_Hook = "Hook";
            public const int m_SubjectCode_Led = 32;
            public const string m_SubjectName_Led = "Led";
            public const int m_SubjectCode_Number = 33;
            public const string m_SubjectName_Number = "Number";
            public const int m_SubjectCode_SaveDataChannel = 34;
            public const string m_SubjectName_SaveDataChannel = "SaveDataChannel";
            public const int m_SubjectCode_SaveBuffer = 35;
            public const string m_SubjectName_SaveBuffer = "SaveBuffer";
            public const int m_SubjectCode_E1_Q931_InformationElement = 36;
            public const string m_SubjectName_E1_Q931_InformationElement = "E1_Q931_InformationElement";
            /// <summary>
            /// Code 38 follows 36 directly. There is no subject 37, so a table indexed by code
            /// needs a slot or a guard for the missing value.
            /// </summary>
            public const int m_SubjectCode_Channel_Debug_HexByteBuffer_Value = 38;
            public const string m_SubjectName_Channel_Debug_HexByteBuffer_Value = "Channel_Debug_HexByteBuffer_Value";
            public const int m_SubjectCode_Vox = 39;
            /// <summary>
            /// The name text is upper-case "VOX" although the identifier is mixed case. C# string
            /// equality and switch are case-sensitive, so "Vox" would not match.
            /// </summary>
            public const string m_SubjectName_Vox = "VOX";
            public const int m_SubjectCode_FSKDateTime = 40;
            public const string m_SubjectName_FSKDateTime = "FSKDateTime";
            public const int m_SubjectCode_ManualSave = 41;
            public const string m_SubjectName_ManualSave = "ManualSave";
            public const int m_SubjectCode_DtmfSetting = 42;
            public const string m_SubjectName_DtmfSetting = "DtmfSetting";
            public const int m_SubjectCode_DtmfSend = 43;
            public const string m_SubjectName_DtmfSend = "DtmfSend";
            public const int m_SubjectCode_Card_Debug_Byte_Value = 45;
            public const string m_SubjectName_Card_Debug_Byte_Value = "Card_Debug_Byte_Value";
            public const int m_SubjectCode_Card_Debug_SByte_Value = 46;
            public const string m_SubjectName_Card_Debug_SByte_Value = "Card_Debug_SByte_Value";
            public const int m_SubjectCode_Card_Debug_HexByte_Value = 47;
            public const string m_SubjectName_Card_Debug_HexByte_Value = "Card_Debug_HexByte_Value";
            public const int m_SubjectCode_E1_Q931_Message = 48;
            /// <summary>
            /// The name string for code 48 is held under this identifier with the doubled N. Use
            /// the identifier exactly as it stands.
            /// </summary>
            public const string m_SubjectNName_E1_Q931_Message = "E1_Q931_Message";
            public const int m_SubjectCode_InstallPath = 49;
            public const string m_SubjectName_InstallPath = "InstallPath";
            public const int m_SubjectCode_ShowSignalRdVoiceChannel = 50;
            /// <summary>
            /// The name text for code 50 is just "ShowSignal", not the identifier's full
            /// "ShowSignalRdVoiceChannel". Comparing a received name with the longer text would
            /// miss this subject.
            /// </summary>
            public const string m_SubjectName_ShowSignalRdVoiceChannel = "ShowSignal";
            public const int m_SubjectCode_ShowSignalRdDataChannel = 51;
            public const string m_SubjectName_ShowSignalRdDataChannel = "ShowSignalRdDataChannel";
            public const int m_SubjectCode_ShowSignalCardIO = 52;
            public const string m_SubjectName_ShowSignalCardIO = "ShowSignalCardIO";
            public const int m_SubjectCode_E1_Chip1_Alarm = 53;
            /// <summary>
            /// Alarm and status names contain a '#', unlike the HDLC packet names for the same
            /// chips. Code that builds these strings must include the '#'.
            /// </summary>
            public const string m_SubjectName_E1_Chip1_Alarm = "E1_Chip#1_Alarm";
            public const int m_SubjectCode_E1_Chip2_Alarm = 54;
            public const string m_SubjectName_E1_Chip2_Alarm = "E1_Chip#2_Alarm";
            public const int m_SubjectCode_ShowSignalRdBuffer = 55;
            public const string m_SubjectName_ShowSignalRdBuffer = "ShowSignalRdBuffer";
            public const int m_SubjectCode_ShowDC = 56;
            public const string m_SubjectName_ShowDC = "ShowDC";
            public const int m_SubjectCode_E1_Chip1_Status = 57;
            public const string m_SubjectName_E1_Chip1_Status = "E1_Chip#1_Status";
            public const int m_SubjectCode_E1_Chip2_Status = 58;
            public const string m_SubjectName_E1_Chip2_Status = "E1_Chip#2_Status";
            /// <summary>
            /// Code 59 is unused, between chip status 58 and SoundBeep 60.
            /// </summary>
            public const int m_SubjectCode_SoundBeep = 60;
            public const string m_SubjectName_SoundBeep = "SoundBeep";
            public const int m_SubjectCode_Card_Info = 61;
            public const string m_SubjectName_Card_Info = "Card_Info";
            public const int m_SubjectCode_CardDebug = 62;
            public const string m_SubjectName_CardDebug = "CardDebug";
            public const int m_SubjectCode_ServiceLog = 63;
            public const string m_SubjectName_ServiceLog = "ServiceLog";
            public const int m_SubjectCode_CardIO = 64;
            public const string m_SubjectName_CardIO = "CardIO";
            /// <summary>
            /// Code 65 has no constant, between CardIO at 64 and this entry at 66.
            /// </summary>
            public const int m_SubjectCode_DelayToStartDevices = 66;
            public const string m_SubjectName_DelayToStartDevices = "DelayToStartDevices";
            public const int m_SubjectCode_SaveCardIO = 67;
            public const string m_SubjectName_SaveCardIO = "SaveCardIO";
            public const int m_SubjectCode_ServiceCardIni = 68;
            public const string m_SubjectName_ServiceCardIni = "ServiceCardIni";
            public const int m_SubjectCode_DSP_Chip_Status = 69;
            /// <summary>
            /// The name string for code 69 sits in the field called simply m_SubjectName, without a
            /// suffix. It is the field to use when the DSP chip status name is needed.
            /// </summary>
            public const string m_SubjectName = "DSP_Chip_Status";
            public const int m_SubjectCode_MirrorMessageByCard_Debug = 70;
            public const string m_SubjectName_MirrorMessageByCard_Debug = "MirrorMessageByCard_Debug";
            public const int m_SubjectCode_ServiceDebug = 71;
            public const string m_SubjectName_ServiceDebug = "ServiceDebug";
            public const int m_SubjectCode_HookLevel = 72;
            /// <summary>
            /// The name text "Hook_Adjust" differs from the identifier's HookLevel. The same holds
            /// for the VOX entry below, whose text is "VOX_Adjust". Matching must use the string
            /// values.
            /// </summary>
            public const string m_SubjectName_HookLevel = "Hook_Adjust";
            public const int m_SubjectCode_VoxLevel = 73;
            public const string m_SubjectName_VoxLevel = "VOX_Adjust";
            public const int m_SubjectCode_CardError = 74;
            public const string m_SubjectName_CardError = "CardError";
            /// <summary>
            /// The code constant for 75 is named m_Subject_Channel_main_Information, without "Code"
            /// in it. A search for an m_SubjectCode_ name will not find it.
            /// </summary>
            public const int m_Subject_Channel_main_Information = 75;
            public const string m_SubjectName_Channel_main_Information = "Channel_main_Information";
            public const int m_SubjectCode_RecordingFileName = 76;
            public const string m_SubjectName_RecordingFileName = "RecordingFileName";
            public const int m_SubjectCode_RingTime = 77;
            public const string m_SubjectName_RingTime = "RingTime";
            public const int m_SubjectCode_Channel_Debug_Byte_Value = 79;
            public const string m_SubjectName_Channel_Debug_Byte_Value = "Channel_Debug_Byte_Value";
            public const int m_SubjectCode_UsbError = 80;
            public const string m_SubjectName_UsbError = "UsbError";
            public const int m_SubjectCode_CyDevice = 81;
            public const string m_SubjectName_CyDevice = "CyDevice";
            public const int m_SubjectCode_TaskManager = 82;
            public const string m_SubjectName_TaskManager = "TaskManager";
            public const int m_SubjectCode_Channel_DC_Hook_Information = 83;
            public const string m_SubjectName_Channel_DC_Hook_Information = "Channel_DC_Hook_Information";
            /// <summary>
            /// Codes 84 to 86 have no constants, so Resource_Monitor at 87 follows
            /// Channel_DC_Hook_Information at 83 directly.
            /// </summary>
            public const int m_SubjectCode_Resource_Monitor = 87;
            public const string m_SubjectName_Resource_Monitor = "Resource_Monitor";
            public const int m_SubjectCode_MSP_Chip_Status = 88;
            public const string m_SubjectName_MSP_Chip_Status = "MSP_Chip_Status";
            public const int m_SubjectCode_RunShortcut = 90;
            public const string m_SubjectName_RunShortcut = "RunShortcut";
            public const int m_SubjectCode_Reset = 91;
            public const string m_SubjectName_Reset = "Reset";
            public const int m_SubjectCode_ExistedCards_Info = 92;
            public const string m_SubjectName_ExistedCards_Info = "ExistedCards_Info";
            public const int m_SubjectCode_Channel_Debug_Char_Value = 95;
            public const string m_SubjectName_Channel_Debug_Char_Value = "Channel_Debug_Char_Value";
            /// <summary>
            /// Subjects for IVR use codes 99, 112 and 113. The status values for the ivr_Hook
            /// subject are defined in the nested CIvrHook class.
            /// </summary>
            public const int m_SubjectCode_ivr_Job = 99;
            public const string m_SubjectName_ivr_Job = "ivr_Job";
            /// <summary>
            /// Code 100 is the call-window subject. Its Status, Call_Type and Color fields, and the
            /// two GetColor pairs that colour it, are in CDataNameOfSubject.CCallWindow.
            /// </summary>
            public const int m_SubjectCode_CallWindow = 100;
            public const string m_SubjectName_CallWindow = "CallWindow";
            public const int m_SubjectCode_EndPointAbort = 101;
            public const string m_SubjectName_EndPointAbort = "EndPointAbort";
            public const int m_SubjectCode_EndPointReset = 102;
            public const string m_SubjectName_EndPointReset = "EndPointReset";
            public const int m_SubjectCode_SearchCards = 103;
            public const string m_SubjectName_SearchCards = "SearchCards";
            public const int m_SubjectCode_StopSave_ByDtmf = 104;
            public const string m_SubjectName_StopSave_ByDtmf = "StopSave_ByDtmf";
            public const int m_SubjectCode_SQLConfig = 105;
            public const string m_SubjectName_SQLConfig = "SQLConfig";
            /// <summary>
            /// Codes 106, 107 and 109 have no constants, so the numbers from 105 to 111 are not
            /// contiguous.
            /// </summary>
            public const int m_SubjectCode_Alarm = 108;
            public const string m_SubjectName_Alarm = "Alarm";
            public const int m_SubjectCode_FeatureCodePass = 110;
            public const string m_SubjectName_FeatureCodePass = "FeatureCodePass";
            public const int m_SubjectCode_PhoneBook = 111;
            public const string m_SubjectName_PhoneBook = "PhoneBook";
            public const int m_SubjectCode_ivr_Hook = 112;
            public const string m_SubjectName_ivr_Hook = "ivr_Hook";
            public const int m_SubjectCode_ivr_Play = 113;
            public const string m_SubjectName_ivr_Play = "ivr_Play";
        }

        /// <summary>
        /// Type tags compared as text. The one-byte hex tag is named HEXBYTE1 in code, but its text
        /// is "HEXBYTE" with no digit, while HEXBYTE2 to HEXBYTE8 carry their digit. Match on the
        /// string values; don't rebuild a tag from a number, because "HEXBYTE1" would not match.
        /// </summary>
        public class CDataTypeConst
        {
            public const string HEXBYTE1 = "HEXBYTE";
            public const string HEXBYTE2 = "HEXBYTE2";
            public const string HEXBYTE3 = "HEXBYTE3";
            public const string HEXBYTE4 = "HEXBYTE4";
            public const string HEXBYTE5 = "HEXBYTE5";
            public const string HEXBYTE6 = "HEXBYTE6";
            public const string HEXBYTE7 = "HEXBYTE7";
            public const string HEXBYTE8 = "HEXBYTE8";
            /// <summary>
            /// A tag for eight bits handled as separate flags, kept apart from the plain BYTE and
            /// SBYTE tags.
            /// </summary>
            public const string BITFIELD_8 = "BITFIELD_8";
            public const string INT16 = "INT16";
            public const string UINT16 = "UINT16";
            public const string INT32 = "INT32";
            public const string UINT32 = "UINT32";
            public const string INT64 = "INT64";
            public const string UINT64 = "UINT64";
            public const string CHAR = "CHAR";
            public const string BYTE = "BYTE";
            public const string SBYTE = "SBYTE";
            /// <summary>
            /// STRING and FILENAME are separate tags, so a consumer can treat a file name
            /// differently from other text even though both hold characters.
            /// </summary>
            public const string STRING = "STRING";
            public const string FILENAME = "FILENAME";
        }

        // 索引定義
        public class CIndexConst
        {
            /// <summary>
            /// Index names that say which kind of object a message refers to. The strings "Card"
            /// and "Channel" are the same text as the Card and Channel data names in
            /// CDataNameOfSubject.CInfo, so comparing text alone cannot tell the two uses apart.
            /// </summary>
            public const string m_IndexService = "Service";
            public const string m_IndexCard = "Card";
            public const string m_IndexChannel = "Channel";
            public const string m_IndexReadDataChannel = "ReadDataChannel";
            public const string m_IndexWriteVoiceChannel = "WriteVoiceChannel";
            public const string m_IndexWriteDataChannel = "WriteDataChannel";
            public const string m_IndexRdBuffer = "RdBuffer";
            public const string m_IndexWrBuffer = "WrBuffer";

            /// <summary>
            /// Two more index names for addressing inside an E1 chip: a page and an address within
            /// it.
            /// </summary>
            public const string m_IndexE1Page = "E1Page";
            public const string m_IndexE1Address = "E1Address";
        }

        // 功能尋義
        public class CFunction
        {
            /// <summary>
            /// Routing keywords compared as text. In the identifiers the words run together in
            /// PascalCase. In the string values they are joined by underscores, with a lower-case
            /// "to" or "by" where present. Always compare against these constants rather than
            /// retyping the text.
            /// </summary>
            public const string ServiceReceive = "Service_Receive";
            public const string ServiceSend = "Service_Send";

            public const string ClientReceiveNonQuestion = "Client_Receive_NonQuestion";
            public const string ClientSendNonQuestion = "Client_Send_NonQuestion";
            public const string ClientSendQuestion = "Client_Send_Question";
            
            /// <summary>
            /// Each X_to_Y keyword names a source and a destination. The Question and NonQuestion
            /// suffixes split each pair into two distinct strings that must be matched exactly.
            /// </summary>
            public const string CardToServiceNonQuestion = "Card_to_Service_NonQuestion";
            public const string CardToServiceQuestion = "Card_to_Service_Question";
            public const string ClientToServiceNonQuestion = "Client_to_Service_NonQuestion";
            public const string ClientToServiceQuestion = "Client_to_Service_Question";
            public const string ServiceToCardNonQuestion = "Service_to_Card_NonQuestion";
            public const string ServiceToCardQuestion = "Service_to_Card_Question";
            
            public const string ServiceToClientNonQuestion = "Service_to_Client_NonQuestion";

            public const string BridgeToClientByService = "Bridge_to_Client_byService";
            /// <summary>
            /// This value is the same text, "SpecificFunction", as RunSpecificFunctionByClient
            /// further down. A received string alone cannot show which of the two was meant. Two
            /// case labels using both constants in one switch would not compile, because C# rejects
            /// duplicate case values.
            /// </summary>
            public const string RunSpecificFunctionByService = "SpecificFunction";
            public const string ToConfigFileByService = "to_ConfigFile_byService";
            public const string ToRecordStructByService = "to_RecordStruct_byService";
            public const string ToLogFileByService = "to_LogFile_byService";
            public const string AnswerFromConfigFileByService = "Answer_from_ConfigFile_byService";
            public const string BridgeToCardByService = "Bridge_to_Card_byService";
            public const string MirrorToClient = "Mirror_to_Client";
            public const string Mirror_to_Card = "Mirror_to_Card";
            
            public const string ClientMessageUi = "ClientMessageUi";
            public const string ClientPngUi = "ClientPngUi";
            public const string ClientAlarmUi = "ClientAlarmUi";
            public const string SetUiAndSendMessage = "Set_Ui_SendMessage";
            public const string SetUiForSpecificFunction = "Set_Ui_ForSpecificFuction";
            /// <summary>
            /// Same text as RunSpecificFunctionByService above, so either constant matches the same
            /// incoming string.
            /// </summary>
            public const string RunSpecificFunctionByClient = "SpecificFunction";
            public const string GetUi = "Get_Ui";
            public const string GetUiAllIni = "Get_Ui_All_ini";

            public const string ReportedWindow = "ReportedWindow";
            public const string TaskManager = "TaskManager";
            /// <summary>
            /// These two values carry no TaskManager prefix: the text is just "Percent_Gauge" and
            /// "SW_LED". Matching must use the constant's text, not a name built from the
            /// identifier.
            /// </summary>
            public const string TaskManagerData_Percent_Gauge = "Percent_Gauge";
            public const string TaskManagerData_SW_LED = "SW_LED";
            public const string WDTimer = "WDTimer";
        }

        /// <summary>
        /// Colour codes 0 to 6, each with a text name. They have the same numbers as the first
        /// seven entries in CCallWindow.CColor. That class adds Red_Blue as 7 and Red_Green as 8,
        /// which are not defined here.
        /// </summary>
        public class CColor
        {
            public const string m_Null_Name = "Null";
            public const int m_Null_Value = 0;
            public const string m_Gray_Name = "Gray";
            public const int m_Gray_Value = 1;
            public const string m_Blue_Name = "Blue";
            public const int m_Blue_Value = 2;
            public const string m_Green_Name = "Green";
            public const int m_Green_Value = 3;
            public const string m_Red_Name = "Red";
            public const int m_Red_Value = 4;
            public const string m_Orange_Name = "Orange";
            public const int m_Orange_Value = 5;
            public const string m_Yellow_Name = "Yellow";
            public const int m_Yellow_Value = 6;
        }

        // 主題之資料名稱
        public class CDataNameOfSubject
        {
            // m_SubjectCode_CallWindow
            public class CCallWindow
            {
                /// <summary>
                /// Start is 1 and Stop is 0. Because 0 is also the int default, a status field that
                /// was never set reads as Stop. The same Start and Stop values recur in Rd2ModeIni,
                /// Rd3ModeIni, CShowTaskManager and CSave.
                /// </summary>
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDataName
                    {
                        public const string m_Start= "Start";
                        public const string m_Stop = "Stop";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                    }
                }
                /// <summary>
                /// The call type is sent under the data name "Call_Type". Each valid text name has
                /// a matching number from 0 to 8, and both GetColor overloads below accept either
                /// form.
                /// </summary>
                public class CCall_Type
                {
                    public const string m_DataName = "Call_Type";
                    public class CValidDataName
                    {
                        public const string m_Null = "Null";
                        public const string m_Voice_Call = "Voice_Call";
                        public const string m_Incoming_Call = "Incoming_Call";
                        public const string m_Outgoing_Call = "Outgoing_Call";
                        public const string m_Missed_Call = "Missed_Call";
                        public const string m_Manual_Call = "Manual_Call";
                        public const string m_Tel_Disconnected_Call = "Tel_Disconnected_Call";
                        public const string m_Incoming_Missed_Call = "Incoming_Missed_Call";
                        public const string m_Outgoing_Missed_Call = "Outgoing_Missed_Call";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Null = 0;
                        public const int m_Voice_Call = 1;
                        public const int m_Incoming_Call = 2;
                        public const int m_Outgoing_Call = 3;
                        public const int m_Missed_Call = 4;
                        public const int m_Manual_Call = 5;
                        public const int m_Tel_Disconnected_Call = 6;
                        public const int m_Incoming_Missed_Call = 7;
                        public const int m_Outgoing_Missed_Call = 8;
                    }
                    /// <summary>
                    /// Maps a call-type number to a row colour. For example, 2 gives the light blue
                    /// FromArgb(170, 213, 255). 7 gives Salmon, the same as 4. 8 gives the same
                    /// light green as 3. Any value outside 0 to 8, including negatives, falls to
                    /// default and returns White, the same colour as 0.
                    /// </summary>
                    public static Color GetColor(int iCallType)
                    {
                        switch (iCallType)
                        {
                            case 0: return Color.White;
                            case 1: return Color.Silver;
                            case 2: return Color.FromArgb(170, 213, 255);
                            case 3: return Color.FromArgb(179, 255, 179);
                            case 4: return Color.Salmon;
                            case 5: return Color.SandyBrown;
                            case 6: return Color.Gold;
                            case 7: return Color.Salmon;
                            case 8: return Color.FromArgb(179, 255, 179);
                            default: return Color.White;
                        }
                    }
                    /// <summary>
                    /// Matches the text names from CValidDataName case-sensitively. For each name
                    /// it returns the same colour as the int overload does for that name's number,
                    /// so GetColor("Incoming_Call") equals GetColor(2). The literals are written
                    /// out here, not taken from the constants, so changing a constant's text does
                    /// not change what matches. A null or unknown string reaches default and gives
                    /// White.
                    /// </summary>
                    public static Color GetColor(string strCallType)
                    {
                        switch (strCallType)
                        {
                            case "Null": return Color.White;
                            case "Voice_Call": return Color.Silver;
                            case "Incoming_Call": return Color.FromArgb(170, 213, 255);
                            case "Outgoing_Call": return Color.FromArgb(179, 255, 179);
                            case "Missed_Call": return Color.Salmon;
                            case "Manual_Call": return Color.SandyBrown;
                            case "Tel_Disconnected_Call": return Color.Gold;
                            case "Incoming_Missed_Call": return Color.Salmon;
                            case "Outgoing_Missed_Call": return Color.FromArgb(179, 255, 179);
                            default: return Color.White;
                        }
                    }
                }
                /// <summary>
                /// Colour names are mapped to display colours that are not always the named colour.
                /// Gray shows as Silver, Blue and Green as light tints, Red as Salmon, Orange as
                /// SandyBrown and Yellow as Gold. Red_Blue and Red_Green each show as one colour.
                /// </summary>
                public class CColor
                {
                    public const string m_DataName = "Color";
                    public class CValidDataName
                    {
                        public const string m_Null = "Null";
                        public const string m_Gray = "Gray";
                        public const string m_Blue = "Blue";
                        public const string m_Green = "Green";
                        public const string m_Red = "Red";
                        public const string m_Orange = "Orange";
                        public const string m_Yellow = "Yellow";
                        public const string m_Red_Blue = "Red_Blue";
                        public const string m_Red_Green = "Red_Green";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Null = 0;
                        public const int m_Gray = 1;
                        public const int m_Blue = 2;
                        public const int m_Green = 3;
                        public const int m_Red = 4;
                        public const int m_Orange = 5;
                        public const int m_Yellow = 6;
                        public const int m_Red_Blue = 7;
                        public const int m_Red_Green = 8;
                    }
                    /// <summary>
                    /// The same switch as the call-type overload, so a number gives the same colour
                    /// in both classes. For example, 4 returns Salmon whether read as Missed_Call
                    /// or as Red. The parameter is named iCallType but receives a colour value.
                    /// Anything outside 0 to 8 returns White.
                    /// </summary>
                    public static Color GetColor(int iCallType)
                    {
                        switch (iCallType)
                        {
                            case 0: return Color.White;
                            case 1: return Color.Silver;
                            case 2: return Color.FromArgb(170, 213, 255);
                            case 3: return Color.FromArgb(179, 255, 179);
                            case 4: return Color.Salmon;
                            case 5: return Color.SandyBrown;
                            case 6: return Color.Gold;
                            case 7: return Color.Salmon;
                            case 8: return Color.FromArgb(179, 255, 179);
                            default: return Color.White;
                        }
                    }
                    /// <summary>
                    /// "Red_Blue" returns Salmon, the same as "Red". "Red_Green" returns the same
                    /// light green as "Green", so each two-colour name gets a single colour.
                    /// Matching is case-sensitive, and a null or unknown name returns White.
                    /// </summary>
                    public static Color GetColor(string strCallType)
                    {
                        switch (strCallType)
                        {
                            case "Null": return Color.White;
                            case "Gray": return Color.Silver;
                            case "Blue": return Color.FromArgb(170, 213, 255);
                            case "Green": return Color.FromArgb(179, 255, 179);
                            case "Red": return Color.Salmon;
                            case "Orange": return Color.SandyBrown;
                            case "Yellow": return Color.Gold;
                            case "Red_Blue": return Color.Salmon;
                            case "Red_Green": return Color.FromArgb(179, 255, 179);
                            default: return Color.White;
                        }
                    }
                }
            }

            // m_SubjectCode_PhoneBook
            public class CPhoneBook
            {
                /// <summary>
                /// Phone-book entry fields. Id, Name and Percent have no list of valid values, so
                /// any text or number is taken. Only Type has a fixed set, with None as 0, and 0 is
                /// also what an unset int holds.
                /// </summary>
                public class CId
                {
                    public const string m_DataName = "Id";
                }
                /// <summary>
                /// Number kinds for a phone-book entry, 0 to 3. The field's text name is "Type",
                /// the same text as the Type field in CNumber, so the subject decides which list
                /// applies.
                /// </summary>
                public class CType
                {
                    public const string m_DataName = "Type";
                    public class CValidDataName
                    {
                        public const string m_None = "None";
                        public const string m_Tel = "Tel";
                        public const string m_Fax = "Fax";
                        public const string m_Mob = "Mob";
                    }
                    public class CValidDataValue
                    {
                        public const int m_None = 0;
                        public const int m_Tel = 1;
                        public const int m_Fax = 2;
                        public const int m_Mob = 3;
                    }
                }
                public class CName
                {
                    public const string m_DataName = "Name";
                }
                public class CPercent
                {
                    public const string m_DataName = "Percent";
                }
            }

            /// <summary>
            /// Field names for the card-structure subject. The channel-count fields have no lists
            /// of valid values, so any count is accepted. The two mode fields below use the Start=1
            /// and Stop=0 pair.
            /// </summary>
            public class CCardStruct
            {
                public class CRdVoiceChNumbers
                {
                    public const string m_DataName = "RdVoiceChNumbers";
                }
                public class CWrVoiceChNumbers
                {
                    public const string m_DataName = "WrVoiceChNumbers";
                }
                public class CRdDataChNumbers
                {
                    public const string m_DataName = "RdDataChNumbers";
                }

                /// <summary>
                /// The text "CardJumper" is identical to the data name in
                /// CServiceCardIni.CCardJumper, so the same field name appears under two subjects.
                /// </summary>
                public class CCardJumper
                {
                    public const string m_DataName = "CardJumper";
                }

                public class CRd2ModeIni
                {
                    public const string m_DataName = "Rd2ModeIni";
                    public class CValidDataName
                    {
                        public const string m_Start = "Start";
                        public const string m_Stop = "Stop";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                    }
                }

                public class CRd3ModeIni
                {
                    public const string m_DataName = "Rd3ModeIni";
                    public class CValidDataName
                    {
                        public const string m_Start = "Start";
                        public const string m_Stop = "Stop";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                    }
                }
                public class CRd3ChNumbers
                {
                    public const string m_DataName = "Rd3ChNumbers";
                }
            }

            /// <summary>
            /// Identity fields: the server name, the card and the channel. The "Card" and "Channel"
            /// texts are the same as two index names in CIndexConst.
            /// </summary>
            public class CInfo
            {
                public class CServerName
                {
                    public const string m_DataName = "ServerName";
                }

                public class CCard
                {
                    public const string m_DataName = "Card";
                }

                public class CChannel
                {
                    public const string m_DataName = "Channel";
                }
            }
            public class CHook
            {
                /// <summary>
                /// The data name is "HookStatus", not the plain "Status" used by the other status
                /// classes here. Each value is the character code of the lower-case letter beside
                /// it: 103 is 'g', which means OffHook. So a received byte can be compared directly
                /// with these values. The values are not contiguous: they run from 101 to 117 with
                /// gaps.
                /// </summary>
                public class CStatus
                {
                    public const string m_DataName = "HookStatus";
                    public class CValidDataName
                    {
                        public const string m_notused = "not_used";
                        public const string m_Microphone = "Microphone";
                        public const string m_TelephoneDisconnect = "Telephone_Disconnect";
                        public const string m_OffHook = "OffHook";
                        public const string m_OnHook = "OnHook";
                        public const string m_ExitFromOffHook = "Exit_From_OffHook";
                        public const string m_ReturnToOffHook = "Return_To_OffHook";
                        public const string m_ExitFromOnHook = "Exit_From_OnHook";
                        public const string m_ReturnToOnHook = "Return_To_OnHook";
                    }
                    public class CValidDataValue
                    {
                        public const int m_notused = 116; // 't'
                        public const int m_Microphone = 117; // 'u'
                        public const int m_TelephoneDisconnect = 101; // 'e'
                        public const int m_OffHook = 103; // 'g'
                        public const int m_OnHook = 106; // 'j'
                        public const int m_ExitFromOffHook = 104; // 'h'
                        public const int m_ReturnToOffHook = 105; // 'i'
                        public const int m_ExitFromOnHook = 107; // 'k'
                        public const int m_ReturnToOnHook = 108; // 'l'
                    }
                }
            }
            /// <summary>
            /// OnHook (106) and OffHook (103) have the same values as in CHook.CStatus, so one byte
            /// means the same hook state in either class. HookFlash is 0x7e, which is 126, the
            /// character code of '~'. The nested class for names is called CValidDtateName; refer
            /// to it by that spelling.
            /// </summary>
            public class CIvrHook
            {
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDtateName
                    {
                        public const string m_OnHook = "OnHook";
                        public const string m_OffHook = "OffHook";
                        public const string m_HookFlash = "HookFlash";
                    }
                    public class CValidDataValue
                    {
                        public const int m_OnHook = 106; // 'j'
                        public const int m_OffHook = 103; // 'g'
                        public const int m_HookFlash = 0x7e; // '~'
                    }
                }
            }
            /// <summary>
            /// Kinds of dialled or received number. The values run from 130 to 141 and skip 134 and
            /// 135. All are above 127, so they fit an unsigned byte but not an sbyte. Storing them
            /// in a signed byte would wrap them to negative numbers.
            /// </summary>
            public class CNumber
            {
                public class CType
                {
                    public const string m_DataName = "Type";
                    public class CValidDataName
                    {
                        public const string m_PulseDial = "Pulse_Dial";
                        public const string m_DTMFDial = "DTMF_Dial";
                        public const string m_DTMFVoice = "DTMF_Voice";
                        public const string m_DTMFCID = "DTMF_CID";
                        public const string m_FSKCID = "FSK_CID";
                        public const string m_PRIDial = "PRI_Dial";
                        public const string m_PRICID = "PRI_CID";
                        public const string m_PRIDID = "PRI_DID";
                        public const string m_DTMFVoiceNetwork = "DTMF_Voice_Network";
                        public const string m_DTMFVoiceSubscriber = "DTMF_Voice_Subscriber";
                    }
                    public class CValidDataValue
                    {
                        public const int m_PulseDial = 130; // '=' 0x82
                        public const int m_DTMFDial = 131; // '<' 0x83
                        public const int m_DTMFVoice = 132; // 0x84
                        public const int m_DTMFCID = 133; // '>' 0x85
                        public const int m_FSKCID = 136; // '7' 0x88
                        public const int m_PRIDial = 137; // '8' 0x89
                        public const int m_PRICID = 138; // '9' 0x8A
                        public const int m_PRIDID = 139; // ':' 0x8B
                        public const int m_DTMFVoiceNetwork = 140; // ';' 0x8C
                        public const int m_DTMFVoiceSubscriber = 141; // '0' 0x8D
                    }
                }
                /// <summary>
                /// The number's digits travel under the data name "Value". The nested class is
                /// spelled CVlaue, and references must use that spelling.
                /// </summary>
                public class CVlaue
                {
                    public const string m_DataName = "Value";
                }
            }
            public class CFskDateTime
            {
                /// <summary>
                /// The data name is lower-case "month". Months 1 to 9 use their own number. From
                /// October on, the value holds the month as two decimal digits, with the tens digit
                /// in the high byte and the units digit in the low byte. So 12 becomes 1*256 + 2 =
                /// 258. The value class is spelled CValidDSataValue.
                /// </summary>
                public class CMonth
                {
                    public const string m_DataName = "month";
                    public class CValidDataName
                    {
                        public const string m_January = "January";
                        public const string m_February = "February";
                        public const string m_March = "March";
                        public const string m_April = "April";
                        public const string m_May = "May";
                        public const string m_June = "June";
                        public const string m_July = "July";
                        public const string m_August = "August";
                        public const string m_September = "September";
                        public const string m_October = "October";
                        public const string m_November = "November";
                        public const string m_December = "December";
                    }
                    public class CValidDSataValue
                    {
                        public const int m_January = 1;
                        public const int m_February = 2;
                        public const int m_March = 3;
                        public const int m_April = 4;
                        public const int m_May = 5;
                        public const int m_June = 6;
                        public const int m_July = 7;
                        public const int m_August = 8;
                        public const int m_September = 9;
                        public const int m_October = 256; // 0x0100
                        public const int m_November = 257; // 0x0101
                        public const int m_December = 258; // 0x0102
                    }
                }
                /// <summary>
                /// Days use the same two-digit packing as months. Day 20 is 2*256 + 0 = 512, and
                /// day 31 is 3*256 + 1 = 769. To get the day number back, compute (v &gt;&gt; 8) *
                /// 10 + (v &amp; 0xFF), which gives 31 for 769. Values 1 to 9 are unchanged,
                /// because their high byte is 0.
                /// </summary>
                public class CDay
                {
                    public const string m_DataName = "day";
                    public class CValidDateName
                    {
                        public const string m_1 = "1";
                        public const string m_2 = "2";
                        public const string m_3 = "3";
                        public const string m_4 = "4";
                        public const string m_5 = "5";
                        public const string m_6 = "6";
                        public const string m_7 = "7";
                        public const string m_8 = "8";
                        public const string m_9 = "9";
                        public const string m_10 = "10";
                        public const string m_11 = "11";
                        public const string m_12 = "12";
                        public const string m_13 = "13";
                        public const string m_14 = "14";
                        public const string m_15 = "15";
                        public const string m_16 = "16";
                        public const string m_17 = "17";
                        public const string m_18 = "18";
                        public const string m_19 = "19";
                        public const string m_20 = "20";
                        public const string m_21 = "21";
                        public const string m_22 = "22";
                        public const string m_23 = "23";
                        public const string m_24 = "24";
                        public const string m_25 = "25";
                        public const string m_26 = "26";
                        public const string m_27 = "27";
                        public const string m_28 = "28";
                        public const string m_29 = "29";
                        public const string m_30 = "30";
                        public const string m_31 = "31";
                    }
                    public class CValidDataValue
                    {
                        public const int m_1 = 1; // 0x0001
                        public const int m_2 = 2; // 0x0002
                        public const int m_3 = 3; // 0x0003
                        public const int m_4 = 4; // 0x0004
                        public const int m_5 = 5; // 0x0005
                        public const int m_6 = 6; // 0x0006
                        public const int m_7 = 7; // 0x0007
                        public const int m_8 = 8; // 0x0008
                        public const int m_9 = 9; // 0x0009
                        public const int m_10 = 256; // 0x0100
                        public const int m_11 = 257; // 0x0101
                        public const int m_12 = 258; // 0x0102
                        public const int m_13 = 259; // 0x0103
                        public const int m_14 = 260; // 0x0104
                        public const int m_15 = 261; // 0x0105
                        public const int m_16 = 262; // 0x0106
                        public const int m_17 = 263; // 0x0107
                        public const int m_18 = 264; // 0x0108
                        public const int m_19 = 265; // 0x0109
                        public const int m_20 = 512; // 0x0200
                        public const int m_21 = 513; // 0x0201
                        public const int m_22 = 514; // 0x0202
                        public const int m_23 = 515; // 0x0203
                        public const int m_24 = 516; // 0x0204
                        public const int m_25 = 517; // 0x0205
                        public const int m_26 = 518; // 0x0206
                        public const int m_27 = 519; // 0x0207
                        public const int m_28 = 520; // 0x0208
                        public const int m_29 = 521; // 0x0209
                        public const int m_30 = 768; // 0x0300
                        public const int m_31 = 769; // 0x0301
                    }
                }
                /// <summary>
                /// Hour and minute have only data names here, with no list of valid values. How
                /// they are encoded is not fixed in this file.
                /// </summary>
                public class CHour
                {
                    public const string m_DataName = "hour";
                }
                public class CMinute
                {
                    public const string m_DataName = "minute";
                }
            }

            // m_ShowTaskManager
            public class CCallTypeColor
            {
                /// <summary>
                /// The data name "Call_Type" is the same text as in CCallWindow.CCall_Type, but the
                /// valid names differ: "Incoming", "Outgoing" and "Missed" have no "_Call", and 7
                /// and 8 are missing. Passing "Incoming" to CCallWindow.CCall_Type.GetColor(string)
                /// reaches default and returns White, while GetColor(2) returns light blue. Convert
                /// by number, not by name.
                /// </summary>
                public class CType
                {
                    public const string m_DataName = "Call_Type";
                    public class CValidDataName
                    {
                        public const string m_Null    = "Null";
                        public const string m_VoiceCall       = "Voice_Call";
                        public const string m_Incoming        = "Incoming";
                        public const string m_Outgoing        = "Outgoing";
                        public const string m_Missed         = "Missed";
                        public const string m_ManualCall       = "Manual_Call";
                        public const string m_TelDisconnectedCall = "Tel_Disconnected_Call";
                }
                        public class CValidDataValue
                {
                        public const int m_Null    = 0;
                        public const int m_VoiceCall       = 1;
                        public const int m_Incoming        = 2;
                        public const int m_Outgoing        = 3;
                        public const int m_Missed          = 4;
                        public const int m_ManualCall       = 5;
                        public const int m_TelDisconnectedCall = 6;
                    }
                }
                /// <summary>
                /// Colour codes 0 to 6, with the same names and numbers as the top-level CColor
                /// class. There is no GetColor here; colour by number through
                /// CCallWindow.CColor.GetColor(int).
                /// </summary>
                public class CColor
                {
                    public const string m_DataName = "Color";
                    public class CValidDataName
                    {
                        public const string m_Null = "Null";
                        public const string m_Gray = "Gray";
                        public const string m_Blue = "Blue";
                        public const string m_Green = "Green";
                        public const string m_Red = "Red";
                        public const string m_Orange = "Orange";
                        public const string m_Yellow = "Yellow";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Null = 0;
                        public const int m_Gray = 1;
                        public const int m_Blue = 2;
                        public const int m_Green = 3;
                        public const int m_Red = 4;
                        public const int m_Orange = 5;
                        public const int m_Yellow = 6;
                    }
                }
            }
            /// <summary>
            /// Start and Stop for showing the task manager. Stop is 0, so an unset value means
            /// Stop.
            /// </summary>
            public class CShowTaskManager
            {
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDataName
                    {
                        public const string m_Start = "Start";
                        public const string m_Stop = "Stop";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                    }
                }
            }

            // m_SubjectCode_Save
            public class CSave
            {
                /// <summary>
                /// The status of saving, with Stop as 0. A save flag that was never assigned
                /// therefore reads as stopped.
                /// </summary>
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDataName
                    {
                        public const string m_Start = "Start";
                        public const string m_Stop = "Stop";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                    }
                }
                /// <summary>
                /// The reason a save started or stopped. OffHook (103), OnHook (106) and
                /// TelephoneDisconnect (101) have the same values as in CHook.CStatus, so a hook
                /// byte can be compared against either list. The other reasons are 109 to 115, with
                /// 113 left unnamed.
                /// </summary>
                public class CBy
                {
                    public const string m_DataName = "By";
                    public class CValidDataName
                    {
                        public const string m_InitialValue = "Initial_Value";
                        public const string m_ManualStartSave = "Manual_Start_Save";
                        public const string m_ManualStopSave = "Manual_Stop_Save";
                        public const string m_OffHook = "OffHook";
                        public const string m_OnHook = "OnHook";
                        public const string m_Voice = "Voice";
                        public const string m_Silent = "Silent";
                        public const string m_TelephoneDisconnect = "Telephone_Disconnect";
                        public const string m_Ring = "Ring";
                    }
                    public class CValidDataValue
                    {
                        public const int m_InitialValue = 109; // 0x6D
                        public const int m_ManualStartSave = 110; // 0x6E
                        public const int m_ManualStopSave = 111; // 0x6F
                        public const int m_OffHook = 103;
                        public const int m_OnHook = 106;
                        public const int m_Voice = 114;
                        public const int m_Silent = 115;
                        public const int m_TelephoneDisconnect = 101;
                        public const int m_Ring = 112;
                    }
                }
                /// <summary>
                /// Two audio formats: 1 for mono and 2 for the two-channel variant. The value 0 has
                /// no name, so a format field that was never set matches neither.
                /// </summary>
                public class CSampeling
                {
                    public const string m_DataName = "Sampeling";
                    public class CValidDataName
                    {
                        public const string m_8KHz_8Bit_Alaw_Mono = "8KHz_8Bit_Alaw_Mono";
                        public const string m_8KHz_8Bit_Alaw_Sterio = "8KHz_8Bit_Alaw_Sterio";
                    }
                    public class CValidDataValue
                    {
                        public const int m_8KHz_8Bit_Alaw_Mono = 1;
                        public const int m_8KHz_8Bit_Alaw_Sterio = 2;
                    }
                }
            }

            // m_SubjectCode_IncResult
            public class CIncResult
            {
                /// <summary>
                /// Synced is 1 and UnSynced is 0, so a default-initialised status reads as UnSynced
                /// until a result sets it.
                /// </summary>
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDataName
                    {
                        public const string m_Synced = "Synced";
                        public const string m_UnSynced = "UnSynced";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Synced = 1;
                        public const int m_UnSynced = 0;
                    }
                }
                /// <summary>
                /// Both value classes are empty. The field carries an error count or value with no
                /// named cases, so every number is passed through as is.
                /// </summary>
                public class CPatternErrValue
                {
                    public const string m_DataName = "PatternErrValue";
                    public class CValidDataName
                    {
                    }
                    public class CValidDataValue
                    {
                    }
                }
                public class CCtrlErrValue
                {
                    public const string m_DataName = "CtrlErrValue";
                    public class CValidDataName
                    {
                    }
                    public class CValidDataValue
                    {
                    }
                }
            }

            // m_SubjectCode_UsbError
            public class CUsbError
            {
                /// <summary>
                /// Each USB pipe field lists only "ok" as 0. Any non-zero result has no name here,
                /// so a consumer can only tell success from failure.
                /// </summary>
                public class CRdCtrlPIPE_In1EP
                {
                    public const string m_DataName = "RdCtrlPIPE_In1EP";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
                public class CRd1PIPE_In2EP
                {
                    public const string m_DataName = "Rd1PIPE_In2EP";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
                public class CRd2PIPE_In4EP
                {
                    public const string m_DataName = "Rd2PIPE_In4EP";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
                public class CRd3PIPE_In6EP
                {
                    public const string m_DataName = "Rd3PIPE_In6EP";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
                public class CWrCtrlPIPE_Out1EP
                {
                    public const string m_DataName = "WrCtrlPIPE_Out1EP ";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
                public class CWrPIP_Out2EP
                {
                    public const string m_DataName = "WrPIP_Out2EP";
                    public class CValidDataName
                    {
                        public const string m_Ok = "ok";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Ok = 0;
                    }
                }
            }

            // m_SubjectCode_GetConstValue
            public class CGetConstValue
            {
                /// <summary>
                /// Fields for the GetConstValue subject: which subject, which constant and which
                /// index to look up. None has a list of valid values, so the request carries free
                /// text or numbers.
                /// </summary>
                public class CSubject
                {
                    public const string m_DataName = "Subject";
                }
                public class CConst
                {
                    public const string m_DataName = "Const";
                }
                public class CIndex
                {
                    public const string m_DataName = "Index";
                }
            }

            // m_SubjectCode_SQLConfig
            public class CSQLConfig
            {
                /// <summary>
                /// The tasks are numbered 0 to 2. ClearTable is 0, so a task field that was never
                /// assigned means ClearTable, not "no task". Code that builds a request must always
                /// set this field.
                /// </summary>
                public class CTask
                {
                    public const string m_DataName = "Task";
                    public class CValidDataName
                    {
                        public const string m_ClearTable = "ClearTable";
                        public const string m_ConvertSqlToFile = "ConvertSqlToFile";
                        public const string m_ConvertFileToSql = "ConvertFileToSql";
                    }
                    public class CValidDataValue
                    {
                        public const int m_ClearTable = 0;
                        public const int m_ConvertSqlToFile = 1;
                        public const int m_ConvertFileToSql = 2;
                    }
                }
            }

            // Som_SubjectCode_ServiceCardIni
            public class CServiceCardIni
            {
                /// <summary>
                /// The text "CardJumper" is the same data name used under CCardStruct, so the
                /// subject decides which meaning applies.
                /// </summary>
                public class CCardJumper
                {
                    public const string m_DataName = "CardJumper";
                }
                public class CValue
                {
                    public const string m_DataName = "Value";
                    public class CValidDataName
                    {
                        public const string m_Push_to_InitStack = "Push_to_InitStack";
                        public const string m_Pop_from_InitStack = "Pop_from_InitStack";
                        public const string m_Boot64Firmware = "Boot64Firmware";
                        public const string m_VasAlg_9 = "VasAlg-9";
                        public const string m_VasAlg_9_Debug = "VasAlg-9_Debug";
                        public const string m_VasDlg = "VasDlg";
                        public const string m_VASbLg1D2_x = "VASbLg1D2_x";
                        public const string m_ET_Usbridge = "ET_Usbridge";
                        public const string m_VasElg = "VasElg";
                        public const string m_VasA_FXO = "VasA_FXO";
                        public const string m_VasG_FXO = "VasG_FXO";
                    }
                    /// <summary>
                    /// Boot64Firmware is 0, the two stack operations are 1 and 2, and the other
                    /// entries range from 10 to 128. All eleven values are distinct, so a number
                    /// maps back to exactly one name. Some text names contain a hyphen, such as
                    /// "VasAlg-9", where the identifiers use an underscore.
                    /// </summary>
                    public class CValidDataValue
                    {
                        public const int m_Push_to_InitStack = 1;
                        public const int m_Pop_from_InitStack = 2;
                        public const int m_Boot64Firmware = 0;
                        public const int m_VasAlg_9 = 28; // Init_StackVasAlg_9
                        public const int m_VasAlg_9_Debug = 128; // Init_StackVasAlg_9_Debug
                        public const int m_VasDlg = 22; // Init_StackVasDlg
                        public const int m_VASbLg1D2_x = 17; // Init_StackVasVoiceChangerTw
                        public const int m_ET_Usbridge = 10; // Init_StackEt_Usbridge
                        public const int m_VasElg = 30; // Init_StackVasElg
                        public const int m_VasA_FXO = 40; // Init_StackVasA_FXO
                        public const int m_VasG_FXO = 41; // Init_StackVasG_FXO
                    }
                }
                /// <summary>
                /// USB address of the card, with no list of valid values; any number is taken.
                /// </summary>
                public class CUSB_Address
                {
                    public const string m_DataName = "USB_Address";
                }
            }

            // m_WriteVoiceChannel
            public class CWriteVoiceChannel
            {
                /// <summary>
                /// Adds Clear as 2 to the usual Start=1 and Stop=0. Code that treats the status as
                /// a boolean would misread Clear.
                /// </summary>
                public class CStatus
                {
                    public const string m_DataName = "Status";
                    public class CValidDataName
                    {
                        public const string m_Start = "Start";
                        public const string m_Stop = "Stop";
                        public const string m_Clear = "Clear";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Start = 1;
                        public const int m_Stop = 0;
                        public const int m_Clear = 2;
                    }
                }
                /// <summary>
                /// Null is 213, not 0. Hex is 0, so a mode field that was never set reads as Hex.
                /// The other modes run from 1 to 4.
                /// </summary>
                public class CMode
                {
                    public const string m_DataName = "Mode";
                    public class CValidDataName
                    {
                        public const string m_Null = "Null";
                        public const string m_Hex = "Hex";
                        public const string m_Inc = "Inc";
                        public const string m_Repeat_File = "Repeat_File";
                        public const string m_Once_File = "Once_File";
                        public const string m_Silence = "Silence";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Null = 213;
                        public const int m_Hex = 0;
                        public const int m_Inc = 1;
                        public const int m_Repeat_File = 2;
                        public const int m_Once_File = 3;
                        public const int m_Silence = 4;
                    }
                }
                /// <summary>
                /// Silence and Null share the value 213, which is also CMode's Null. Given 213, a
                /// reverse lookup cannot tell the two names apart; whichever case is tested first
                /// wins.
                /// </summary>
                public class CHexData
                {
                    public const string m_DataName = "HexData";
                    public class CValidDataName
                    {
                        public const string m_Silence = "Silence";
                        public const string m_Null = "Null";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Silence = 213;
                        public const int m_Null = 213;
                    }
                }
                /// <summary>
                /// For the file path, Null is 0. Unlike CMode, the default value here does mean
                /// Null.
                /// </summary>
                public class CFilePath
                {
                    public const string m_DataName = "FilePath";
                    public class CValidDataName
                    {
                        public const string m_Null = "Null";
                    }
                    public class CValidDataValue
                    {
                        public const int m_Null = 0;
                    }
                }
            }
        }
        // 電話機的 Shortcut 功能 e.g. *81#
        public class CShortcut
        {
            // e.g. *84#
            public const string m_cVoiceMailBox_StartIsHoliday = "*84#";
            /// <summary>
            /// Dial strings, each a star, two digits and a hash. They are meant to be matched as
            /// whole strings, so "*85" without the hash is not equal to this one. 84 to 86 belong
            /// to the voice mailbox and 89 to 90 to auto-answering.
            /// </summary>
            public const string m_cVoiceMailBox_StartIsOutOfOfficialTime = "*85#";
            public const string m_cVoiceMailBox_Stop = "*86#";
            /// <summary>
            /// These two strings start and stop auto-answering. The codes 87 and 88 are not defined
            /// in this class.
            /// </summary>
            public const string m_cAutoAnswering_Greeting = "*89#";
            public const string m_cAutoAnswering_Stop = "*90#";
        }
    }
}
