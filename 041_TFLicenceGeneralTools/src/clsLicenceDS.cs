/*
 * Holds a licence's data as public fields with no logic: four strings plus a list of module
 * entries, each keeping the id, date string and number given to its constructor.
 */
using System.Collections.Generic;

namespace TFLicenceGeneralTools
{
    public class clsLicenceDS
    { 
        public class clsLicenceModuleInfo
        {
            public string m_strModuleId;
            public string m_strDate;
            public decimal m_iNumber;

            public clsLicenceModuleInfo(string strModuleId, string strDate, decimal iNumber)
            {
                m_strModuleId = strModuleId;
                m_strDate = strDate;
                m_iNumber = iNumber;
            }
        }

        public string m_strMachineCode;
        public string m_strDescription;
        public string m_strCompanyPersonId;
        public string m_strFactorId;
        /// <summary>
        /// Initialized inline, so a new instance starts with an empty module list rather than null.
        /// </summary>
        public List<clsLicenceModuleInfo> m_arrModule = new List<clsLicenceModuleInfo>();
    }
}
