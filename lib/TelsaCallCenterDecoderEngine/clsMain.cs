// TelsaCallCenterDecoderEngine (missing from the first commit), written from its caller 002 JalvoVex: decodes one
// SMDR line of a PBX link by the link's rows of CallCenterFormat, in the pattern language of the default rows that
// 002 writes (clsDatabase.NewDecoder):
// - chRowSpliter splits the line into fields (empty fields dropped);
// - chPatternKey lists markers (comma-separated): the row is used for a line that has a field beginning with
//   one of them; a row without a key takes the lines that no keyed row takes;
// - chPatternFormat names the fields in order: :DATE_ymd: (the letters give the order of year, month and
//   day), :TIME_S: (h:mm[:ss], AM/PM), :EXT:, :CO:, :CALLERID:, :CALLNUM:, :RING: and :DURATION: ([h:]m:ss, the
//   readers turn the PBX's ' into :), :NI: (a field not used); a row without a format marks lines to ignore;
// - chFilter lists texts taken out of the fields (such as <I> before a caller id, EXT before an extension);
// - chTransfer, chInternal and chIsNotAnswer are the markers of a transferred, internal and unanswered call, and
//   RC, AN and D0 those of a ringing, answered and held call, each a field that begins with it (002 keeps a
//   held call open, and 035's pop-up reads D0 as its Hold flag);
// - iDirection is the call's direction (0 incoming).
// A line holding the text of a CallCenterMsgFilter row is ignored.
using System;
using System.Data;
using System.Linq;
using BriraTix;

namespace TelsaCallCenterDecoderEngine
{
    public class clsMain
    {
        clsLog m_Log;
        string m_strConnectionString = "";

        public clsMain(clsLog log, string strConnectionString)
        {
            m_Log = log;
            m_strConnectionString = strConnectionString;
        }

        public clsDecodedMessage Decode(string strRawMessage, string strPhysicalLayerId)
        {
            clsDecodedMessage msg = new clsDecodedMessage();
            try
            {
                foreach (DataRow r in clsDatabase.Fill(m_strConnectionString, "SELECT [chFilter] FROM [dbo].[CallCenterMsgFilter]").Rows)
                {
                    string strFilter = r["chFilter"].ToString();
                    if (strFilter.Length > 0 && strRawMessage.Contains(strFilter))
                    {
                        msg.m_iStatus = 1;
                        return msg;
                    }
                }
                DataTable dt = clsDatabase.Fill(m_strConnectionString, "SELECT [chPatternKey], [chPatternFormat], [chFilter], [chTransfer], [chInternal], [chIsNotAnswer], [chRowSpliter], [iDirection] " +
                                                "FROM [dbo].[CallCenterFormat] WHERE [PhysicalLayerId] = @PhysicalLayerId", "@PhysicalLayerId", strPhysicalLayerId);
                DataRow format = dt.Rows.Cast<DataRow>().FirstOrDefault(r => Text(r, "chPatternKey").Length > 0 && Has(Fields(strRawMessage, r), Text(r, "chPatternKey").Split(',')))
                              ?? dt.Rows.Cast<DataRow>().FirstOrDefault(r => Text(r, "chPatternKey").Length == 0);
                if (format == null)
                {
                    m_Log?.AddReportLog("No format of " + strPhysicalLayerId + " fits: " + strRawMessage, 1, 3);
                    return msg;
                }
                if (Text(format, "chPatternFormat").Length == 0)
                {
                    msg.m_iStatus = 1;
                    return msg;
                }
                string[] arrFields = Fields(strRawMessage, format);
                string[] arrFormat = Text(format, "chPatternFormat").Split(',');
                string[] arrFilter = Text(format, "chFilter").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                msg.m_iStartDate = msg.m_iStartTime = -1;
                for (int i = 0; i < arrFormat.Length && i < arrFields.Length; i++)
                {
                    string strValue = arrFilter.Aggregate(arrFields[i], (v, f) => v.Replace(f, ""));
                    string strToken = arrFormat[i].Trim().Trim(':');
                    if (strToken.StartsWith("DATE_")) msg.m_iStartDate = ToDate(strValue, strToken.Substring(5).ToLower());
                    else if (strToken == "TIME_S") msg.m_iStartTime = ToTime(strValue);
                    else if (strToken == "EXT") msg.m_strExt = strValue;
                    else if (strToken == "CO") msg.m_strCo = strValue;
                    else if (strToken == "CALLERID") msg.m_strCallerID = strValue;
                    else if (strToken == "CALLNUM") msg.m_strCallNumber = strValue;
                    else if (strToken == "RING") msg.m_iRing = ToSeconds(strValue);
                    else if (strToken == "DURATION") msg.m_iDuration = ToSeconds(strValue);
                }
                if (msg.m_iStartDate < 0 || msg.m_iStartTime < 0)
                {
                    m_Log?.AddReportLog("No date or time in " + strRawMessage, 1, 3);
                    return new clsDecodedMessage();
                }
                msg.m_iDirection = format["iDirection"] == DBNull.Value ? 0 : Convert.ToInt32(format["iDirection"]);
                msg.m_bIsTransfer = Has(arrFields, Text(format, "chTransfer"));
                msg.m_bIsInternal = Has(arrFields, Text(format, "chInternal"));
                msg.m_bIsNotAnswer = Has(arrFields, Text(format, "chIsNotAnswer"));
                msg.m_bIsAnswer = Has(arrFields, "AN");
                msg.m_bIsRC = Has(arrFields, "RC");
                msg.m_bD0 = Has(arrFields, "D0");
                msg.m_iStatus = 0;
            }
            catch (Exception ex)
            {
                m_Log?.AddExceptionLog("Decode " + strRawMessage + ": " + ex.Message, 1, 3);
            }
            return msg;
        }

        static string Text(DataRow r, string strColumn)
        {
            return r[strColumn] == DBNull.Value ? "" : r[strColumn].ToString();
        }

        static string[] Fields(string strRawMessage, DataRow format)
        {
            string strSpliter = Text(format, "chRowSpliter");
            return strRawMessage.Split(new[] { strSpliter.Length == 0 ? " " : strSpliter }, StringSplitOptions.RemoveEmptyEntries).Select(f => f.Trim()).ToArray();
        }

        static bool Has(string[] arrFields, params string[] arrMarkers)
        {
            return arrMarkers.Any(m => m.Trim().Length > 0 && arrFields.Any(f => f.StartsWith(m.Trim())));
        }

        static int[] Numbers(string strValue)
        {
            return strValue.Split(new[] { ':', '/', '-', '.' }, StringSplitOptions.RemoveEmptyEntries)
                           .Select(s => new string(s.Where(char.IsDigit).ToArray())).Where(s => s.Length > 0).Select(int.Parse).ToArray();
        }

        /// <summary>"25/06/01" with order "ymd" gives 20250601; a two-digit year is of this century; text that is not a date gives -1.</summary>
        static int ToDate(string strValue, string strOrder)
        {
            int[] arr = Numbers(strValue);
            if (arr.Length != 3 || strOrder.Length != 3) return -1;
            int iYear = arr[strOrder.IndexOf('y')], iMonth = arr[strOrder.IndexOf('m')], iDay = arr[strOrder.IndexOf('d')];
            return (iYear < 100 ? iYear + 2000 : iYear) * 10000 + iMonth * 100 + iDay;
        }

        /// <summary>"09:05AM" gives 90500, "01:30:15PM" 133015; text that is not a time gives -1.</summary>
        static int ToTime(string strValue)
        {
            int[] arr = Numbers(strValue);
            if (arr.Length < 2) return -1;
            int iHour = arr[0] % 12 + (strValue.ToUpper().EndsWith("PM") ? 12 : strValue.ToUpper().EndsWith("AM") ? 0 : arr[0] / 12 * 12);
            return iHour * 10000 + arr[1] * 100 + (arr.Length > 2 ? arr[2] : 0);
        }

        /// <summary>"0:05" gives 5, "00:01:10" 70; text that is not a time gives 0.</summary>
        static int ToSeconds(string strValue)
        {
            if (strValue.Any(c => !char.IsDigit(c) && c != ':')) return 0;
            return Numbers(strValue).Aggregate(0, (t, n) => t * 60 + n);
        }
    }
}
