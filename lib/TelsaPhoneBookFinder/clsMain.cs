// TelsaPhoneBookFinder (missing from the first commit), written from its callers 002 and 009: finds a dialled or
// calling number in the suite's phone book, the contacts of tblIMS_CompanyPerson not deleted (telephones, mobile,
// fax, as 027's clsPlayedLog matches them), with how much of the number matched and which kind of number it is.
using System;
using System.Data.SqlClient;
using System.Linq;

namespace TelsaPhoneBookFinder
{
    /// <summary>The kind of number that matched; VOIP when none did.</summary>
    public enum enumPhoneType
    {
        VOIP,
        TELE,
        MOBILE,
        FAX
    }

    public class clsMain
    {
        static readonly string[] m_arrColumns = { "chTel1", "chTel2", "chTel3", "chTel4", "chTel5", "chTel6", "chTel7", "chTel8", "chTel9", "chTel10", "chMobile", "chFax" };
        static readonly string m_strSql = "SELECT iId, chName, chPFName, " + string.Join(", ", m_arrColumns) + " FROM tblIMS_CompanyPerson WHERE ISNULL(bDelete, 0) = 0 AND ("
            + string.Join(" OR ", m_arrColumns.Select(c => "REPLACE(REPLACE(" + c + ", ' ', ''), '-', '') LIKE @Tail")) + ")";

        static string Digits(string strNumber)
        {
            return new string((strNumber ?? "").Where(char.IsDigit).ToArray());
        }

        /// <summary>The share of the longer number that matches: 100 when both are the same; otherwise the
        /// shorter one must end the longer one (a number with or without its area code).</summary>
        static int Percent(string strNumber, string strStored)
        {
            if (strNumber.Length == 0 || strStored.Length == 0) return 0;
            if (strNumber == strStored) return 100;
            string strShort = strNumber.Length < strStored.Length ? strNumber : strStored;
            string strLong = strNumber.Length < strStored.Length ? strStored : strNumber;
            return strLong.EndsWith(strShort) ? strShort.Length * 100 / strLong.Length : 0;
        }

        /// <summary>Looks the number up; true with the contact's id, name, match percent and number type when
        /// a contact has it, false (type VOIP, percent 0) when none has it or on an error (in strErrorDescription).</summary>
        public bool Find(string strConnectionString, string strNumber, ref string strErrorDescription, ref int iPhoneBookId, ref string strPhoneBookName, ref int iPercent, ref enumPhoneType ePhoneType)
        {
            iPhoneBookId = 0; strPhoneBookName = ""; iPercent = 0; ePhoneType = enumPhoneType.VOIP; strErrorDescription = "";
            string strDigits = Digits(strNumber);
            if (strDigits.Length == 0) { strErrorDescription = "No number"; return false; }
            // The stored numbers are matched on their last digits; the full comparison is made on the rows found.
            string strTail = strDigits.Length > 7 ? strDigits.Substring(strDigits.Length - 7) : strDigits;
            try
            {
                using (SqlConnection con = new SqlConnection(strConnectionString))
                using (SqlCommand cmd = new SqlCommand(m_strSql, con))
                {
                    cmd.Parameters.AddWithValue("@Tail", "%" + strTail);
                    con.Open();
                    using (SqlDataReader reader = cmd.ExecuteReader())
                        while (reader.Read())
                            foreach (string strColumn in m_arrColumns)
                            {
                                int iMatch = Percent(strDigits, Digits(reader[strColumn] as string));
                                if (iMatch <= iPercent) continue;
                                iPercent = iMatch;
                                iPhoneBookId = Convert.ToInt32(reader["iId"]);
                                strPhoneBookName = ((reader["chName"] as string ?? "") + " " + (reader["chPFName"] as string ?? "")).Trim();
                                ePhoneType = strColumn == "chMobile" ? enumPhoneType.MOBILE : strColumn == "chFax" ? enumPhoneType.FAX : enumPhoneType.TELE;
                            }
                }
                return iPercent > 0;
            }
            catch (Exception ex)
            {
                strErrorDescription = ex.Message;
                return false;
            }
        }
    }
}
