/*
 * Pairs a card jumper and a channel index with a freshly generated random GUID string used as a
 * file name, so each instance gets its own name.
 */
using System;

namespace WelneNex
{
    public class CFileNameInfo
    {
        public UInt64 m_iCardJumper = UInt64.MaxValue;
        public int m_iChannelIndex = -1;
        public string m_strFileName = "";
        public CFileNameInfo(UInt64 iCardJumper, int iChannelIndex)
        {
            m_iCardJumper = iCardJumper;
            m_iChannelIndex = iChannelIndex;
            m_strFileName = CreateGuid();
        }
        /// <summary>
        /// Returns a new GUID in the default hyphenated 8-4-4-4-12 hex form.
        /// </summary>
        private string CreateGuid()
        {
            Guid guid = new Guid("dddddddd-dddd-dddd-dddd-dddddddddddd");
            guid = Guid.NewGuid();
            string strName = guid.ToString();
            return strName;
        }

    }
}
