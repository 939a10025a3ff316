/*
 * Holds a recording server's connection details, decrypts the supplied password, and checks
 * authentication against the server when constructed, storing the outcome in m_bConnected.
 */
using MSIAuthentication;
using MSIEncryption;
using BriraTix;
using MSISQL;

namespace BrabeZa
{
    class clsRecordServer
    {
        public string m_strTFId = "";
        public string m_strServerName = "";
        public string m_strUserName = "";
        public string m_strPassword = "";
        public string m_strPath = "";
        public bool m_bConnected = false;

        public clsRecordServer(string strRecorderServerTFId, string strServerName, string strUserName, string strPassword, string strPath)
        {
            m_strTFId = strRecorderServerTFId;
            m_strUserName = strUserName;
            // The password arrives encrypted, so this field holds the decrypted form that
            // CheckConnectionStatus passes on.
            m_strPassword = clsStringCipher.Decrypt(strPassword, "<cipher-key>");
            m_strPath = strPath;
            m_strServerName = strServerName;
            // Runs last so that the server, user and decrypted password are set first; the flag is
            // not refreshed automatically afterwards.
            m_bConnected = CheckConnectionStatus();
        }


        public bool CheckConnectionStatus()
        {
            return clsAuthentication.IsAuthenticated(m_strServerName, m_strUserName, m_strPassword, true, false);
        }

    }
}
