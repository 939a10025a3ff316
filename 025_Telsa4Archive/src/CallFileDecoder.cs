/*
 * Reads a text file describing one recorded call and fills a clsCallInfo with its fields.
 * DecodeFile looks for a STARTSAVE line near the top of the file and then reads fifteen "key:
 * value" lines. Each key is sent either to a helper that turns the raw text into archive terms or
 * to a clsRSShare lookup for IDs. Later keys read values stored by earlier ones: Card uses the
 * server ID, Channel uses the card ID, and CallType uses both save modes. Every step's success
 * flag is ANDed into one result, and a location lookup runs after the file is closed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using BriraTix;
using MSITelsaCoDBMng;
using LanriLio;

namespace Telsa4Archive
{
    class CallFileDecoder
    {   //--------------------------------
        /// <summary>
        /// Drops every 't' and 'p' character, so "t12p3" becomes "123"; callers pass lower-cased
        /// text.
        /// </summary>
        private static string GetDtmf(string strNumber)
        {
            return strNumber.Replace("t", "").Replace("p", "");
        }
        //--------------------------------
        private static Boolean GetCallerIDType(string strCallerIDType, ref string strCallerIdType_64)
        {
            // The result starts as None, so empty input gives None and logs nothing. DTMF and FSK
            // map to DTMF_CID and FSK_CID, and any other text gives None. A false return only
            // means an exception was caught and logged, for example null input failing at Length.
            try
            {
                strCallerIdType_64 = "None";
                if (strCallerIDType.Length > 0)
                {
                    switch (strCallerIDType)
                    {
                        case "DTMF":
                            strCallerIdType_64 = "DTMF_CID";
                            break;
                        case "FSK":
                            strCallerIdType_64 = "FSK_CID";
                            break;
                        default:
                            strCallerIdType_64 = "None";
                            break;
                    }
                    clsMain.g_LogMng.AddReportLog("CallerId Type : " + strCallerIdType_64, TLogTitle.logGeneral, TAppLog.appArchive);
                }
                return true;
            }
            catch (Exception Ex)
            {
                clsMain.g_LogMng.AddExceptionLog(Ex.Message, TLogTitle.logError, TAppLog.appArchive);
                return false;
            }
        }
        //--------------------------------
        private static Boolean GetSaveMode(string strSaveMode, ref string strSaveMode_64, Boolean bStart)
        {
            // bStart picks the start or stop form where the mode has one, so BYHOOK gives OffHook
            // at start and OnHook at stop. BYCID and BYRING give PRI_Ring either way, and unknown
            // words give not_used.
            try
            {
                switch (strSaveMode)
                {
                    case "BYHOOK":
                        if (bStart == true)
                            strSaveMode_64 = "OffHook";
                        else
                            strSaveMode_64 = "OnHook";
                        break;
                    case "BYCID":
                    case "BYRING":
                        strSaveMode_64 = "PRI_Ring";
                        break;
                    case "BYUSER":
                        if (bStart == true)
                            strSaveMode_64 = "Manual_Start_Save";
                        else
                            strSaveMode_64 = "Manual_Stop_Save";
                        break;
                    // BYTIME maps to the same manual start and stop terms as BYUSER.
                    case "BYTIME":
                        if (bStart == true)
                            strSaveMode_64 = "Manual_Start_Save";
                        else
                            strSaveMode_64 = "Manual_Stop_Save";
                        break;
                    default:
                        strSaveMode_64 = "not_used";
                        break;
                }
                clsMain.g_LogMng.AddReportLog("Save Mode : " + strSaveMode_64, TLogTitle.logGeneral, TAppLog.appArchive);
                return true;
            }
            catch (Exception Ex)
            {
                clsMain.g_LogMng.AddExceptionLog(Ex.Message, TLogTitle.logError, TAppLog.appArchive);
                return false;
            }
        }
        //--------------------------------
        private static Boolean GetCallType(string strCallType, ref string strCallType_64, string strStartSaveMode_64, string strStopSaveMode_64)
        {
            // The MISSED case reads the save modes already stored on the call info, so this must
            // run after both save types are decoded.
            try
            {
                switch (strCallType)
                {
                    case "OUTGOING":
                        strCallType_64 = "Outgoing_Call";
                        break;
                    case "MISSED":
                        // A call the file marks MISSED is stored as answered when saving started
                        // on ring and stopped on hook. For example, StartSaveType BYRING and
                        // StopSaveType BYHOOK give PRI_Ring and OnHook, so the result is
                        // Incoming_Call.
                        if (strStartSaveMode_64 == "PRI_Ring" && strStopSaveMode_64 == "OnHook")
                            strCallType_64 = "Incoming_Call";
                        else
                            strCallType_64 = "Incoming_Missed_Call";
                        break;
                    // The key is matched with this exact spelling.
                    case "INCOMMING":
                        strCallType_64 = "Incoming_Call";
                        break;
                    default:
                        strCallType_64 = "Null";
                        break;
                }
                clsMain.g_LogMng.AddReportLog("CallType : " + strCallType_64, TLogTitle.logGeneral, TAppLog.appArchive);
                return true;
            }
            catch (Exception Ex)
            {
                clsMain.g_LogMng.AddExceptionLog(Ex.Message, TLogTitle.logError, TAppLog.appArchive);
                return false;
            }
        }
        //----------------------------
        public static Boolean DecodeFile(string strFile, int iRecorderServerId, string strRecorderServerName, ref clsCallInfo ci,
                                        string strGeneralSettingPointer, string strArchiveRootDirectory, ref string strArchiveLastDirectory)
        {
            try
            {
                // Collects the success of every step with &=, so one failed step makes the whole
                // decode return false while decoding still continues.
                Boolean bRet = true;
                StreamReader sr = new StreamReader(strFile);
                int iSectionId = 0;
                ci.m_iRecordServerID = iRecorderServerId;
                ci.m_strRecordServerName = strRecorderServerName;
                // The save type comes from the file path, and mp3 recordings are marked as
                // processed at once.
                bRet &= clsRSShare.GetFileType(strFile, ref ci.m_nSaveType);
                if (ci.m_nSaveType == TFileType.mp3)
                { ci.m_nIsProcessed = TIsProcessedVaue.ProcessSuccessfully; }

                // An empty file is rejected before any ReadLine, so the first line read below is
                // never null.
                if (sr.EndOfStream == true)
                {
                    clsMain.g_LogMng.AddErrorLog("Decode File, file has 0 bytes", TLogTitle.logError, TAppLog.appArchive);
                    sr.Close();
                    return false;
                }

                string strLine = sr.ReadLine();
                // The counter starts at 1 for the first line. Reading the tenth line sets it to 10
                // and returns false before that line is checked, so the marker must appear within
                // the first nine lines.
                int iFindingStartValueIteration = 1;
                while (!strLine.Contains("STARTSAVE"))
                {
                    strLine = sr.ReadLine();
                    iFindingStartValueIteration++;
                    if (iFindingStartValueIteration == 10)
                    {
                        sr.Close();
                        return false;
                    }
                    else if (strLine == null)
                    {
                        sr.Close();
                        return false;
                    }
                }


                // Exactly fifteen lines are decoded, starting at the marker line. Unknown keys are
                // skipped but still count. If the file ends sooner, ReadLine gives null, the next
                // Split throws, and the catch below returns false.
                while (iSectionId < 15)
                {
                    try
                    {
                        // Only on the first pass, leading characters are removed one at a time
                        // until the line starts with STARTSAVE, because Contains may have found
                        // the marker after other text. For example, "xxSTARTSAVE: v" becomes
                        // "STARTSAVE: v".
                        for (; iSectionId == 0 && !strLine.StartsWith("STARTSAVE"); strLine = strLine.Remove(0, 1)) { }

                        // A line with no colon has no strCol[1]. The access throws, and the catch
                        // turns that into a false result.
                        string[] strCol = strLine.Split(':');
                        strCol[1] = strCol[1].Trim();
                        switch (strCol[0])
                        {
                            case "STARTSAVE":
                                bRet &= clsRSShare.GetStartSaveDateTime(strCol[1].Trim(), ref ci.m_iGregorianStartSaveDateTime, ref ci.m_iPersianStartSaveDateTime,
                                    ref ci.m_iStartSaveDateGregorian, ref ci.m_iStartSaveDatePersian, ref ci.m_iStartSaveTime, ref ci.m_nWeekDay);
                                break;
                            case "StopSAVE":
                                // The duration is measured against the start date-time stored by
                                // the STARTSAVE line, which is always the first line handled.
                                bRet &= clsRSShare.GetDuration(strCol[1].Trim(), ci.m_iGregorianStartSaveDateTime.ToString(), ref ci.m_iDuration);
                                break;
                            case "Server":
                                // The server named in the file replaces the caller's server only
                                // when the names differ. The exception is a caller name of
                                // LOCALHOST while the file names this machine. The file's server
                                // is then looked up in the recorder server list, and if it is not
                                // found, the caller's ID and name stay.
                                if (!strCol[1].Trim().ToUpper().Equals(strRecorderServerName.ToUpper()) &&
                                        (!strRecorderServerName.ToUpper().Equals("LOCALHOST") || !strCol[1].Trim().ToUpper().Equals(System.Environment.MachineName.ToUpper())))
                                {
                                    clsRecorderServer RecServerInfo = new clsRecorderServer();
                                    if (clsMain.g_RSMng.IsFoundInRSArray(strCol[1].ToUpper(), ref RecServerInfo))
                                    {
                                        ci.m_iRecordServerID = RecServerInfo.m_iId;
                                        ci.m_strRecordServerName = RecServerInfo.m_strServerName;
                                    }
                                }
                                break;
                            case "Card":
                                // Uses whatever server ID has been set so far. Channel likewise
                                // uses the card ID and number, so the file should list Server,
                                // then Card, then Channel.
                                bRet &= clsRSShare.GetCardID(ci.m_iRecordServerID, strCol[1].Trim(), ref ci.m_iCardID, ref ci.m_iCardNum);
                                break;
                            case "Channel":
                                bRet &= clsRSShare.GetChannelID(ci.m_iRecordServerID, ci.m_iCardID, strCol[1].Trim(), ref ci.m_iChannelID, ref ci.m_iChannelNum, ref ci.m_strChannelName,
                                    ci.m_strRecordServerName, ci.m_iCardNum.ToString());
                                break;
                            case "Diallednumbers":
                                // A number starting with t or p is treated as all DTMF with the
                                // markers dropped. Otherwise the text before the first t (or, with
                                // no t, the first p) is kept as the number and the rest is
                                // appended after " DTMF : ". For example, "021555t12p3" becomes
                                // "021555 DTMF : 123".
                                string strNumber = strCol[1].Trim().ToLower();
                                if (strNumber.StartsWith("t") || strNumber.StartsWith("p"))
                                { ci.m_strCallNumbers = GetDtmf(strNumber); }
                                else if (strNumber.Contains("t"))
                                {
                                    int t = strNumber.IndexOf("t");
                                    ci.m_strCallNumbers = strNumber.Substring(0, t) + " DTMF : " + GetDtmf(strNumber.Substring(t, strNumber.Length - t));
                                }
                                else if (strNumber.Contains("p"))
                                {
                                    int t = strNumber.IndexOf("p");
                                    ci.m_strCallNumbers = strNumber.Substring(0, t) + " DTMF : " + GetDtmf(strNumber.Substring(t, strNumber.Length - t));
                                }
                                else
                                { ci.m_strCallNumbers = strNumber; }
                                // Single quotes are doubled, the SQL string-literal escape; Cid
                                // and Subscribers get the same treatment.
                                ci.m_strCallNumbers = ci.m_strCallNumbers.Replace("'", "''");
                                break;
                            case "Cid":
                                ci.m_strCallerID = strCol[1].Trim().Replace("'", "''");
                                break;
                            case "CidType":
                                bRet &= GetCallerIDType(strCol[1].Trim(), ref ci.m_strCallerIDType);
                                break;
                            case "RingCount":
                                bRet &= clsRSShare.GetRingCount(strCol[1].Trim(), ref ci.m_iRingCount);
                                break;
                            case "Subscribers":
                                ci.m_strPRISubscriber = strCol[1].Trim().Replace("'", "''");
                                break;
                            case "StartSaveType":
                                bRet &= GetSaveMode(strCol[1].Trim(), ref ci.m_strStartSaveMode, true);
                                break;
                            case "StopSaveType":
                                bRet &= GetSaveMode(strCol[1].Trim(), ref ci.m_strEndSaveMode, false);
                                break;
                            case "CallType":
                                bRet &= GetCallType(strCol[1].Trim(), ref ci.m_strCallType, ci.m_strStartSaveMode, ci.m_strEndSaveMode);
                                break;
                            case "Ref":
                                ci.m_strRefrence = strCol[1].Trim();
                                // The reference value also serves as the stored file name.
                                ci.m_strFileName = strCol[1].Trim();
                                break;
                            case "DTMF":
                                ci.m_strDTMFCode = strCol[1].Trim();
                                break;
                        }
                        // The next line is read only after the current one was handled without an
                        // exception.
                        strLine = sr.ReadLine();
                    }
                    catch (Exception Ex)
                    {
                        // Any failure on one line stops the whole decode, closes the reader and
                        // returns false, even for a key that would be ignored.
                        clsMain.g_LogMng.AddExceptionLog(Ex.Message, TLogTitle.logError, TAppLog.appArchive);
                        sr.Close();
                        return false;
                    }
                    iSectionId++;
                }
                sr.Close();
                string strUploadDateTime = "";
                // The location ID is derived from the Persian start date, server name, card number
                // and channel number. These come from the decoded lines, or from the call info as
                // passed in if those keys were absent.
                bRet &= clsRSShare.GetLocationID(ref ci.m_strLocationID, strArchiveRootDirectory, ref strArchiveLastDirectory, ci.m_iStartSaveDatePersian,
                    ci.m_strRecordServerName, ci.m_iCardNum, ci.m_iChannelNum, ref strUploadDateTime, strGeneralSettingPointer);
                if (bRet == true)
                {
                    clsMain.g_LogMng.AddReportLog(strRecorderServerName + " --> Decode file : " + strFile, TLogTitle.logError, TAppLog.appArchive);
                }
                else
                {
                    clsMain.g_LogMng.AddErrorLog(strRecorderServerName + "Decode file : " + strFile, TLogTitle.logError, TAppLog.appArchive);
                }
                return bRet;
            }
            catch (Exception Ex)
            {
                // Catches exceptions outside the section loop, such as failing to open the file or
                // a failure in the marker search, logs them and returns false.
                clsMain.g_LogMng.AddExceptionLog(Ex.Message, TLogTitle.logError, TAppLog.appArchive);
                return false;
            }
        }
        //--------------------------------
    }
}
