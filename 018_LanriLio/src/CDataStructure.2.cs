/*
 * Holds one message field: its name, its raw value text, and the symbolic name that matches that
 * value, or empty when none does. For bit-field fields it also holds a nested list of sub-fields,
 * built the same way. CMsgPacket builds and reads lists of these when it converts messages.
 */
using System.Collections.Generic;

namespace LanriLio
{
    public class CDataStructure
    {
        public string m_strName = "";
        public string m_strValue = "";
        public string m_strValueName = "";
        public List<CDataStructure> m_listBitField = new List<CDataStructure>();

        public CDataStructure()
        { }
        //--------------------------
        public CDataStructure(string strName, string strValue, string strValueName)
        {
            m_strName = strName;
            m_strValue = strValue;
            m_strValueName = strValueName;
        }
        //-----
        public CDataStructure(string strName, string strValue, string strValueName, List<CDataStructure> listBitField)
        {
            m_strName = strName;
            m_strValue = strValue;
            m_strValueName = strValueName;
            // Stores the caller's list itself, not a copy. CMsgPacket also passes null through
            // this constructor, and that leaves m_listBitField null rather than empty.
            m_listBitField = listBitField;
        }
    }//--------------------
}//-----------------
