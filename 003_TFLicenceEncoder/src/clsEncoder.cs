/*
 * Flattens a licence data set into one text line, with each module's id, date and optional number,
 * then the machine code and description, and encrypts that line with a fixed key through
 * clsStringCipher.
 */
using System;
using TFLicenceGeneralTools;
using MSIEncryption;
/*
 Module@Date#Number&Module@Date|Machine|Description
 */
namespace TFLicenceEncoder
{
    public class clsEncoder
    {
        public static string Encode(clsLicenceDS dsLicence, ref string strExceptionLog)
        {
            try
            {
                string str = "";
                for (int i = 0; i < dsLicence.m_arrModule.Count; i++)
                {
                    // The "&" goes only before the second and later modules, so the result never
                    // starts with one.
                    str += ((str.Length == 0) ? "" : "&");
                    str += (dsLicence.m_arrModule[i].m_strModuleId + "@" + dsLicence.m_arrModule[i].m_strDate);
                    // A zero number is left out; for example, an id A, a date D and a number 3
                    // give "A@D#3", and with a number of 0 they give "A@D".
                    if(dsLicence.m_arrModule[i].m_iNumber!=0)
                    str+= ("#" + dsLicence.m_arrModule[i].m_iNumber.ToString());
                }

                string strData = str + "|" + dsLicence.m_strMachineCode +"|" + dsLicence.m_strDescription;
                string strEncrypted = clsStringCipher.Encrypt(strData, "LICENCE_KEY_PLACEHOLDER");//return string
                return strEncrypted;
            }
            catch (Exception ee)
            {
                // On any exception, the message goes into the caller's log and an empty string is
                // returned in place of a licence.
                strExceptionLog="error in coding Licence : " + ee.Message;
                return "";
            }
        }

     
    }
}
