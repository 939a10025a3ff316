/*
 * Carries a user's identifier string, numeric id and password, set once by the constructor.
 */
namespace BrabeZa
{
    public class clsUser
    {
        public clsUser(string strUserTF_Id, int iId, string strPass)
        {
            m_strUserTF_Id = strUserTF_Id;
            m_iId = iId;
            m_strPassword = strPass;
        }

        public string m_strUserTF_Id;
        public int m_iId;
        public string m_strPassword;
    }
}
