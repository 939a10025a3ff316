/*
 * Loads and holds the archive server's name, user name, password and folder for one database
 * connection string. The constructor only stores the string, and ReadSetting reads all four values
 * from that database's general settings. The getters return whatever the last ReadSetting left,
 * which is "" for every value before the first call.
 */
namespace MSITelsaCoDBMng
{
    /// <summary>
    /// The archive server settings, read from the general settings: server name, user name, password (stored
    /// encrypted) and the archive (record) folder on that server, e.g. "D:\Arch\".
    /// </summary>
    public class clsArchiveSetting
    {
        string m_strConnectionString = "";
        string m_strArchiveServerName = "";
        string m_strArchiveServerUsername = "";
        string m_strArchiveServerPassword = "";
        string m_strArchivePath = "";

        public clsArchiveSetting(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        /// <summary>
        /// Each value is read with sequence 1 and no pointer, and a missing row reads as "". Only
        /// the password goes through decryption, so a stored password that fails to decrypt throws
        /// here after the name and user name are set, leaving the folder unread.
        /// </summary>
        public void ReadSetting()
        {
            clsGeneralSetting generalSetting = new clsGeneralSetting(m_strConnectionString);
            m_strArchiveServerName = generalSetting.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1);
            m_strArchiveServerUsername = generalSetting.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1);
            m_strArchiveServerPassword = generalSetting.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1);
            m_strArchivePath = generalSetting.GetStrValue_WithoutEncription("2b2a0262-6173-498d-aa83-bdc6980d12bd", 1);
        }

        public string GetArchiveServerName() { return m_strArchiveServerName; }
        public string GetArchiveServerUsername() { return m_strArchiveServerUsername; }
        public string GetArchiveServerPassword() { return m_strArchiveServerPassword; }
        public string GetArchivePath() { return m_strArchivePath; }
    }
}
