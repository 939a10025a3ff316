/*
 * Decoding support for call files: a log manager that prefixes each line with its title and
 * application, a case-insensitive lookup of recorder servers by name, a plain record of one call,
 * and static parsers that turn the file's text fields into numbers, dates and archive paths. The
 * parsers write their results into ref parameters and return false on text they cannot read. Both
 * managers live in clsMain's static fields, so every caller shares one log and one server list.
 * GetLocationID builds its folder from a Persian yyyyMMdd number, the form GetStartSaveDateTime
 * writes to iDatePersian.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace Telsa4Archive
{
    // The parts of the archive program that CallFileDecoder calls: its log manager, the recorder
    // server list, the call record and the shared decoding helpers.
    public enum TLogTitle : int { logGeneral = 0, logError = 1 }
    public enum TAppLog : int { appArchive = 0 }

    public class clsMain
    {
        /// <summary>
        /// Shared by every caller; the log behind it is only created on the first write.
        /// </summary>
        public static clsLogMng g_LogMng = new clsLogMng();
        public static clsRecorderServerMng g_RSMng = new clsRecorderServerMng();
    }

    public class clsLogMng
    {
        /// <summary>
        /// Created by the Log getter on first use, under the name Telsa4Archive, not when the
        /// manager is constructed.
        /// </summary>
        private BriraTix.clsLog m_log;

        private BriraTix.clsLog Log
        {
            get
            {
                if (m_log == null)
                    m_log = new BriraTix.clsLog("Telsa4Archive");
                return m_log;
            }
        }

        public void AddReportLog(string strLog, TLogTitle title, TAppLog app)
        {
            // Enum names head each line, so title logError and app appArchive give "logError
            // appArchive " followed by the text; the other two methods build their lines the same
            // way.
            Log.AddReportLog(title + " " + app + " " + strLog);
        }

        public void AddErrorLog(string strLog, TLogTitle title, TAppLog app)
        {
            Log.AddErrorLog(title + " " + app + " " + strLog);
        }

        public void AddExceptionLog(string strLog, TLogTitle title, TAppLog app)
        {
            Log.AddExceptionLog(title + " " + app + " " + strLog);
        }
    }

    public class clsRecorderServer
    {
        public int m_iId;
        public string m_strServerName = "";
    }

    public class clsRecorderServerMng
    {
        public List<clsRecorderServer> m_listRecorderServers = new List<clsRecorderServer>();

        public bool IsFoundInRSArray(string strServerName, ref clsRecorderServer rs)
        {
            foreach (clsRecorderServer s in m_listRecorderServers)
            {
                // Upper-cased names are compared, so "rs1" matches "RS1"; the first match wins,
                // and rs is left untouched when nothing matches.
                if (s.m_strServerName.ToUpper() == strServerName.ToUpper())
                {
                    rs = s;
                    return true;
                }
            }
            return false;
        }
    }

    public class clsCallInfo
    {
        public int m_iRecordServerID;
        public string m_strRecordServerName = "";
        public TFileType m_nSaveType = TFileType.bin;
        public TIsProcessedVaue m_nIsProcessed = TIsProcessedVaue.BeforeProcess;
        /// <summary>
        /// Start as a yyyyMMddHHmmss number, Gregorian and Persian, in the form
        /// GetStartSaveDateTime writes.
        /// </summary>
        public long m_iGregorianStartSaveDateTime;
        public long m_iPersianStartSaveDateTime;
        /// <summary>
        /// Start dates as yyyyMMdd numbers; the time below is HHmmss as a number.
        /// </summary>
        public int m_iStartSaveDateGregorian;
        public int m_iStartSaveDatePersian;
        public int m_iStartSaveTime;
        public TWeekDay m_nWeekDay;
        public int m_iDuration;
        public int m_iCardID;
        public int m_iCardNum;
        public int m_iChannelID;
        public int m_iChannelNum;
        public string m_strChannelName = "";
        public string m_strCallNumbers = "";
        public string m_strCallerID = "";
        public string m_strCallerIDType = "";
        public int m_iRingCount;
        public string m_strPRISubscriber = "";
        public string m_strStartSaveMode = "";
        public string m_strEndSaveMode = "";
        public string m_strCallType = "";
        public string m_strRefrence = "";
        public string m_strFileName = "";
        public string m_strDTMFCode = "";
        public string m_strLocationID = "";
    }

    /// <summary>
    /// Helpers of the call-info decoder. Date-times in the file are yyyyMMddHHmmss (the format has
    /// no ':' since the file splits its lines at ':'); card numbers are decimal or "0x" hex.
    /// </summary>
    public class clsRSShare
    {
        const string c_strDateTimeFormat = "yyyyMMddHHmmss";

        public static bool GetFileType(string strFile, ref TFileType nType)
        {
            switch (Path.GetExtension(strFile).ToLower())
            {
                // Every .wav is taken as 8 kHz mono A-law, and any extension not listed becomes
                // bin, so this method never returns false.
                case ".wav": nType = TFileType.wavAlaw_8000HZ_Mono; break;
                case ".tif": nType = TFileType.tif; break;
                case ".tls": nType = TFileType.tls; break;
                case ".mp3": nType = TFileType.mp3; break;
                default: nType = TFileType.bin; break;
            }
            return true;
        }

        public static bool GetStartSaveDateTime(string strValue, ref long iGregorian, ref long iPersian, ref int iDateGregorian,
            ref int iDatePersian, ref int iTime, ref TWeekDay nWeekDay)
        {
            DateTime dt;
            // Exact format in the invariant culture: a wrong length or a non-digit fails here and
            // leaves every output as it was.
            if (!DateTime.TryParseExact(strValue, c_strDateTimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out dt))
                return false;
            PersianCalendar pc = new PersianCalendar();
            // Year*10000 + month*100 + day packs the date into a yyyyMMdd integer.
            iDateGregorian = dt.Year * 10000 + dt.Month * 100 + dt.Day;
            // PersianCalendar gives the same instant's Persian year, month and day, packed the
            // same way.
            iDatePersian = pc.GetYear(dt) * 10000 + pc.GetMonth(dt) * 100 + pc.GetDayOfMonth(dt);
            // 14:05:09 becomes 140509.
            iTime = dt.Hour * 10000 + dt.Minute * 100 + dt.Second;
            // The cast to long comes first because an eight-digit date times 1000000 overflows
            // int; appending the six time digits gives yyyyMMddHHmmss, so the numbers sort in time
            // order.
            iGregorian = (long)iDateGregorian * 1000000 + iTime;
            iPersian = (long)iDatePersian * 1000000 + iTime;
            // DayOfWeek counts from Sunday = 0; adding one modulo 7 gives Saturday (6) the value 0
            // and Sunday 1, up to Friday 6.
            nWeekDay = (TWeekDay)(((int)dt.DayOfWeek + 1) % 7);
            return true;
        }

        public static bool GetDuration(string strStop, string strStart, ref int iDuration)
        {
            DateTime dtStart, dtStop;
            if (!DateTime.TryParseExact(strStart, c_strDateTimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out dtStart) ||
                !DateTime.TryParseExact(strStop, c_strDateTimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out dtStop))
                return false;
            // Whole seconds: a stop at 100130 after a start at 100000 on the same day gives 90.
            iDuration = (int)(dtStop - dtStart).TotalSeconds;
            // A stop before its start yields false, although the negative value has already been
            // written to iDuration.
            return iDuration >= 0;
        }

        private static bool ParseNumber(string strValue, ref int iNumber)
        {
            string s = strValue.Trim();
            // Spaces are trimmed first; a 0x or 0X prefix means hex, so "0x1A" gives 26, and
            // anything else is read as decimal.
            if (s.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                return int.TryParse(s.Substring(2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out iNumber);
            return int.TryParse(s, out iNumber);
        }

        /// <summary>
        /// The card's id is its number on the recorder server (the server's own card table is kept
        /// by the archive program, which is not part of this fragment).
        /// </summary>
        public static bool GetCardID(int iRecorderServerId, string strCard, ref int iCardID, ref int iCardNum)
        {
            if (!ParseNumber(strCard, ref iCardNum))
                return false;
            // The id is simply the parsed card number.
            iCardID = iCardNum;
            return true;
        }

        public static bool GetChannelID(int iRecorderServerId, int iCardID, string strChannel, ref int iChannelID, ref int iChannelNum,
            ref string strChannelName, string strRecorderServerName, string strCardNum)
        {
            if (!ParseNumber(strChannel, ref iChannelNum))
                return false;
            iChannelID = iChannelNum;
            // The card text goes in as given but the channel as parsed, so server RS1, card "2"
            // and channel "0x0A" give RS1-Card2-Channel10.
            strChannelName = strRecorderServerName + "-Card" + strCardNum + "-Channel" + iChannelNum;
            return true;
        }

        public static bool GetRingCount(string strValue, ref int iRingCount)
        {
            return int.TryParse(strValue, out iRingCount);
        }

        /// <summary>
        /// The archive folder of a call: root/yyyy/MM/dd (start date, Persian)/server/CardN/ChannelM.
        /// The location id is that folder relative to the root.
        /// </summary>
        public static bool GetLocationID(ref string strLocationID, string strArchiveRootDirectory, ref string strArchiveLastDirectory,
            int iStartSaveDatePersian, string strRecorderServerName, int iCardNum, int iChannelNum, ref string strUploadDateTime,
            string strGeneralSettingPointer)
        {
            // Padding to eight digits keeps the yyyy, MM and dd substrings in place.
            string strDate = iStartSaveDatePersian.ToString("00000000");
            // Path.Combine joins the parts with the platform's separator; this relative path is
            // the location id, and joined to the root it gives the last directory.
            strLocationID = Path.Combine(strDate.Substring(0, 4), strDate.Substring(4, 2), strDate.Substring(6, 2),
                strRecorderServerName, "Card" + iCardNum, "Channel" + iChannelNum);
            strArchiveLastDirectory = Path.Combine(strArchiveRootDirectory, strLocationID);
            // The upload stamp is the current local time in the same yyyyMMddHHmmss format; this
            // method never returns false.
            strUploadDateTime = DateTime.Now.ToString(c_strDateTimeFormat);
            return true;
        }
    }
}
