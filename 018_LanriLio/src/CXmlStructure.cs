/*
 * Describes, as serializable classes, an XML tree of groups of subjects, where each subject
 * carries flags, a code, lists of function entries by direction and a list of data fields.
 * XmlSerializer builds the objects from nested elements: SubjectXmlDoc holds GroupModel items,
 * each GroupModel holds SubjectModel items, and each SubjectModel holds FunctionsModel and
 * DataModel items. DataModel nests back into itself through its bit field lists, so a field can
 * contain sub-fields to any depth. The classes only fix the element and attribute names the file
 * must use.
 */
using BriraTix;
using System;
using System.Collections.Generic;
using System.Xml;

using System.Xml.Serialization;

namespace LanriLio
{
    public class CXmlStructure
    {


        /// <summary>
        /// With no XmlRoot attribute, the serializer expects the root element to be named
        /// SubjectXmlDoc, with Group elements directly inside it.
        /// </summary>
        public class SubjectXmlDoc
        {
            public SubjectXmlDoc()
            {
                GroupList = new List<GroupModel>();
            }
            [XmlElement("Group")]
            public List<GroupModel> GroupList { get; set; }
        }
        public class GroupModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlElement("Code")]
            public CodeModel Code;
            public GroupModel()
            {
                SubjectList = new List<SubjectModel>();
                Code = new CodeModel();
            }
            [XmlElement("Subject")]
            public List<SubjectModel> SubjectList { get; set; }
        }

        /// <summary>
        /// The integer comes from the attribute called name, so &lt;Code name="5"/&gt; gives Value
        /// 5. A non-numeric name makes deserialization fail.
        /// </summary>
        public class CodeModel
        {
            [XmlAttribute("name")]
            public int Value;

        }
        public class SubjectModel
        {

            [XmlAttribute("name")]
            public string Name;

            /// <summary>
            /// Attribute names are matched exactly as written, including InserIntoSql. A file must
            /// use that spelling for bInsertIntoSql to be set, and an absent boolean attribute
            /// leaves false.
            /// </summary>
            [XmlAttribute("InserIntoSql")]
            public bool bInsertIntoSql;
            [XmlAttribute("UpdateInSql")]
            public bool bUpdateSql;
            [XmlAttribute("Splitable")]
            public bool Splitable;
            [XmlAttribute("Series")]
            public bool Series;
            [XmlAttribute("Alarm")]
            public bool Alarm;


            /// <summary>
            /// Unlike the group code, a subject's code is the text of a Code child element, parsed
            /// as an integer.
            /// </summary>
            [XmlElement("Code")]
            public int Code;



            /// <summary>
            /// Each list collects every repeated element of that name directly under the subject;
            /// for example, two Service_Send elements give two FunctionsModel entries.
            /// </summary>
            [XmlElement("Service_Receive")]
            public List<FunctionsModel> ServiceReceiveFunctionsList;


            [XmlElement("Service_Send")]
            public List<FunctionsModel> ServiceSendFunctionsList;

            [XmlElement("Client_Receive_NonQuestion")]
            public List<FunctionsModel> ClientReceiveNonQuestionFunctionsList;


            [XmlElement("Client_Send_NonQuestion")]
            public List<FunctionsModel> ClientSendNonQuestionFunctionsList;

            [XmlElement("Client_Send_Question")]
            public List<FunctionsModel> ClientSendQuestionFunctionsList;

            [XmlElement("Data")]
            public List<DataModel> DataList;

            [XmlElement("Index")]
            public IndexModel Index;



            public SubjectModel()
            {
                ServiceReceiveFunctionsList = new List<FunctionsModel>();
                DataList = new List<DataModel>();
                Index = new IndexModel();
            }




        }



        public class DataModel
        {

            [XmlAttribute("name")]
            public string Name;

            [XmlElement("ValidData")]
            public List<ValidDataModel> ValidDataList;


            [XmlElement("ConditionalValidData")]
            public List<ConditionalValidDataModel> ConditionalValidDataList;

            /// <summary>
            /// Bit fields reuse DataModel, so each bit field can have its own valid values,
            /// constants and further bit fields.
            /// </summary>
            [XmlElement("BitFieldData")]
            public List<DataModel> BitFieldList;

            [XmlElement("ConditionalBitFieldData")]
            public List<ConditionalBitFeildModel> ConditionalBitFieldList;


            [XmlElement("ConstValue")]
            public List<ConstDataModel> ConstValueList;

            [XmlElement("SW_LED")]
            public List<SW_LEDModel> SW_LEDList;
            /// <summary>
            /// Read from the attribute nVariable, and false when that attribute is missing.
            /// </summary>
            [XmlAttribute("nVariable")]
            public bool IsVariable { set; get; }


            [XmlElement("WDValue")]
            public WDValueModel WDValue { set; get; }
            [XmlElement("DataType")]
            public DataTypeModel DataType;
            [XmlElement("DefaultValue")]
            public string DefaultValue { get; set; }
            /// <summary>
            /// This property has no XML attribute, so the serializer maps it to a DataTypeSize
            /// child element by its name. It stays 0 when that element is absent.
            /// </summary>
            public int DataTypeSize { set; get; }
            public DataModel()
            {
                ValidDataList = new List<ValidDataModel>();
                ConstValueList = new List<ConstDataModel>();
                ConditionalValidDataList = new List<ConditionalValidDataModel>();
                ConditionalBitFieldList = new List<ConditionalBitFeildModel>();
                SW_LEDList = new List<SW_LEDModel>();
                WDValue = new WDValueModel();
            }
        }
        /// <summary>
        /// As with CodeModel, the value is taken from the attribute called name.
        /// </summary>
        public class WDValueModel
        {
            [XmlAttribute("name")]
            public string Value;
        }
        public class SW_LEDModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlElement]
            public string Value;
        }

        public class ValidDataModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlElement]
            public string Value;

        }
        public class ConstDataModel
        {
            [XmlAttribute("name")]
            public string Name;

            /// <summary>
            /// These three integers have no XML attribute, so they map to Const, Index and Value
            /// child elements. Each stays -1 when its element is absent, while an element holding 0
            /// gives 0.
            /// </summary>
            public int Const = -1;

            public int Index = -1;

            public int Value = -1;
        }
        /// <summary>
        /// Holds a name, a Value element and its own nested ValidData list, so one conditional
        /// entry groups several valid values.
        /// </summary>
        public class ConditionalValidDataModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlElement]
            public string Value;
            [XmlElement("ValidData")]
            public List<ValidDataModel> ValidDataList;
            public ConditionalValidDataModel()
            {
                ValidDataList = new List<ValidDataModel>();
            }
        }
        public class ConditionalBitFeildModel
        {

            [XmlAttribute("name")]
            public string Name;

            [XmlElement("BitFieldData")]
            public List<DataModel> DataList;
            public ConditionalBitFeildModel()
            {
                DataList = new List<DataModel>();
            }


        }
        public class DataTypeModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlElement("bmBit")]
            public List<BMBitModel> BMBitList;
            public DataTypeModel()
            {
                BMBitList = new List<BMBitModel>();
            }


        }
        public class BMBitModel
        {
            [XmlAttribute("name")]
            public string Name;

        }
        public class WDTimerModel
        {
            [XmlAttribute("name")]
            public string Name;
        }
        /// <summary>
        /// Each flag is read from its attribute by the exact name given, and a missing attribute
        /// leaves the flag false. The WDTimer element is optional, because the constructor already
        /// provides an empty timer.
        /// </summary>
        public class FunctionsModel
        {

            [XmlAttribute("name")]
            public string Name;

            [XmlAttribute("Bridge_to_Client_byService")]
            public bool BridgeToClientByService;


            [XmlAttribute("Answer_from_ConfigFile_byService")]
            public bool AnswerFromConfigFileByService;

            [XmlAttribute("Bridge_to_Card_byService")]
            public bool BridgeToCardByService;

            [XmlAttribute("to_ConfigFile_byService")]
            public bool ToConfigFileByService;

            [XmlAttribute("to_LogFile_byService")]
            public bool ToLogFileByService;

            [XmlAttribute("SpecificFunction")]
            public bool RunSpecificFunctionByService;
            [XmlAttribute("to_RecordStruct_byService")]
            public bool ToRecordStructByService;

            [XmlAttribute("Mirror_to_Client")]
            public bool MirrorToClient;
            [XmlAttribute("Mirror_to_Card")]
            public bool MirrorToCard;



            [XmlElement("WDTimer")]
            public WDTimerModel WDTimer;


            public FunctionsModel()
            {
                WDTimer = new WDTimerModel();

            }

        }
        /// <summary>
        /// A subject without an Index element keeps the empty IndexModel its constructor makes.
        /// </summary>
        public class IndexModel
        {
            [XmlAttribute("name")]
            public string Name;
        }
    }
}
