/*
 * Decrypts a licence code and parses the plain text into a licence dataset of modules, machine
 * code and description. The text must hold two or three '|'-separated fields: the modules, then
 * the machine code, then an optional description. Modules are '&'-separated entries of the form
 * name@version or name@version#expiry. On any rejection the method returns null and writes a
 * reason into strExceptionLog, which is left untouched on success.
 */
using System;
using System.Linq;

namespace TFLicenceDecoder
{
    public class clsDecoder
    {
        /// <summary>
        /// Static, so every Decode call writes to this same logger.
        /// </summary>
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFLicenceDecoder", false);
        public static TFLicenceGeneralTools.clsLicenceDS Decode(string strLicenceCode, ref string strExceptionLog)
        {
            try
            {
                string strLicenceDecode = MSIEncryption.clsStringCipher.Decrypt(strLicenceCode, "<licence-passphrase>");
                m_logger.AddReportLog(String.Format("strLicenceDecode: {0}.", strLicenceDecode));
                string[] strs = strLicenceDecode.Split('|');
                m_logger.AddReportLog("Splited: " + String.Format("Split_strLicenceDecode: {0}.", strs));
                // Any other field count skips parsing and falls through to the error at the end.
                if (strs.Length == 2 || strs.Length == 3)//Modules + MachineCode + Description
                {
                    TFLicenceGeneralTools.clsLicenceDS retDataset = new TFLicenceGeneralTools.clsLicenceDS();

                    string[] modules = strs[0].Split('&');
                    for (int i = 0; i < modules.Length; i++)
                    {
                        string[] moduleInfo = modules[i].Split('@');
                        // An entry without exactly one '@' is silently skipped rather than failing
                        // the licence.
                        if (moduleInfo.Length == 2)
                        {
                            string strName = moduleInfo[0];
                            string strVersion = "";
                            // A module with no '#' part keeps an expiry of 0.
                            decimal dExpiredDate = default(decimal);
                            if (moduleInfo[1].Contains("#"))
                            {
                                string[] versioninfo = moduleInfo[1].Split('#');
                                // More than one '#' in an entry rejects the whole licence.
                                if (versioninfo.Length == 2)
                                {
                                    strVersion = versioninfo[0];
                                    try
                                    {
                                        dExpiredDate = Convert.ToDecimal(versioninfo[1]);
                                    }
                                    catch (Exception ex)
                                    {
                                        // Returning here discards any modules already parsed.
                                        strExceptionLog = "Licence Code is not valid, " + ex.Message;
                                        return null;
                                    }
                                }
                                else
                                {
                                    strExceptionLog = "Licence Code is not valid";
                                    return null;
                                }
                            }
                            else
                            {
                                strVersion = moduleInfo[1];
                            }
                            retDataset.m_arrModule.Add(new TFLicenceGeneralTools.clsLicenceDS.clsLicenceModuleInfo(strName, strVersion, dExpiredDate));
                        }
                    }
                    retDataset.m_strMachineCode = strs[1];
                    // The description is only present in the three-field form; otherwise it is set
                    // to an empty string.
                    if (strs.Length == 3)
                        retDataset.m_strDescription = strs[2];
                    else
                        retDataset.m_strDescription = "";
                    return retDataset;
                }
                strExceptionLog = String.Format("strs.Length: {0} Licence Code is not valid", strs.Length);
                return null;
            }
            catch (Exception ex)
            {
                // Catches failures outside the expiry parse, including decryption errors, and
                // reports them the same way with null.
                strExceptionLog = "Licence Code is not valid: ------ " + ex.Message;
                return null;
            }
        }
    }
}
