/*
 * Loads a message-definition XML file into a SubjectXmlDoc and prepares it for use. The file is
 * found by name under the target folder and deserialized with a root element named after the file.
 * Each data entry in each subject of each group is then post-processed in place: "a-b-c" constant
 * names are split into three integers, and default and WD values given as valid-data names are
 * swapped for their values. Each entry also gets a byte size from its type name. A group matching
 * the recorder group name copies its code into a static in CTFConst.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Serialization;
using System.Xml.Schema;

namespace LanriLio
{
    public class CMsgXmlReader
    {
        /// <summary>
        /// Returns true only when the file exists, deserializes, and every data entry has a
        /// DataType; in each case strLog carries a message for the caller, and Groubs is replaced
        /// only once deserialization succeeds.
        /// </summary>
        public static bool Read(ref string strLog, ref CXmlStructure.SubjectXmlDoc Groubs, string strFileName = "THW64Message")
        {
            // With the default name, the file read is THW64Message.xml inside an "Xml" folder
            // under the folder returned by CGeneral.GetTarget().
            string path = Path.Combine(CGeneral.GetTarget(), "Xml", strFileName + ".xml");
            if (File.Exists(path))
            {
                XmlSerializer xmlSerializer;
                try
                {
                    // Malformed XML or another root element is caught below like any other
                    // failure.
                    using (StreamReader reader = new StreamReader(path))
                    {
                        // The root element name is overridden with the file name, so
                        // THW64Message.xml must have <THW64Message> as its root while its content
                        // keeps the SubjectXmlDoc shape.
                        xmlSerializer = new XmlSerializer(typeof(CXmlStructure.SubjectXmlDoc), new XmlRootAttribute() { ElementName = strFileName });
                        Groubs = (CXmlStructure.SubjectXmlDoc)xmlSerializer.Deserialize(reader);
                    }
                    // Groubs has already been replaced at this point, so a false return from the
                    // walk below still leaves the caller holding a partly processed document.
                    foreach (CXmlStructure.GroupModel g in Groubs.GroupList)
                    {
                        // Each matching group overwrites the static code, so if several groups
                        // share the recorder name, the last one read wins.
                        if (g.Name == CTFConst.m_GroupName_TelsaRecorder)
                            CTFConst.m_GroupCode_TelsaRecorder = g.Code.Value;
                        foreach (CXmlStructure.SubjectModel s in g.SubjectList)
                        {
                            foreach (CXmlStructure.DataModel data in s.DataList)
                            {
                                if (data.ConstValueList.Count > 0)
                                {
                                    foreach (CXmlStructure.ConstDataModel cdata in data.ConstValueList)
                                    {
                                        // A name such as "3-0-12" yields Const 3, Index 0, Value
                                        // 12. Names that do not split into exactly three parts,
                                        // including "-1-2-3" with its leading minus, are left
                                        // unparsed. A non-numeric part makes Convert.ToInt32
                                        // throw, which ends the whole read with false.
                                        string[] strValueList = cdata.Name.Split('-');
                                        if (strValueList.Length == 3)
                                        {
                                            cdata.Const = Convert.ToInt32(strValueList[0]);
                                            cdata.Index = Convert.ToInt32(strValueList[1]);
                                            cdata.Value = Convert.ToInt32(strValueList[2]);
                                        }
                                    }
                                }

                                // DefaultValue may be written as the Name of one of the entry's
                                // valid values; it is replaced by that item's Value, so a default
                                // "Start" with a valid item Name "Start", Value "1" becomes "1".
                                // Null, empty or unmatched defaults are left as they are.
                                if (data.ValidDataList.Count > 0)
                                {
                                    if (data.DefaultValue != null)
                                    {
                                        if (data.DefaultValue != "")
                                        {
                                            CXmlStructure.ValidDataModel resultValid = data.ValidDataList.FirstOrDefault(d => d.Name == data.DefaultValue);

                                            if (resultValid != null)
                                            {
                                                data.DefaultValue = resultValid.Value;
                                            }
                                        }
                                    }

                                    // WDValue.Value is translated the same way, matched by the
                                    // first valid item whose Name equals it.
                                    if (data.WDValue.Value != null)
                                    {
                                        if (data.WDValue.Value != "")
                                        {
                                            CXmlStructure.ValidDataModel resultValid = data.ValidDataList.FirstOrDefault(d => d.Name == data.WDValue.Value);

                                            if (resultValid != null)
                                            {
                                                data.WDValue.Value = resultValid.Value;
                                            }
                                        }
                                    }
                                }

                                // A missing DataType stops the read at once, after earlier entries
                                // have already been converted, and the message names the subject
                                // and data entry.
                                if (data.DataType == null)
                                {
                                    strLog = "Error in Read xml file : in subject '" + s.Name + "', in data '" + data.Name + "', there is not any definded type as DataType.";
                                    return false;
                                }

                                // Type names are compared in upper case, so "int16" and "Int16"
                                // both give 2 bytes. HEXBYTEn gives n bytes, and any name not
                                // listed here, such as a string type, leaves DataTypeSize
                                // untouched by this code.
                                if ((data.DataType.Name.ToUpper() == "CHAR") ||
                                    (data.DataType.Name.ToUpper() == "BYTE") ||
                                    (data.DataType.Name.ToUpper() == "SBYTE") ||
                                    (data.DataType.Name.ToUpper() == "BITFIELD_8") ||
                                    (data.DataType.Name.ToUpper() == "HEXBYTE"))
                                {
                                    data.DataTypeSize = 1;
                                }
                                else if ((data.DataType.Name.ToUpper() == "INT16") ||
                                         (data.DataType.Name.ToUpper() == "UINT16") ||
                                         (data.DataType.Name.ToUpper() == "HEXBYTE2"))
                                {
                                    data.DataTypeSize = 2;
                                }
                                else if (data.DataType.Name.ToUpper() == "HEXBYTE3")
                                {
                                    data.DataTypeSize = 3;
                                }
                                else if ((data.DataType.Name.ToUpper() == "INT32") ||
                                         (data.DataType.Name.ToUpper() == "UINT32") ||
                                         (data.DataType.Name.ToUpper() == "HEXBYTE4"))
                                {
                                    data.DataTypeSize = 4;
                                }
                                else if (data.DataType.Name.ToUpper() == "HEXBYTE5")
                                {
                                    data.DataTypeSize = 5;
                                }
                                else if (data.DataType.Name.ToUpper() == "HEXBYTE6")
                                {
                                    data.DataTypeSize = 6;
                                }
                                else if (data.DataType.Name.ToUpper() == "HEXBYTE7")
                                {
                                    data.DataTypeSize = 7;
                                }
                                else if ((data.DataType.Name.ToUpper() == "INT64") ||
                                         (data.DataType.Name.ToUpper() == "UINT64") ||
                                         (data.DataType.Name.ToUpper() == "HEXBYTE8"))
                                {
                                    data.DataTypeSize = 8;
                                }
                            }
                        }
                    }
                    strLog = "Read xml file successfully";
                    return true;
                }
                catch (Exception ex)
                {
                    strLog = "Error in Read xml file : " + ex.Message;
                    return false;
                }
            }
            strLog = "The Xml File is not Exist : " + path;
            return false;
        }
    }
}
