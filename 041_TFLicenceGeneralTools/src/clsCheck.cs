/*
 * Decides whether a licence module may be used on this installation and reports the outcome,
 * optionally through message forms. The licence text lives in a general-settings row of the
 * database. GetLicenceCode reads it and TFLicenceDecoder turns it into a clsLicenceDS on every
 * query, so nothing is cached between calls. Check first gets a machine code from GetMachineCode.
 * That method generates the code on the database's own machine, or on one running the JalroTro
 * service, and stores it as code|date in another setting; other machines read that stored value.
 * CheckLicence then compares the code with the licence, finds the module by id, validates its date
 * and required number, and maps the RetutnValue result to a bool, while ShowFormAndUpdateLicence,
 * DoGetFromSite and UpdateLicense let the user fetch or paste a new licence that is written back
 * to the settings row.
 */
using BriraTix;
using MSITelsaCoDBMng;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace TFLicenceGeneralTools
{
    /// <summary>
    /// All members are static and the only shared field is the logger, so each public call opens
    /// its own settings accessor and decodes the licence again.
    /// </summary>
    public class clsCheck
    {
        #region Return

        /// <summary>
        /// Outcome codes produced by CheckLicence and CheckTrial. They are consumed by the bool
        /// overload of CheckLicence and passed to frmMessage.Init together with the machine code.
        /// </summary>
        public enum RetutnValue
        {
            HasNotLicense = 0,
            HasLicense = 1,
            ExpiredLicence = 2,
            /// <summary>
            /// Returned by CheckTrial when the licence has no trial module; CheckLicence treats it
            /// as "keep scanning" and never returns it itself.
            /// </summary>
            HasNotTrial = 3,
            HasTrial = 4,
            ExpiredTrial = 5,
            /// <summary>
            /// Produced only when the decoder returns null for a non-empty licence code.
            /// </summary>
            Error = 6,
            /// <summary>
            /// The module is present and in date, but its licensed number is below the number the
            /// caller requires.
            /// </summary>
            ConfilictInNumber=7
        }

        #endregion Return

        #region Const

        /// <summary>
        /// Used by every method. Each entry is written with FilterLevel.Log and
        /// LoggingLevel.BothFileAndDB, so licence checks leave a trace that includes machine codes
        /// and the raw licence text.
        /// </summary>
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFLicenceGeneralTools");

        #endregion Const

        #region Get from settings

        /// <summary>
        /// Resolves a host name through DNS and returns only the first address as text. A
        /// comparison against the result therefore matches just one of a host's addresses, and that
        /// first entry may be IPv4 or IPv6 depending on resolution order.
        /// </summary>
        static string GetIP(string strComputerName)
        {
            try
            {
                IPHostEntry host = Dns.GetHostEntry(strComputerName);
                IPAddress[] ips = host.AddressList;
                if (ips.Length == 0)
                    return "";

                return ips[0].ToString();
            }
            catch (Exception exp)
            {
                // Resolution failures are swallowed. The empty result simply fails the caller's
                // equality test unless the compared name is also empty.
                return "";
            }
        }
        //--------------------------------------------------
        static System.ServiceProcess.ServiceController[] GetServices()
        {
            // Used only for the JalroTro lookup in GetMachineCode; an empty array makes that
            // lookup find nothing, so the service fallback is not taken.
            try { return System.ServiceProcess.ServiceController.GetServices(); }
            catch (NotImplementedException) { return new System.ServiceProcess.ServiceController[0]; } // Mono has no service manager
        }
        //--------------------------------------------------
        public static int GetNumber(string strConnectionString, string strModuleId, ref string strLog)
        {
            // Returns the licensed number of the first module whose id matches case-insensitively.
            // It returns 0 when no licence is stored or the module is absent, and checks neither
            // the machine code nor the expiry date.
            string strLicenceCode = GetLicenceCode(strConnectionString);
            clsLicenceDS LicenceDS = new clsLicenceDS();

            if (strLicenceCode.Length > 0)
            {
                LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);

                for (int i = 0; i < LicenceDS.m_arrModule.Count; i++)
                {
                    if (LicenceDS.m_arrModule[i].m_strModuleId.ToLower() == strModuleId.ToLower())
                    {
                        return (int)LicenceDS.m_arrModule[i].m_iNumber;
                    }
                }
            }

            return 0;
        }
        //--------------------------------------------------
        public static string GetMachineCode(string strConnectionString, bool bMessage = false)
        {
            // The same GUID appears as a literal in the settings calls below, where it keys the
            // general-setting row that holds the machine code as code|date. Only this log line
            // uses the local variable.
            string guid = "da4824c3-96e3-4889-984a-8a8110f46dc1";
            m_logger.AddReportLog(
                string.Format("Attempting to retrieve MachineCode with ID: {0}.", guid),
				BriraTix.clsLog.FilterLevel.Log,
                BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            m_logger.AddReportLog(
                string.Format("GetMachineCode started, Message: {0}", bMessage),
                BriraTix.clsLog.FilterLevel.Log,
                BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            try
            {
                // One settings accessor serves both the write on the local path and the read on
                // the remote path.
                clsGeneralSetting clsGeneralSetting = new clsGeneralSetting(strConnectionString);
                string strMachineCode = "";

                // Get ServerName from connection string
                m_logger.AddReportLog(
                    "Calling clsTFTools.GetServerName with ConnectionString",
                    BriraTix.clsLog.FilterLevel.Log,
                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                // GetServerName takes the server part from the connection string. An empty result
                // is replaced by this machine's name just below, which then counts as local.
                string strServerName = TFLicenceGeneralTools.clsTFTools.GetServerName(strConnectionString);
                m_logger.AddReportLog(
                    string.Format("ServerName: {0}", strServerName),
                    BriraTix.clsLog.FilterLevel.Log,
                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                // Fallback to local machine name if ServerName is empty
                if (strServerName.Length == 0)
                {
                    strServerName = Environment.MachineName;
                    m_logger.AddReportLog(
                        string.Format("Using default MachineName: {0}", strServerName),
                        BriraTix.clsLog.FilterLevel.Log,
                        BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                }

                // bMessage is consulted only here. An empty server name has already been replaced
                // by Environment.MachineName, so this message appears only if that name is empty
                // too.
                if (bMessage && strServerName.Length == 0)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "ServerName is empty!");
                }
                else
                {
                    // Check if local: contains "local", matches machine name, or IP
                    bool bIsLocal = strServerName.ToLower().Contains("local") ||
                                   strServerName.ToLower() == Environment.MachineName.ToLower() ||
                                   strServerName == GetIP(Environment.MachineName.ToUpper());

                    m_logger.AddReportLog(
                        string.Format("IsLocal: {0}, ServerName: {1}, ThisMachine: {2}", bIsLocal, strServerName, Environment.MachineName),
                        BriraTix.clsLog.FilterLevel.Log,
                        BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                    // Local means the database server is this machine. Example:
                    // "localhost\SQLEXPRESS" contains "local"; "PC01" matches a machine named
                    // "pc01" because both sides are lower-cased; an IP literal matches only if it
                    // equals the first address GetIP returns for the upper-cased machine name. Any
                    // other name takes the remote branch.
                    if (bIsLocal)
                    {
                        try
                        {
                            // Generate MachineCode
                            strMachineCode = MachineCodeGenerator.CodeGenerator.GeneratedCode();
                            m_logger.AddReportLog(
                                string.Format("Generated MachineCode: {0}", strMachineCode),
                                BriraTix.clsLog.FilterLevel.Log,
                                BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                            // An empty generated code is not stored, so remote machines keep
                            // seeing whatever was stored before, while this machine uses its own
                            // name plus "_Default".
                            if (strMachineCode.Length == 0)
                            {
                                // Fallback if generation fails
                                strMachineCode = Environment.MachineName + "_Default";
                                m_logger.AddReportLog(
                                    string.Format("Using fallback MachineCode: {0}", strMachineCode),
                                    BriraTix.clsLog.FilterLevel.Log,
                                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                            }
                            else
                            {
                                // Store in DB for remote machines
                                clsGeneralSetting.UpdateStrValue_WithoutEncription("da4824c3-96e3-4889-984a-8a8110f46dc1",
                                    strMachineCode + "|" + clsDateTime.ConvertGorgianDateToString(DateTime.Now), strCommandTimeOut: 1);
                                // The stored value is the code, a '|' and the current date from
                                // clsDateTime.ConvertGorgianDateToString. The remote branch
                                // accepts it only when splitting on '|' gives exactly two parts.
                                // Every successful local run overwrites the row and refreshes the
                                // date.
                                m_logger.AddReportLog(
                                    "Updated MachineCode in settings",
                                    BriraTix.clsLog.FilterLevel.Log,
                                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                            }
                        }
                        catch (Exception exp)
                        {
                            // A generation exception also falls back to the name-based code and
                            // skips the write, leaving the stored row as it was.
                            strMachineCode = Environment.MachineName + "_Default";
                            m_logger.AddExceptionLog(
                                string.Format("Exception generating MachineCode: {0}", exp.Message),
                                BriraTix.clsLog.FilterLevel.Log,
                                BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        }
                    }
                    else
                    {
                        // Retrieve from DB for remote machines
                        string strStoredCode = clsGeneralSetting.GetStrValue_WithoutEncription(
                            "da4824c3-96e3-4889-984a-8a8110f46dc1", strCommandTimeOut: 1);
                        // Example: a stored "ABC123|<date>" splits into two parts and yields
                        // "ABC123". A value with no '|', or with more than one, yields the
                        // "BadFormat" marker, which Check rejects.
                        if (strStoredCode.Length > 0)
                        {
                            string[] strs = strStoredCode.Split('|');
                            if (strs.Length == 2)
                                strMachineCode = strs[0];
                            else
                            {
                                strMachineCode = "BadFormat";
                                m_logger.AddReportLog(
                                    "First Run is not done from sqlserver machine",
                                    BriraTix.clsLog.FilterLevel.Log,
                                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                            }
                        }
                        else
                        {
                            // An empty row means no local run has stored a code yet. The empty
                            // code is tested again below; if nothing replaces it, Check shows its
                            // no-machine-code message.
                            strMachineCode = ""; // Fallback
                            m_logger.AddReportLog(
                                "There is no MachineCode in DB",
                                BriraTix.clsLog.FilterLevel.Log,
                                BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        }

                        // Both failures can still be recovered if this machine runs the JalroTro
                        // service. The service must exist and be Running, and only then does this
                        // machine generate and store a code as if it were local. Otherwise the
                        // empty or BadFormat code is returned unchanged.
                        if (strMachineCode == "" || strMachineCode == "BadFormat")
                        {
                            // Check JalroTro service
                            var telsaService = GetServices()
                                .FirstOrDefault(s => s.ServiceName == "JalroTro");
                            bool bServiceExists = telsaService != null;
                            // The null-conditional makes the comparison false when the service is
                            // absent, so a missing or stopped service gives false without an
                            // exception.
                            bool bServiceRunning = telsaService?.Status == System.ServiceProcess.ServiceControllerStatus.Running;

                            if (bServiceExists && bServiceRunning)
                            {
                                m_logger.AddReportLog(
                                    "First Run is done from JalroTro machine",
                                    BriraTix.clsLog.FilterLevel.Log,
                                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                // Same generate, store and fall back sequence as the local branch,
                                // including storing code|date so that other remote machines can
                                // read it afterwards.
                                try
                                {
                                    strMachineCode = MachineCodeGenerator.CodeGenerator.GeneratedCode();
                                    m_logger.AddReportLog(
                                        string.Format("Generated MachineCode: {0}", strMachineCode),
                                        BriraTix.clsLog.FilterLevel.Log,
                                        BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                                    if (strMachineCode.Length == 0)
                                    {
                                        // Fallback if generation fails
                                        strMachineCode = Environment.MachineName + "_Default";
                                        m_logger.AddReportLog(
                                            string.Format("Using fallback MachineCode: {0}", strMachineCode),
                                            BriraTix.clsLog.FilterLevel.Log,
                                            BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                    }
                                    else
                                    {
                                        m_logger.AddReportLog(
                                            "Start Updated MachineCode in settings",
                                            BriraTix.clsLog.FilterLevel.Log,
                                            BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                        clsGeneralSetting.UpdateStrValue_WithoutEncription("da4824c3-96e3-4889-984a-8a8110f46dc1",
                                            strMachineCode + "|" + clsDateTime.ConvertGorgianDateToString(DateTime.Now), strCommandTimeOut: 1);
                                        m_logger.AddReportLog(
                                            "MachineCode in settings is updated",
                                            BriraTix.clsLog.FilterLevel.Log,
                                            BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                                    }
                                }
                                catch (Exception exp)
                                {
                                    strMachineCode = Environment.MachineName + "_Default";
                                    m_logger.AddExceptionLog(
                                        string.Format("Exception generating MachineCode: {0}", exp.Message),
                                        BriraTix.clsLog.FilterLevel.Log,
                                        BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                }
                            }
                        }
                    }
                }

                m_logger.AddReportLog(
                    string.Format("Returning MachineCode: {0}", strMachineCode),
                    BriraTix.clsLog.FilterLevel.Log,
                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                // Possible results are a generated or stored code, the machine name plus
                // "_Default", an empty string, or "BadFormat"; the outer catch adds the machine
                // name plus "_Error".
                return strMachineCode;
            }
            catch (Exception ex)
            {
                // Any exception outside the inner handlers, such as a failing settings read, ends
                // here. The non-empty result passes Check's empty test and goes on to
                // CheckLicence, where it is compared with the licence's machine code like any
                // other value.
                string fallbackCode = Environment.MachineName + "_Error";
                m_logger.AddExceptionLog(
                    string.Format("Exception in GetMachineCode: {0}, using fallback: {1}", ex.Message, fallbackCode),
                    BriraTix.clsLog.FilterLevel.Log,
                    BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                return fallbackCode; // Safe fallback
            }
        }
        //--------------------------------------------------
        public static string GetExpireDateInLicence(string strConnectionString, string strModuleId, ref string strLog)
        {
            // Returns the raw date string of the first case-insensitively matching module, or ""
            // when no licence is stored or no module matches. It neither parses the date nor
            // compares machine codes.
            string strLicenceCode = GetLicenceCode(strConnectionString);
            clsLicenceDS LicenceDS = new clsLicenceDS();

            if (strLicenceCode.Length > 0)
            {
                LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);

                for (int i = 0; i < LicenceDS.m_arrModule.Count; i++)
                {
                    if (LicenceDS.m_arrModule[i].m_strModuleId.ToLower() == strModuleId.ToLower())
                    {
                        return LicenceDS.m_arrModule[i].m_strDate;
                    }
                }
            }

            return "";
        }
        //----------------------------------------------------------
        public static string GetMachineCodeInLicence(string strConnectionString, ref string strLog)
        {
            // Returns the machine code the licence was issued for, or "" when the settings row is
            // empty; decoder messages are returned through strLog.
            string strLicenceCode = GetLicenceCode(strConnectionString);
            clsLicenceDS LicenceDS = new clsLicenceDS();

            if (strLicenceCode.Length > 0)
            {
                LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);

                return LicenceDS.m_strMachineCode;
            }
            else
                return "";
        }
        //--------------------------------------------------
        public static string GetLicenceCode(string strConnectionString)
        {
            // Sole reader of the licence setting, whose key UpdateLicense writes. Every licence
            // query in this class calls it, so each check is a fresh database read.
            clsGeneralSetting clsGeneralSetting = new clsGeneralSetting(strConnectionString);

            string strLicence = clsGeneralSetting.GetStrValue_WithoutEncription("77fdfb09-adf3-4d3e-a6f1-d660f86030fa", strCommandTimeOut: 1);
            // The full licence text is logged on every read.
            m_logger.AddReportLog(
				string.Format("LicenceCode: {0}",  strLicence),
				BriraTix.clsLog.FilterLevel.Log,
				BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            return strLicence;
        }
        //--------------------------------------------------
        public static string GetDescription(string strConnectionString)
        {
            // The decoder's log stays in this local variable and is discarded, so decode problems
            // are not reported to the caller of this method.
            string strLog = "";
            string strLicenceCode = GetLicenceCode(strConnectionString);
            clsLicenceDS LicenceDS = new clsLicenceDS();

            if (strLicenceCode.Length > 0)
            {
                LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);

                return LicenceDS.m_strDescription;
            }
            else
                return "";
        }
        //--------------------------------------------------
        public static bool CheckExpiredDateValidation(string strDate, ref int iRemainDay)
        {
            m_logger.AddReportLog("ُStart CheckExpiredDateValidation...", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            // strDate is parsed by clsDateTime.ConvertStringToPersianDate and compared with the
            // current local time.
            DateTime dte = clsDateTime.ConvertStringToPersianDate(strDate);
            // The cast truncates toward zero. Example: an expiry 2.7 days ahead gives 2; one 0.6
            // days in the past gives -0.6, which truncates to 0, so the method still returns true
            // until a full day has passed.
            iRemainDay = (int)(dte - DateTime.Now).TotalDays;
            m_logger.AddReportLog(string.Format("ُiRemainDay: {0}", iRemainDay), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
            // iRemainDay is written through ref on every call, valid or not; this is how
            // CheckLicence and CheckTrial pass the remaining days on to the message form.
            return iRemainDay >= 0;
        }
        //-------------------------------------------------
        static RetutnValue CheckTrial(string strConnectionString, string strMachineCode, ref int iTrialRemainDay, ref string strLog)
        {
            // Reads and decodes the licence itself instead of using the caller's decoded copy, and
            // does not compare machine codes.
            clsLicenceDS LicenceDS = new clsLicenceDS();
            LicenceDS.m_strMachineCode = strMachineCode;
            string strLicenceCode = GetLicenceCode(strConnectionString);
            LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);

            m_logger.AddReportLog(string.Format("Decoded licence, Description: {0}, FactorId: {1},  modules count: {2}, DecodeLog: {3}",
                                LicenceDS.m_strDescription, LicenceDS.m_strFactorId, LicenceDS.m_arrModule.Count, strLog),
                                BriraTix.clsLog.FilterLevel.Log,
                                BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            for (int i = 0; i < LicenceDS.m_arrModule.Count; i++)
            {
                m_logger.AddReportLog(string.Format("Checking module {0}: ModuleId= {1}, Date= {2}, Number= {3}, CheckingAgainst= {4}",
                                    i, LicenceDS.m_arrModule[i].m_strModuleId, LicenceDS.m_arrModule[i].m_strDate, LicenceDS.m_arrModule[i].m_iNumber,
                                    "b75ff82e-a9ee-4693-b6bb-a4e8f569e38d".ToLower()),
                                    BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                // The trial module has a fixed id, the same one GetModuleIdByName returns for
                // "trial". The first such module decides: HasTrial while its date is valid,
                // ExpiredTrial otherwise.
                if (LicenceDS.m_arrModule[i].m_strModuleId.ToLower() == "b75ff82e-a9ee-4693-b6bb-a4e8f569e38d".ToLower())
                {
                    if (CheckExpiredDateValidation(LicenceDS.m_arrModule[i].m_strDate, ref iTrialRemainDay))
                    {
                        m_logger.AddReportLog(string.Format("Trial date validation: {0}, RemainDays: {1}", true, iTrialRemainDay),
                                        BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        return RetutnValue.HasTrial;
                    }
                    else
                    {
                        m_logger.AddReportLog("Trial licence is expired", BriraTix.clsLog.FilterLevel.Log,
                                        BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        return RetutnValue.ExpiredTrial;
                    }
                }
            }
            m_logger.AddReportLog("No trial module found", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
            // Reached when the licence lists no trial module.
            return RetutnValue.HasNotTrial;
        }
        //--------------------------------------------------
        static RetutnValue CheckLicence(string strConnectionString, string strMachineCode, string strModuleId, ref int iTrialRemainDay, ref string strLog, bool bShowMessageBox, int iNumber, out int iLicenceNumber, out int iRequiredNumber)
        {
            // The out numbers stay 0 unless the requested module is found and in date; only the
            // ConfilictInNumber path of the bool overload uses them.
            iLicenceNumber = 0;
            iRequiredNumber = 0;
            clsLicenceDS LicenceDS = new clsLicenceDS();
            string strLicenceCode = GetLicenceCode(strConnectionString);

            // An empty licence setting skips everything and falls through to HasNotLicense.
            if (strLicenceCode.Length > 0)
            {
                LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);
                // Error comes only from a null decode. Problems that the decoder reports through
                // strLog while still returning an object carry on here, and the bool overload
                // turns any non-empty strLog into failure.
                if (LicenceDS == null)
                    return RetutnValue.Error;

                m_logger.AddReportLog(string.Format("Decoded licence: MachineCode={0}, Modules={1}", LicenceDS.m_strMachineCode, LicenceDS.m_arrModule.Count, strLog),
                    BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                // The licence is bound to one machine. Its code must match exactly, including
                // case, unlike the case-insensitive module ids; a mismatch returns HasNotLicense
                // after the optional message.
                if (LicenceDS.m_strMachineCode == strMachineCode)
                {
                    for (int i = 0; i < LicenceDS.m_arrModule.Count; i++)
                    {
                        m_logger.AddReportLog(string.Format("Checking module {0}: ModuleId={1}, Date={2}, Number={3}, CheckingAgainst={4}",
                            i, LicenceDS.m_arrModule[i].m_strModuleId, LicenceDS.m_arrModule[i].m_strDate, LicenceDS.m_arrModule[i].m_iNumber, strModuleId.ToLower()),
                            BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                        // Modules are scanned in licence order and the first match decides. An
                        // expired date gives ExpiredLicence; otherwise the licensed number is
                        // compared with iNumber. Example: licensed 10, required 12 gives
                        // ConfilictInNumber with outs 10 and 12, while required 0 passes for any
                        // non-negative licensed number.
                        if (LicenceDS.m_arrModule[i].m_strModuleId.ToLower() == strModuleId.ToLower())
                        {
                            if (CheckExpiredDateValidation(LicenceDS.m_arrModule[i].m_strDate, ref iTrialRemainDay))
                            {
                                iLicenceNumber = (int)LicenceDS.m_arrModule[i].m_iNumber;
                                iRequiredNumber = iNumber;
                                if (LicenceDS.m_arrModule[i].m_iNumber >= iNumber)
                                {
                                    return RetutnValue.HasLicense;
                                }
                                else
                                {
                                    m_logger.AddReportLog(string.Format("Number conflict - License: {0}, Required: {1}", LicenceDS.m_arrModule[i].m_iNumber, iNumber),
                                        BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                    return RetutnValue.ConfilictInNumber;
                                }
                            }
                            return RetutnValue.ExpiredLicence;
                        }
                        else
                        {
                            // Each non-matching module met before the match triggers CheckTrial,
                            // which reads the licence again. Example: modules [trial, X] and a
                            // request for X: at i=0 CheckTrial finds the trial module and returns
                            // HasTrial or ExpiredTrial, so X is never examined. Only HasNotTrial
                            // lets the scan continue.
                            RetutnValue retValue = RetutnValue.HasNotLicense;

                            retValue = CheckTrial(strConnectionString, strMachineCode, ref iTrialRemainDay, ref strLog);
                            if (retValue != RetutnValue.HasNotTrial)
                                return retValue;
                        }
                    }
                }
                else
                {
                    // The message shows both codes so the user can see which machine the stored
                    // licence was issued for.
                    if (bShowMessageBox)
                    {
                        frmMessageBox frmMessageBox = new frmMessageBox();
                        frmMessageBox.ShowForm("", "Invalid MachineCode. New MachineCode : " + strMachineCode + " , Old MachineCode : " + LicenceDS.m_strMachineCode);
                    }
                }
            }

            // Also reached when no module matches and the licence has no trial module.
            return RetutnValue.HasNotLicense;
        }
        //--------------------------------------------------
        static bool CheckLicence(string strConnectionString, string strMachineCode, string strModuleId, bool bShowMessageBox, int iNumber)
        {
            // Converts the detailed result to a bool and, when bShowMessageBox is set, shows the
            // matching form. Only HasLicense and HasTrial return true.
            int iTrialRemainDay = 0;
            RetutnValue iRet = RetutnValue.HasNotLicense;
            string strLog = "";
            int iLicenceNumber = 0;
            int iRequiredNumber = 0;
            iRet = CheckLicence(strConnectionString, strMachineCode, strModuleId, ref iTrialRemainDay, ref strLog, bShowMessageBox, iNumber, out iLicenceNumber, out iRequiredNumber);

            // A non-empty decoder log overrides the result, so even a HasLicense outcome returns
            // false here.
            if (strLog.Length > 0)
            {
                if (bShowMessageBox)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "Error in Checking Licence." + strLog);
                }
                return false;
            }
            else
            {
                // The module's display name is fetched only when a form will be shown; silent
                // checks pass an empty name.
                string strModuleName = "";
                if (bShowMessageBox)
                {
                    strModuleName = TFLicenceGeneralTools.clsTFTools.GetFarsiModule(strConnectionString, strModuleId);
                }

                switch (iRet)
                {
                    case RetutnValue.HasNotLicense:
                        {
                            if (bShowMessageBox)
                            {
                                // The result of ShowFormAndUpdateLicence is ignored, and false is
                                // returned even if the user stores a new licence. That licence is
                                // read by the next check, because GetLicenceCode reads the setting
                                // fresh each time.
                                ShowFormAndUpdateLicence(strConnectionString, iRet, strMachineCode, strModuleName, iTrialRemainDay);
                            }

                            return false;
                        }

                    case RetutnValue.HasLicense:
                        return true;

                    case RetutnValue.ExpiredLicence:
                        if (bShowMessageBox)
                        {
                            ShowFormAndUpdateLicence(strConnectionString, iRet, strMachineCode, strModuleName, iTrialRemainDay);
                        }
                        return false;

                    case RetutnValue.ConfilictInNumber:
                        if (bShowMessageBox)
                        {
                            ShowFormAndUpdateLicence(strConnectionString, iRet, strMachineCode, strModuleName, iTrialRemainDay,iLicenceNumber,iRequiredNumber);
                        }
                        return false;

                    case RetutnValue.HasTrial:
                        if (bShowMessageBox)
                        {
                            // A running trial still succeeds; the form only informs the user,
                            // including the remaining days.
                            frmMessage frmMessage = new frmMessage();
                            frmMessage.Init(iRet, strMachineCode, strModuleName, iTrialRemainDay);
                            frmMessage.ShowDialog();
                        }
                        return true;

                    case RetutnValue.ExpiredTrial:
                        if (bShowMessageBox)
                        {
                            ShowFormAndUpdateLicence(strConnectionString, iRet, strMachineCode, strModuleName, iTrialRemainDay);
                        }
                        return false;

                    case RetutnValue.Error:
                        if (bShowMessageBox)
                        {
                            frmMessageBox frmMessageBox = new frmMessageBox();
                            frmMessageBox.ShowForm("", "Error in Checking Licence.");
                        }
                        return false;
                }

                // Reached for values that have no case above, such as HasNotTrial, which
                // CheckLicence does not return.
                if (bShowMessageBox)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "Error in Checking Licence.");
                }
                return false;
            }
        }
        //--------------------------------------------------
        private static bool ShowFormAndUpdateLicence(string strConnectionString, RetutnValue ret, string strMachineCode, string strModuleName_InFarsi,
            int iTrialRemainDay, int iLicenceNumber = 0, int iRequiredNumber = 0)
        {
            // After the modal dialog closes, the form's flags choose the action. Fetching from the
            // site takes precedence over a pasted licence, and when neither flag is set nothing is
            // changed.
            frmMessage frmMessage = new frmMessage();
            frmMessage.Init(ret, strMachineCode, strModuleName_InFarsi, iTrialRemainDay, iLicenceNumber, iRequiredNumber);
            frmMessage.ShowDialog();

            if (frmMessage.m_bGetFromSite)
            {
                // m_bGetTrial decides whether DoGetFromSite may request a trial licence when none
                // is registered for this machine.
                return DoGetFromSite(strConnectionString, strMachineCode, frmMessage.m_bGetTrial);
            }
            else if (frmMessage.m_bValidLicense)
            {
                // The pasted text is stored as given; later checks are what decode and validate
                // it.
                return UpdateLicense(strConnectionString, frmMessage.m_strLicense);
            }

            return false;
        }
        //--------------------------------------------------
        public static bool DoGetFromSite(string strConnectionString, string strMachineCode, bool bGetTrial, bool silent = false)
        {
            try
            {
                m_logger.AddReportLog(
                    string.Format("DoGetFromSite started for MachineCode: {0}, GetTrial: {1}", strMachineCode, bGetTrial),
                    BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                // Looks up a licence registered remotely for strMachineCode. silent suppresses
                // every message box in this method, and any exception from the body makes it
                // return false.
                string strLog = "";
                int iRes = 0;
                List<clsSql.clsLicenceTbl> LicenceTblList = new List<clsSql.clsLicenceTbl>();

                m_logger.AddReportLog("Calling Search_Remote for licence retrieval", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                LicenceTblList = clsSql.clsLicenceTbl.Search_Remote(strConnectionString, strMachineCode, ref iRes, ref strLog);
                m_logger.AddReportLog(
                    string.Format("Search_Remote result: iRes={0}, ListCount={1}, Log: {2}", iRes, LicenceTblList.Count, strLog),
                    BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                // An iRes of -2 from Search_Remote is logged as lack of internet access and ends
                // the attempt without showing a message.
                if (iRes == -2)
                {
                    m_logger.AddReportLog("No internet access detected", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    return false;
                }

                // Only the first row is used; a missing row, or one with an empty licence code,
                // counts as no licence.
                if (LicenceTblList.Count == 0 || LicenceTblList[0].m_strLicenceCode.Length == 0)
                {
                    m_logger.AddReportLog("No licence found remotely, attempting trial retrieval", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    if (bGetTrial)
                    {
                        m_logger.AddReportLog("Requesting trial licence", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        string strTrialRet = "", strLicenceCode = "";
                        BRIREVEL.clsTcp.clsClient.GetTrialLicence(strConnectionString, strMachineCode, ref strTrialRet);
                        m_logger.AddReportLog(string.Format("GetTrialLicence result: {0}", strTrialRet), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

                        // The reply must contain exactly one ':' and, after it, exactly one '|'.
                        // Example: "A:CODE|B" splits into ["A","CODE|B"], then "CODE|B" into
                        // ["CODE","B"], giving "CODE". Any other shape shows an error with the
                        // search log appended and returns false.
                        string[] strs = strTrialRet.Split(':');
                        if (strs.Length == 2)
                        {
                            string[] strs1 = strs[1].Split('|');
                            if (strs1.Length == 2)
                                strLicenceCode = strs1[0];
                            else
                            {
                                m_logger.AddReportLog("Invalid trial licence format (strs1.Length != 2)", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                                if (!silent)
                                {
                                    frmMessageBox frmMessageBox = new frmMessageBox();
                                    frmMessageBox.ShowForm("", "بروز مشکل در دریافت لایسنس  لطفا با شرکت کاوین تماس بگیرید. 55501234 : " + strLog);
                                }
                                return false;
                            }
                        }
                        else
                        {
                            m_logger.AddReportLog("Invalid trial licence format (strs.Length != 2)", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                            if (!silent)
                            {
                                frmMessageBox frmMessageBox = new frmMessageBox();
                                frmMessageBox.ShowForm("", "بروز مشکل در دریافت لایسنس  لطفا با شرکت کاوین تماس بگیرید. 55501234 : " + strLog);
                            }
                            return false;
                        }

                        m_logger.AddReportLog(string.Format("Updating trial licence: {0}", strLicenceCode), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        // The trial licence text is stored without decoding; the next check judges
                        // whether it is valid.
                        return UpdateLicense(strConnectionString, strLicenceCode);
                    }
                    else
                    {
                        m_logger.AddReportLog("Licence not found on site and not requesting trial", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        if (!silent)
                        {
                            frmMessageBox frmMessageBox = new frmMessageBox();
                            frmMessageBox.ShowForm("", " لایسنس شما از سایت یافت نشد.");

                        }
                        return false;
                    }
                }
                else
                {
                    m_logger.AddReportLog("Licence found remotely", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    // A trial request is refused when a licence already exists remotely; that
                    // licence is not stored in this case.
                    if (bGetTrial)
                    {
                        m_logger.AddReportLog("Trial requested but licence already exists", BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        if (!silent)
                        {
                            frmMessageBox frmMessageBox = new frmMessageBox();
                            frmMessageBox.ShowForm("", "شما قبلا از شرکت کاوین لایسنس موقت جهت تست برنامه را دریافت نموده اید.");
                        }
                        return false;
                    }
                    m_logger.AddReportLog(string.Format("Updating existing licence: {0}", LicenceTblList[0].m_strLicenceCode), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    // This is the only call in this method that passes silent on to UpdateLicense.
                    return UpdateLicense(strConnectionString, LicenceTblList[0].m_strLicenceCode, silent);
                }
            }
            catch (Exception exp)
            {
                m_logger.AddExceptionLog(string.Format("Exception in DoGetFromSite: {0}", exp.Message),
                    BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                return false;
            }
        }
        //-------------------------------------------
        public static bool UpdateLicense(string strConnectionString, string strLicenceCode,bool silent=false)
        {
            // Overwrites the licence setting that GetLicenceCode reads, and returns the result of
            // that update. On success the message asks the user to run the program again.
            clsGeneralSetting clsGeneralSetting = new clsGeneralSetting(strConnectionString);
            if (clsGeneralSetting.UpdateStrValue_WithoutEncription("77fdfb09-adf3-4d3e-a6f1-d660f86030fa", strLicenceCode, strCommandTimeOut: 1))
            {
                frmMessageBox frmMessageBox = new frmMessageBox();
                if (!silent)frmMessageBox.ShowForm("", "لایسنس شما با موفقیت ثبت شد." + Environment.NewLine + "لطفا مجددا برنامه را اجرا نمایید.");
                return true;
            }
            else
            {
                frmMessageBox frmMessageBox = new frmMessageBox();
                if (!silent)frmMessageBox.ShowForm("خطا", "بروز خطا در ثبت لایسنس");
                return false;
            }
        }

        #endregion Get from settings

        #region Public Check functions

        public static bool CheckVer8Plus(string strConnectionString, bool bMessageBox, int iNumber)
        {
            // Only this wrapper passes a required number. All the other Check* methods use Check's
            // default of 0, so their number comparison passes for any non-negative licensed
            // number.
            return Check(strConnectionString, "826136ac-c8ea-4782-917e-3bb5884899be", bMessageBox, iNumber);
        }
        //---------------------------------------------------------------
        public static bool CheckVer7Plus(string strConnectionString, bool bMessageBox)
        {
            // Each wrapper below binds one fixed module id to Check; GetModuleIdByName maps
            // user-facing names to the same ids.
            return Check(strConnectionString, "ad44ef14-8ffb-4639-9f63-981b6a9adf97", bMessageBox);
        }

        //---------------------------------------------------------------
        public static bool CheckIMS1(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "420cfc1e-7214-4bb0-bf97-a490a5e74f39", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckIMS2(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "7138ff6f-a542-4f3c-bea5-111f28123bde", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckIMS3(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "80849c37-2346-4529-96a6-844d4d1e49a8", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckTelsaFrameWork(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "d0206d6b-2835-41e4-b7e6-22a93422502a", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckCallCenterByTcp(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "e7286f5b-84f9-49a6-8fa6-50b83acad8b3", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckSMS(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "7004c730-70af-4a7e-a328-a72272672279", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckEMail(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "6ced70f7-714f-44fe-b0d5-bbb5d4fa0e50", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckTelegram(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "88673308-58f1-4143-af25-3ac44131d7bb", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckFax(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "c2a78403-ef95-4a17-b9f2-6437675ce762", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckMdc(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "d5add85c-a803-465e-a2f0-5ca7fb6898d7", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckAsterisk(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "935658bd-bbdf-4c48-aca2-9095d9fbb2de", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckSIP(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "25dcf414-4eee-45a4-96cb-60c6d424cb0e", bMessageBox);
        }
        //---------------------------------------------------------------
        public static bool CheckEncryption(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "9d997989-4dc9-414a-b337-28eb329d05ce", bMessageBox);
        }

        //---------------------------------------------------------------
        public static bool CheckIVRAutoCall(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "4b4048a8-1176-4a71-8ac1-e3d0afd2a344", bMessageBox);
        }

        //---------------------------------------------------------------
        public static bool CheckSupport(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "c86cc3da-867c-4dea-8b77-8030ffbf1beb", bMessageBox);
        }

        //---------------------------------------------------------------
        public static bool CheckAI(string strConnectionString, bool bMessageBox)
        {
            return Check(strConnectionString, "d85bc1b6-84ee-4799-b94b-8d949bcf63f0", bMessageBox);
        }

        #endregion Public Check functions

        #region Get Module Information Functions

        public static string GetModuleIdByName(string strModuleName)
        {
            // The name is lower-cased and trimmed, so "  SMS " and "sms" both match, and several
            // aliases map to one id. Unknown names return "", which CheckLicenseModule reports as
            // an unknown module.
            switch (strModuleName.ToLower().Trim())
            {
                case "trial":
                    return "b75ff82e-a9ee-4693-b6bb-a4e8f569e38d";
                case "ver8":
                case "version8":
                case "version 8":
                    return "826136ac-c8ea-4782-917e-3bb5884899be";
                case "ver7":
                case "version7":
                case "version 7":
                    return "ad44ef14-8ffb-4639-9f63-981b6a9adf97";
                case "ims1":
                    return "420cfc1e-7214-4bb0-bf97-a490a5e74f39";
                case "ims2":
                    return "7138ff6f-a542-4f3c-bea5-111f28123bde";
                case "ims3":
                    return "80849c37-2346-4529-96a6-844d4d1e49a8";
                case "telsaframework":
                case "framework":
                    return "d0206d6b-2835-41e4-b7e6-22a93422502a";
                case "email":
                    return "6ced70f7-714f-44fe-b0d5-bbb5d4fa0e50";
                case "sms":
                    return "7004c730-70af-4a7e-a328-a72272672279";
                case "telegram":
                    return "88673308-58f1-4143-af25-3ac44131d7bb";
                case "callcentertcp":
                case "callcenter":
                    return "e7286f5b-84f9-49a6-8fa6-50b83acad8b3";
                case "faxdetection":
                case "fax":
                    return "c2a78403-ef95-4a17-b9f2-6437675ce762";
                case "mdcdetection":
                case "mdc":
                    return "d5add85c-a803-465e-a2f0-5ca7fb6898d7";
                case "asterisk":
                    return "935658bd-bbdf-4c48-aca2-9095d9fbb2de";
                case "sip":
                    return "25dcf414-4eee-45a4-96cb-60c6d424cb0e";
                case "encryption":
                    return "9d997989-4dc9-414a-b337-28eb329d05ce";
                case "recordingsupport":
                case "recording":
                    return "60c56926-a644-4ecf-a183-0a658126b07c";
                case "ivrautocall":
                case "ivr":
                    return "4b4048a8-1176-4a71-8ac1-e3d0afd2a344";
                case "support":
                    return "c86cc3da-867c-4dea-8b77-8030ffbf1beb";
                case "ai":
                    return "d85bc1b6-84ee-4799-b94b-8d949bcf63f0";
                default:
                    return "";
            }
        }

        public static bool CheckLicenseModule(string strConnectionString, string strModuleName, out bool bExists, out string strExpireDate,
                                             out int iNumber, out bool bIsValid, out int iRemainDays, out string strLog)
        {
            // All outs are set first, so every early return leaves defined values; iRemainDays
            // stays -1 unless the module is found.
            bExists = false;
            strExpireDate = "";
            iNumber = 0;
            bIsValid = false;
            iRemainDays = -1;
            strLog = "";
            try
            {
                // Unlike Check, this path reads the licence directly, never obtains or compares a
                // machine code, and shows no forms.
                string strModuleId = GetModuleIdByName(strModuleName);
                if (string.IsNullOrEmpty(strModuleId))
                {
                    strLog = "Unknown module name: " + strModuleName;
                    m_logger.AddReportLog(strLog, BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    return false;
                }

                string strLicenceCode = GetLicenceCode(strConnectionString);
                if (string.IsNullOrEmpty(strLicenceCode))
                {
                    strLog = "No license code found in database";
                    m_logger.AddReportLog(strLog, BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    m_logger.AddReportLog("strConnectionString is " + (string.IsNullOrEmpty(strConnectionString) ? "empty" : "set"), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    return false;
                }

                // strLog carries decoder messages out to the caller; a non-null result that has
                // messages still continues.
                clsLicenceDS LicenceDS = TFLicenceDecoder.clsDecoder.Decode(strLicenceCode, ref strLog);
                if (LicenceDS == null)
                {
                    m_logger.AddReportLog("Failed to decode license: " + strLog, BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                    return false;
                }

                for (int i = 0; i < LicenceDS.m_arrModule.Count; i++)
                {
                    // The first case-insensitive id match decides. bExists is true even for an
                    // expired module, while the return value follows bIsValid, so callers tell
                    // "absent" from "expired" by checking bExists.
                    if (LicenceDS.m_arrModule[i].m_strModuleId.ToLower() == strModuleId.ToLower())
                    {
                        bExists = true;
                        strExpireDate = LicenceDS.m_arrModule[i].m_strDate;
                        iNumber = (int)LicenceDS.m_arrModule[i].m_iNumber;
                        bIsValid = CheckExpiredDateValidation(strExpireDate, ref iRemainDays);

                        m_logger.AddReportLog(
                            string.Format("License module found: {0}, Exists: {1}, ExpireDate: {2}, Number: {3}, IsValid: {4}, RemainDays: {5}",
                                        strModuleName, bExists, strExpireDate, iNumber, bIsValid, iRemainDays),
                            BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                        return bIsValid;
                    }
                }

                strLog = "Module '" + strModuleName + "' not found in license";
                m_logger.AddReportLog(strLog, BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                return false;
            }
            catch (Exception exp)
            {
                strLog = "Error checking license module: " + exp.Message;
                m_logger.AddExceptionLog(strLog, BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);
                return false;
            }
        }
        /// <summary>
        /// Each helper below runs the full CheckLicenseModule lookup, including a settings read and
        /// decode, and keeps only one out value. Call CheckLicenseModule once when several values
        /// are needed.
        /// </summary>
        public static bool HasLicenseModule(string strConnectionString, string strModuleName)
        {
            bool bExists;
            string strExpireDate;
            int iNumber;
            bool bIsValid;
            int iRemainDays;
            string strLog;

            CheckLicenseModule(strConnectionString, strModuleName, out bExists, out strExpireDate, out iNumber, out bIsValid, out iRemainDays, out strLog);
            // True for an expired module too; validity is not considered.
            return bExists;
        }

        public static string GetLicenseModuleExpireDate(string strConnectionString, string strModuleName)
        {
            bool bExists;
            string strExpireDate;
            int iNumber;
            bool bIsValid;
            int iRemainDays;
            string strLog;

            CheckLicenseModule(strConnectionString, strModuleName, out bExists, out strExpireDate, out iNumber, out bIsValid, out iRemainDays, out strLog);
            // Empty when the module name is unknown, no licence is stored, or the module is
            // absent.
            return strExpireDate;
        }

        public static int GetLicenseModuleNumber(string strConnectionString, string strModuleName)
        {
            bool bExists;
            string strExpireDate;
            int iNumber;
            bool bIsValid;
            int iRemainDays;
            string strLog;

            CheckLicenseModule(strConnectionString, strModuleName, out bExists, out strExpireDate, out iNumber, out bIsValid, out iRemainDays, out strLog);
            // 0 in the same cases that leave the expiry date empty.
            return iNumber;
        }

        public static bool IsLicenseModuleValid(string strConnectionString, string strModuleName)
        {
            bool bExists;
            string strExpireDate;
            int iNumber;
            bool bIsValid;
            int iRemainDays;
            string strLog;

            CheckLicenseModule(strConnectionString, strModuleName, out bExists, out strExpireDate, out iNumber, out bIsValid, out iRemainDays, out strLog);
            return bIsValid;
        }

        #endregion Get Module Information Functions

        #region Private Check function

        public static bool Check(string strConnectionString, string strModuleId, bool bMessageBox, int iNumber = 0)
        {
            // Entry point for the Check* wrappers. It gets the machine code (showing messages
            // according to bMessageBox), rejects marker codes, and delegates to the bool overload
            // of CheckLicence.
            m_logger.AddReportLog(string.Format("Check started for {0}", strModuleId),
                                   BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            string strMachineCode = GetMachineCode(strConnectionString, bMessageBox);

            m_logger.AddReportLog(string.Format("MachineCode: {0}", strMachineCode), BriraTix.clsLog.FilterLevel.Log, BriraTix.clsLog.LoggingLevel.BothFileAndDB);

            // Contains is used rather than equality, so any code holding the marker is rejected.
            // GetMachineCode sets "BadFormat" when the stored row does not split into two parts.
            if (strMachineCode.Contains("BadFormat"))
            {
                if (bMessageBox)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "Bad format in GeneralSetting.");
                }
                return false;
            }
            else if (strMachineCode.Contains("MoreThan7Days"))
            {
                if (bMessageBox)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "It is more than 7 days that JalroTro is not running.");
                }
                return false;
            }
            else if (strMachineCode.Length > 0)
            {
                // The name-based fallbacks "<name>_Default" and "<name>_Error" also arrive here;
                // they pass only if the licence was issued for that exact string.
                return CheckLicence(strConnectionString, strMachineCode, strModuleId, bMessageBox, iNumber);
            }
            else
            {
                // An empty code means a remote machine found no stored row and had no running
                // JalroTro service to generate one.
                if (bMessageBox)
                {
                    frmMessageBox frmMessageBox = new frmMessageBox();
                    frmMessageBox.ShowForm("", "No Machine Code: " + strMachineCode);
                }
                return false;
            }
        }

        #endregion Private Check function
    }
}
