/*
 * Maps a shortcut XML file to nested lists and moves it between disk and memory with
 * XmlSerializer. The root holds groups, each group holds shortcuts, and each shortcut holds three
 * lists of packet strings plus a type. Read and Write build the same fixed path under the folder
 * from CGeneral.GetTarget(), so what Write saves is what Read loads next. Both report their
 * outcome through the log string and the returned bool.
 */
using BriraTix;

using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace LanriLio
{
    public class CXmlShortcut
    {
        /// <summary>
        /// Serialized by member name, so the file's type attribute must read OnOff or Simple, or
        /// deserialization throws.
        /// </summary>
        public enum EType { OnOff,


            Simple   }












        [XmlRoot("TelsaHW64Shortcut")]
           public class ShortcutXmlDoc
        {
            public ShortcutXmlDoc()
            {
                GroupList = new List<GroupModel>();
            }
            /// <summary>
            /// With no wrapping element, each group element sits directly under the
            /// TelsaHW64Shortcut root; two group elements yield two GroupList entries.
            /// </summary>
            [XmlElement("group")]
            public List<GroupModel> GroupList { get; set; }
        }
        public class GroupModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlAttribute("order")]
            public int Order;
            [XmlElement("image")]
            public string Image;
            public GroupModel()
            {
                ShortcutList = new List<ShortcutModel>();
            }
            [XmlElement("shortcut")]
            public List<ShortcutModel> ShortcutList { get; set; }
        }
        public class ShortcutModel
        {
            [XmlAttribute("name")]
            public string Name;
            [XmlAttribute("type")]
            public EType type;
            [XmlAttribute("Id")]
            public int Id;
            [XmlElement("image")]
            public string Image;
            /// <summary>
            /// On, Off and Simple packets are three separate lists, each filled from repeated
            /// elements of its own name; each entry wraps the text of one Packet element.
            /// </summary>
            [XmlElement("Onpacket")]
            public List<PacketModel> OnPacketList;
            [XmlElement("Offpacket")]
            public List<PacketModel> OffPacketList;
            [XmlElement("Simplepacket")]
            public List<PacketModel> SimplePacketList;
            public ShortcutModel()
            {
                OnPacketList = new List<PacketModel>();
                OffPacketList = new List<PacketModel>();
                SimplePacketList = new List<PacketModel>();
                // A shortcut without a type attribute keeps OnOff.
                type = EType.OnOff;
            }
        }
        public class PacketModel
        {
            [XmlElement("Packet")]
            public string Packet;
        }
        /// <summary>
        /// When the file exists, shortcuts is replaced by the newly deserialized document.
        /// Otherwise it is left as passed in and strLog names the missing path. Exceptions from
        /// Deserialize are not caught here and reach the caller.
        /// </summary>
        public static bool Read(ref string strLog, ref ShortcutXmlDoc shortcuts)
        {
            string XMLFile = Path.Combine(CGeneral.GetTarget(), "utility", "TelsaHWClientTester", "Shortcuts", "THW64Shortcuts.xml");

            if (File.Exists(XMLFile) == true)
            {
                using (StreamReader ReaderDoc = new StreamReader(XMLFile))
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(ShortcutXmlDoc));
                    shortcuts = (ShortcutXmlDoc)serializer.Deserialize(ReaderDoc);

                    ReaderDoc.Close();
                }
                strLog = "Read shortcut xml file successfully";
                return true;
            }
            else
            {
                strLog = "The shortcut xml file is not Exist : " + XMLFile;
                return false;
            }
        }
        /// <summary>
        /// Any existing file is deleted first and a new one is created. Exceptions thrown while
        /// opening or serializing become a false return with the exception message in strLog.
        /// </summary>
        public static bool Write(ref string strLog, ShortcutXmlDoc shortcuts)
        {
            string XMLFile = Path.Combine(CGeneral.GetTarget(), "utility", "TelsaHWClientTester", "Shortcuts", "THW64Shortcuts.xml");

            if (File.Exists(XMLFile) == true)
            {
                File.Delete(XMLFile);
            }
            try
            {
                using (StreamWriter Writer = new StreamWriter(XMLFile))
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(ShortcutXmlDoc));

                    serializer.Serialize(Writer, shortcuts);
                    Writer.Close();
                }
                strLog = "Write shortcut xml file successfully";
                return true;
            }
            catch (Exception e)
            {
                strLog = "Error in write in shortcut Xml file, " + e.Message;
                return false;
            }
        }
    }
}
