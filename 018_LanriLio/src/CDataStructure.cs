/*
 * Holds one named message field with its value, a value name and an optional list of bit-field
 * sub-entries; CConfig converts it to and from the XML DataModel.
 */
using System.Collections.Generic;

namespace LanriLio
{
    /// <summary>
    /// Namespace: LanriLio
    /// Description: Computer Hardware Watchdog's Main Message Structure
    /// Description: Message Structure, Data structure
    /// </summary>
    public class CDataStructure
    {
        public string m_strName;
        public string m_strValue;
        public string m_strValueName;
        public List<CDataStructure> m_listBitField = new List<CDataStructure>();
        public CDataStructure()
        {
            m_strName = "";
            m_strValue = "";
            m_strValueName = "";
        }
        public CDataStructure(string strName, string strValue, string strValueName = "", List<CDataStructure> listBitField = null)
        {
            m_strName = strName;
            m_strValue = strValue;
            // A null value name is stored as an empty string, while name and value are stored as
            // given.
            m_strValueName = (strValueName == null) ? "" : strValueName;
            
            // Without a list, the field keeps its own new empty list, so m_listBitField is not
            // null after either constructor.
            if (listBitField != null)
            {
                m_listBitField = listBitField;
            }
        }
    }
}
