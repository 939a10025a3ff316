/*
 * Reads and writes the TF_Licence and TF_StatisticalData tables by building SQL text with values
 * embedded as literals, after SqlText doubles any single quotes. Each nested class holds
 * column-name constants, an in-memory row shape and static methods; the read methods map DataTable
 * rows into those objects and turn DBNull cells into empty strings. Methods without the _Remote
 * suffix run through MSISQL.clsGeneralTools and return its bool. The _Remote methods send similar
 * SQL through BRIREVEL.clsTcp.clsClient and resend it up to five times until one call returns zero
 * or more. The only fields are row data on clsLicenceTbl and clsRow and the column-name and
 * object-name strings, so calls do not depend on one another's order.
 */
using BriraTix;
using BRIREVEL;
using MSITelsaCoDBMng;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Runtime.Versioning;
using System.Windows.Forms;
using Telsa4FrameWork;
namespace TFLicenceGeneralTools
{
    /// <summary>
    /// Holds the two remote transport wrappers and the quote-doubling helper that both nested table
    /// classes use, plus a row counter for any table in the dbo schema.
    /// </summary>
    public class clsSql
    {
        /// <summary>
        /// Forwards a query to the remote client, which can replace dt through the ref parameter;
        /// this is why several callers test dt for null afterwards. Callers treat any returned
        /// value of zero or more as success and anything below zero as a failed attempt.
        /// </summary>
        static int ExecuteQuery_Remote(string strConnectionString, string strQuery, ref System.Data.DataTable dt, ref string strLog)
        {
            return BRIREVEL.clsTcp.clsClient.ExecuteQuery(strConnectionString, strQuery, ref dt, ref strLog);
        }
        /// <summary>
        /// Same forwarding for statements without a result set; the returned int is the only
        /// outcome the callers' retry loops look at.
        /// </summary>
        static int ExecuteNonQuery_Remote(string strConnectionString, string strQuery, ref string strLog)
        {
            return BRIREVEL.clsTcp.clsClient.ExecuteNonQuery(strConnectionString, strQuery, ref strLog);
        }

        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL literal, for example
        /// O'Neil becomes O''Neil. Null comes back as null, and string concatenation then inserts
        /// nothing, so the literal becomes ''.
        /// </summary>
        static string SqlText(string strValue)
        {
            return strValue == null ? null : strValue.Replace("'", "''");
        }

        /// <summary>
        /// Wraps the table name in brackets and doubles any closing bracket in it, so a]b becomes
        /// [a]]b]. A failed fill returns 0, the same value an empty table gives, and the error text
        /// in strError is thrown away.
        /// </summary>
        public static int GetCountOfRows(string strConnectionString, string strTableName)
        {
            DataSet dataSet = new DataSet();
            string strError = "";
            if (MSISQL.clsGeneralTools.FillDataSet(strConnectionString, "select count(*) from [dbo].[" + strTableName?.Replace("]", "]]") + "]", ref dataSet, ref strError, ""))
            {
                // count(*) yields one row with one cell; it is converted to an int through its
                // text form.
                return Convert.ToInt32(dataSet.Tables[0].Rows[0][0].ToString());
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Row shape and static operations for TF_Licence. Every edit targets a single row through
        /// its TF_Id, and the read methods return fully populated instances of this class.
        /// </summary>
        public class clsLicenceTbl
        {
            /// <summary>
            /// Column names of TF_Licence. The SQL in this class spells the same names as literals,
            /// so renaming a column means changing both the constant and every statement.
            /// </summary>
            public class clsTblColumn
            {
                public const string m_cId = "TF_Id";
                public const string m_cMachineCode = "MachineCode";
                public const string m_cLicenceCode = "LicenceCode";
                public const string m_cBlock = "Block";
                public const string m_cLock = "Lock";
                public const string m_cAcceptance = "Acceptance";
                public const string m_cDescription = "Description";
                public const string m_cCompanyPersonPointer = "CompanyPersonPointer";
                public const string m_cCompanyPersonName = "CompanyPersonName";
                public const string m_cFactorPointer = "FactorPointer";
                public const string m_cFactorNo = "FactorNo";
            }

            public const string m_cTableName = "TF_Licence";
            /// <summary>
            /// TF_Id of the row, held as text and used as the key by every update and delete.
            /// </summary>
            public string m_strTFId;
            public string m_strMahineCode;
            public string m_strLicenceCode;

            /// <summary>
            /// True when the stored Lock or Block value is a non-zero integer, as read by the
            /// mapping code below.
            /// </summary>
            public bool m_bLock;
            public bool m_bBlock;

            /// <summary>
            /// Values meant for m_iAcceptance. UpdateAcceptance and UpdateAcceptance_Remote write
            /// whatever int they receive, so nothing here limits the column to these three values.
            /// </summary>
            public const int m_cAcceptaneNone = 0;
            public const int m_cAcceptaneYes = 1;
            public const int m_cAcceptaneNo = 2;

            /// <summary>
            /// Acceptance state. GetAllTbl falls back to m_cAcceptaneNone (0) when the stored text
            /// is not an integer.
            /// </summary>
            public int m_iAcceptance;

            public string m_strDescription;

            /// <summary>
            /// The pointer holds a TF_Id from tblIMS_CompanyPerson, and the name is that row's
            /// chName from the left join. Both are "" when the pointer is null or matches no row.
            /// </summary>
            public string m_strCompanyPersonId;
            public string m_strCompanyPersonName;

            /// <summary>
            /// The pointer holds a TF_Id from tblSTORE_SellFacture, and the number is that row's
            /// FactureNO from the left join. Both are "" when the pointer is null or matches no
            /// row.
            /// </summary>
            public string m_strFactorId;
            public string m_strFactorNo;
            /// <summary>
            /// Used by the object initialisers in the read methods, which then set every field
            /// themselves.
            /// </summary>
            public clsLicenceTbl()
            {

            }
            /// <summary>
            /// bLock is the fourth argument and bBlock the fifth; both are plain bools, so swapping
            /// them at a call site compiles and silently exchanges the two flags.
            /// </summary>
            public clsLicenceTbl(string strId, string strMachineCode, string strLicenceCode, bool bLock,
                                   bool bBlock, int iAcceptance, string strDescription,
                                    string strCompanyPersonId, string strCompanyPersonName,
                                    string strFactorId, string strFactorNo)
            {
                this.m_strTFId = strId;
                this.m_strMahineCode = strMachineCode;
                this.m_strLicenceCode = strLicenceCode;
                this.m_bBlock = bBlock;
                this.m_bLock = bLock;
                this.m_iAcceptance = iAcceptance;
                this.m_strDescription = strDescription;
                this.m_strCompanyPersonId = strCompanyPersonId;
                this.m_strCompanyPersonName = strCompanyPersonName;
                this.m_strFactorId = strFactorId;
                this.m_strFactorNo = strFactorNo;
            }

            /// <summary>
            /// Deletes by exact TF_Id and returns whatever ExecuteCommand reports. Error text goes
            /// to strLog.
            /// </summary>
            public static bool DeleteLicence(string strConnectionString, string strId, ref string strLog)
            {
                string strCommand = " delete from [dbo].[TF_Licence] " +
                              " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }
            /// <summary>
            /// MachineCode, LicenceCode and Description are always written. The two pointers are
            /// added only when non-empty. No TF_Id is supplied here, unlike AddLicence_Remote,
            /// which generates a new GUID.
            /// </summary>
            public static bool AddLicence(string strConnectionString, string strMachineCode, string strLicenceCode, string strDescription, string strCompanyPersonId, string strFactorId, ref string strLog)
            {

                string strAttribute = "MachineCode, LicenceCode, Description";

                string strValues = "'" + SqlText(strMachineCode) + "', '" + SqlText(strLicenceCode) + "', '" + SqlText(strDescription) + "'";

                // An empty pointer leaves its column out of the insert instead of storing ''.
                // Example: person "P1" and factor "" give four columns and four values. A null id
                // throws NullReferenceException at Length.
                strAttribute += (strCompanyPersonId.Length == 0 ? "" : ", CompanyPersonPointer");
                strValues += (strCompanyPersonId.Length == 0 ? "" : ", '" + SqlText(strCompanyPersonId) + "'");

                strAttribute += (strFactorId.Length == 0 ? "" : ", FactorPointer");
                strValues += (strFactorId.Length == 0 ? "" : ", '" + SqlText(strFactorId) + "'");

                // The column list and value list are built in parallel; the n-th attribute pairs
                // with the n-th value, so any new optional column must be appended to both in the
                // same order.
                string strCommand = " insert into [dbo].[TF_Licence] " +
                                    " (" + strAttribute + ") " +
                                    " values (" + strValues + ")";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            /// <summary>
            /// Rewrites only LicenceCode of the row with this TF_Id. The following Update methods
            /// follow the same one-column pattern.
            /// </summary>
            public static bool UpdateLicence(string strConnectionString, string strId, string strLicenceCode, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set LicenceCode='" + SqlText(strLicenceCode) + "' " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            public static bool UpdateMachineCode(string strConnectionString, string strId, string strMachineCode, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set MachineCode='" + SqlText(strMachineCode) + "' " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            public static bool UpdateDescription(string strConnectionString, string strId, string strDescription, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set Description='" + SqlText(strDescription) + "' " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            /// <summary>
            /// An empty argument stores '' rather than NULL. The read methods map both to "", so
            /// the difference does not show in the returned objects.
            /// </summary>
            public static bool UpdateCompanyPersonId(string strConnectionString, string strId, string strCompanyPersonId, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set CompanyPersonPointer='" + SqlText(strCompanyPersonId) + "' " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            public static bool UpdateFactorId(string strConnectionString, string strId, string strFactorId, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set FactorPointer='" + SqlText(strFactorId) + "' " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            /// <summary>
            /// The bool is written as an unquoted 1 or 0; UpdateBlock below does the same for
            /// Block.
            /// </summary>
            public static bool UpdateLock(string strConnectionString, string strId, bool bLock, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set Lock=" + (bLock == true ? "1" : "0") + " " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }
            public static bool UpdateBlock(string strConnectionString, string strId, bool bBlock, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set Block=" + (bBlock == true ? "1" : "0") + " " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            /// <summary>
            /// The int is written as unquoted decimal text with no check against the m_cAccept
            /// constants.
            /// </summary>
            public static bool UpdateAcceptance(string strConnectionString, string strId, int iAcceptance, ref string strLog)
            {
                string strCommand = " update [dbo].[TF_Licence] " +
                                " set Acceptance=" + iAcceptance.ToString() + " " +
                                " where TF_Id='" + SqlText(strId) + "'";

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strCommand, ref strLog, "");
            }

            /// <summary>
            /// Returns every licence with its company person name and sell factor number. The left
            /// joins keep licences whose pointers are null or dangling; their joined columns arrive
            /// as DBNull and become "".
            /// </summary>
            public static List<clsLicenceTbl> GetAllTbl(string strConnectionString, ref string strLog)
            {
                var licenceTbls = new List<clsLicenceTbl>();

                DataTable dataTable = new DataTable();

                // The aliases CompanyPersonName and FactorNo are the column names the mapping
                // below reads, so they must stay in step with it.
                string cQuery = " select l.*, " +
                     "        c.chName as CompanyPersonName, " +
                     "        f.FactureNO as FactorNo " +
                     " from [dbo].[TF_Licence] as l " +
                     " left join tblIMS_CompanyPerson as c on c.TF_Id = l.CompanyPersonPointer " +
                     " left join tblSTORE_SellFacture as f on f.TF_Id = l.FactorPointer ";

                // The bool result is not checked. Whatever rows dataTable holds afterwards are
                // mapped, and any error text is left in strLog for the caller.
                MSISQL.clsGeneralTools.FillDataTable(strConnectionString, cQuery, ref dataTable, ref strLog, "");

                // Lenient conversion. Text that is not an integer, including the "" produced by
                // DBNull, gives false for the flags and 0 for Acceptance. Example: Lock "2" gives
                // true, and an empty Lock gives false.
                licenceTbls = dataTable.Rows.OfType<DataRow>()
                    .Select(d => new clsLicenceTbl
                    {
                        m_strTFId = d["TF_Id"].ToString(),
                        m_strMahineCode = d["MachineCode"].ToString(),
                        m_strLicenceCode = d["LicenceCode"].ToString(),
                        m_bLock = int.TryParse(d["Lock"].ToString(), out int iLock) && iLock != 0,
                        m_bBlock = int.TryParse(d["Block"].ToString(), out int iBlock) && iBlock != 0,
                        m_iAcceptance = int.TryParse(d["Acceptance"].ToString(), out int iAcceptance) ? iAcceptance : 0,
                        m_strDescription = d["Description"] == DBNull.Value ? "" : d["Description"].ToString(),
                        m_strCompanyPersonId = d["CompanyPersonPointer"] == DBNull.Value ? "" : d["CompanyPersonPointer"].ToString(),
                        m_strCompanyPersonName = d["CompanyPersonName"] == DBNull.Value ? "" : d["CompanyPersonName"].ToString(),
                        m_strFactorId = d["FactorPointer"] == DBNull.Value ? "" : d["FactorPointer"].ToString(),
                        m_strFactorNo = d["FactorNo"] == DBNull.Value ? "" : d["FactorNo"].ToString(),

                    }).ToList();
                return licenceTbls;
            }

            /// <summary>
            /// Matches strSearch as a substring of machine code, description, company name or
            /// factor number. For example, "12" finds machine code "A123" as well as factor "120".
            /// SqlText only doubles quotes, so % and _ inside strSearch still act as LIKE
            /// wildcards. An empty search matches every row with at least one non-null value among
            /// the four columns.
            /// </summary>
            public static List<clsLicenceTbl> Search(string strConnectionString, string strSearch, ref string strLog)
            {
                var licenceTbls = new List<clsLicenceTbl>();

                DataTable dataTable = new DataTable();

                string cQuery = " SELECT l.* , c.chName as CompanyPersonName, f.FactureNO as FactorNo " +
                         " FROM [dbo].[TF_Licence] as l " +
                         " left join [dbo].[tblIMS_CompanyPerson] as c on l.CompanyPersonPointer = c.TF_Id " +
                         " left join[dbo].[tblSTORE_SellFacture] as f on l.FactorPointer = f.TF_Id " +
                         " WHERE l.MachineCode like '%" + SqlText(strSearch) + "%' or " +
                         " l.Description like '%" + SqlText(strSearch) + "%' or " +
                         " c.chName like '%" + SqlText(strSearch) + "%' or " +
                         " f.FactureNO like '%" + SqlText(strSearch) + "%'";

                // As in GetAllTbl, the fill result is ignored and errors are left in strLog.
                MSISQL.clsGeneralTools.FillDataTable(strConnectionString, cQuery, ref dataTable, ref strLog, "");

                // Strict conversion, unlike GetAllTbl. A DBNull in Lock, Block or Acceptance
                // becomes "", and Convert.ToInt32 then throws FormatException out to the caller.
                licenceTbls = dataTable.Rows.OfType<DataRow>()
                    .Select(d => new clsLicenceTbl
                    {
                        m_strTFId = d["TF_Id"].ToString(),
                        m_strMahineCode = d["MachineCode"].ToString(),
                        m_strLicenceCode = d["LicenceCode"].ToString(),
                        m_bLock = Convert.ToInt32(d["Lock"].ToString()) == 0 ? false : true,
                        m_bBlock = Convert.ToInt32(d["Block"].ToString()) == 0 ? false : true,
                        m_iAcceptance = Convert.ToInt32(d["Acceptance"].ToString()),
                        m_strDescription = d["Description"] == DBNull.Value ? "" : d["Description"].ToString(),
                        m_strCompanyPersonId = d["CompanyPersonPointer"] == DBNull.Value ? "" : d["CompanyPersonPointer"].ToString(),
                        m_strCompanyPersonName = d["CompanyPersonName"] == DBNull.Value ? "" : d["CompanyPersonName"].ToString(),
                        m_strFactorId = d["FactorPointer"] == DBNull.Value ? "" : d["FactorPointer"].ToString(),
                        m_strFactorNo = d["FactorNo"] == DBNull.Value ? "" : d["FactorNo"].ToString(),

                    }).ToList();

                return licenceTbls;
            }

            /// <summary>
            /// Runs two queries: the first finds the TF_Id of the company person whose iId equals
            /// iCPID, and the second collects LicenceCode from every licence pointing at it.
            /// Failure at any step returns an empty list, and error text is discarded.
            /// </summary>
            public static List<string> GetACopmanyLicense(string strConnectionString, int iCPID)
            {
                var LicenceCodes = new List<string>();

                string strError = "";

                // iCPID is an int, so the formatted value contains only digits and an optional
                // minus sign.
                string strCPIDQuery = string.Format("select TF_Id from [dbo].[tblIMS_CompanyPerson] where iId = {0}", iCPID);

                DataTable cPIDTable = new DataTable();

                if (MSISQL.clsGeneralTools.FillDataTable(strConnectionString, strCPIDQuery, ref cPIDTable, ref strError, ""))
                {
                    // A lookup with no matching row or with several matching rows leaves the list
                    // empty.
                    if (cPIDTable.Rows.Count == 1)
                    {
                        string strCompanyPersonId = cPIDTable.Rows[0][0].ToString();

                        DataTable dataTable = new DataTable();
                        string strQuery = string.Format(" SELECT * FROM [dbo].[TF_Licence]" +
                                                          " WHERE CompanyPersonPointer = '{0}'", strCompanyPersonId);

                        // The result of this fill is not checked; the list is built from whatever
                        // rows dataTable holds.
                        MSISQL.clsGeneralTools.FillDataTable(strConnectionString, strQuery, ref dataTable, ref strError, "");

                        LicenceCodes = dataTable.Rows.OfType<DataRow>()
                            .Select(d => d["LicenceCode"].ToString()).ToList();
                    }
                }
                return LicenceCodes;
            }


            /// <summary>
            /// Remote form of DeleteLicence. It makes up to five attempts and stops at the first
            /// result of zero or more. It returns false only when all five attempts return a
            /// negative value.
            /// </summary>
            public static bool DeleteLicence_Remote(string strConnectionString, string strId, ref string strLog)
            {
                int i = 0;
                // The same five-attempt pattern appears in every _Remote method. Each attempt
                // resends the whole statement, and there is no delay between attempts.
                for (int j = 0; j < 5; j++)
                {
                    i = ExecuteNonQuery_Remote(strConnectionString, "delete from [dbo].[TF_Licence] " +
                                                  "where TF_Id='" + SqlText(strId) + "'", ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }

            /// <summary>
            /// Inserts a licence only if no row is found for the machine code. A row found by the
            /// substring search counts as a match, and the TF_Id of its first row is returned with
            /// true. In that case LicenceCode is left unchanged and nothing is inserted.
            /// </summary>
            public static bool AddLicence_Remote(string strConnectionString, string strMachineCode, string strLicenceCode, ref string strId, ref string strLog)
            {
                int iRes = 0;

                List<clsLicenceTbl> licenceTbls = new List<clsLicenceTbl>();

                // Search_Remote matches with LIKE '%code%', so an existing machine code that
                // merely contains strMachineCode also counts as present.
                licenceTbls = Search_Remote(strConnectionString, strMachineCode, ref iRes, ref strLog);
                // Only a result of exactly 0 from the search proceeds. Any other value, positive
                // or negative, returns false and leaves strId untouched.
                if (iRes == 0)
                {
                    if (licenceTbls.Count == 0)
                    {
                        // The id is generated on this side because the remote insert reports only
                        // a result code. strId is set before the insert, so the caller sees the
                        // new GUID even when all five attempts fail.
                        strId = MSISQL.clsGeneralTools.CreateGuid();

                        string strAttribute = "TF_Id, MachineCode, LicenceCode";
                        string strValues = "'" + SqlText(strId) + "', '" + SqlText(strMachineCode) + "', '" + SqlText(strLicenceCode) + "'";

                        int i = 0;
                        for (int j = 0; j < 5; j++)
                        {
                            // Unlike AddLicence, this insert writes TF_Id explicitly and leaves
                            // Description and both pointers out.
                            i = ExecuteNonQuery_Remote(strConnectionString, "insert into [dbo].[TF_Licence] " +
                                                            "(" + strAttribute + ") " +
                                                            "values (" + strValues + ")", ref strLog);
                            if (i > -1)
                                break;
                        }

                        return i > -1;
                    }

                    else
                    {
                        // The first row returned by the search is used; the search has no ORDER
                        // BY, so the order of several matches is up to the server.
                        strId = licenceTbls[0].m_strTFId;
                        return true;
                    }
                }

                else
                {
                    return false;
                }
            }

            /// <summary>
            /// Remote form of UpdateLicence with the five-attempt loop. The result is true only if
            /// some attempt returned zero or more.
            /// </summary>
            public static bool UpdateLicence_Remote(string strConnectionString, string strId, string strLicenceCode, ref string strLog)
            {

                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = clsSql.ExecuteNonQuery_Remote(strConnectionString,
                                                                " update [dbo].[TF_Licence] " +
                                                                " set LicenceCode='" + SqlText(strLicenceCode) + "'" +
                                                                " where TF_Id='" + SqlText(strId) + "'", ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }

            /// <summary>
            /// Remote form of UpdateLock; the flag is sent as an unquoted 1 or 0.
            /// </summary>
            public static bool UpdateLock_Remote(string strConnectionString, string strId, bool bLock, ref string strLog)
            {
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = clsSql.ExecuteNonQuery_Remote(strConnectionString,
                                                                    " update [dbo].[TF_Licence] " +
                                                                    " set Lock=" + (bLock == true ? "1" : "0") +
                                                                    " where TF_Id='" + SqlText(strId) + "'", ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }

            /// <summary>
            /// Remote form of UpdateBlock; the flag is sent as an unquoted 1 or 0.
            /// </summary>
            public static bool UpdateBlock_Remote(string strConnectionString, string strId, bool bBlock, ref string strLog)
            {
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = clsSql.ExecuteNonQuery_Remote(strConnectionString,
                                                                    " update [dbo].[TF_Licence] " +
                                                                    " set Block=" + (bBlock == true ? "1" : "0") +
                                                                    " where TF_Id='" + SqlText(strId) + "'", ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }

            /// <summary>
            /// Remote form of UpdateAcceptance; the int is sent unquoted with no range check.
            /// </summary>
            public static bool UpdateAcceptance_Remote(string strConnectionString, string strId, int iAcceptance, ref string strLog)
            {
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = clsSql.ExecuteNonQuery_Remote(strConnectionString,
                                                                    " update [dbo].[TF_Licence] " +
                                                                    " set Acceptance=" + iAcceptance.ToString() +
                                                                    " where TF_Id='" + SqlText(strId) + "'", ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }

            /// <summary>
            /// Returns the TF_Id of the first row whose MachineCode equals strMachineCode exactly,
            /// using = rather than LIKE. It returns "" when dt is null or empty, or when reading
            /// the cell throws.
            /// </summary>
            public static string GetMachineCodeId_Remote(string strConnectionString, string strMachineCode, ref string strLog)
            {
                DataTable dt = new DataTable();
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = ExecuteQuery_Remote(strConnectionString, "select * from [dbo].[TF_Licence] " +
                                                                              "where MachineCode='" + SqlText(strMachineCode) + "'", ref dt, ref strLog);
                    if (i > -1)
                        break;
                }
                // The result code i is not consulted after the loop; only dt decides the outcome,
                // and any exception is swallowed into the "" result.
                try
                {
                    if (dt != null)
                    {
                        if (dt.Rows.Count != 0)
                        {
                            return dt.Rows[0]["TF_Id"].ToString();
                        }
                    }
                }
                catch { }

                return "";
            }

            /// <summary>
            /// Matches the TF_Id column against strMachineCodePointer and returns that row's
            /// LicenceCode, or "" when dt is null, has no rows, or reading throws.
            /// </summary>
            public static string GetLicenceCode_Remote(string strConnectionString, string strMachineCodePointer, ref string strLog)
            {
                DataTable dt = new DataTable();
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = ExecuteQuery_Remote(strConnectionString, "select * from [dbo].[TF_Licence] " +
                                                                              "where TF_Id='" + SqlText(strMachineCodePointer) + "'", ref dt, ref strLog);
                    if (i > -1)
                        break;
                }
                try
                {
                    if (dt != null)
                    {
                        if (dt.Rows.Count != 0)
                        {
                            return dt.Rows[0]["LicenceCode"].ToString();
                        }
                    }
                }
                catch { }

                return "";
            }

            /// <summary>
            /// Remote counterpart of GetAllTbl. iRes hands back the result of the last attempt, so
            /// after five failures the caller sees a negative value. An empty list alone does not
            /// show whether the query failed.
            /// </summary>
            public static List<clsLicenceTbl> GetAllTbl_Remote(string strConnectionString, ref int iRes, ref string strLog)
            {
                var licenceTbls = new List<clsLicenceTbl>();

                DataTable dataTable = new DataTable();

                string strQuery = " SELECT l.* , c.chName as CompanyPersonName, f.FactureNO as FactorNo " +
                                " FROM [dbo].[TF_Licence] as l " +
                                " left join [dbo].[tblIMS_CompanyPerson] as c on l.CompanyPersonPointer = c.TF_Id " +
                                " left join[dbo].[tblSTORE_SellFacture] as f on l.FactorPointer = f.TF_Id ";

                // dataTable is passed by ref on every attempt, so it ends up holding whatever the
                // last attempt left there.
                for (int j = 0; j < 5; j++)
                {
                    iRes = ExecuteQuery_Remote(strConnectionString, strQuery, ref dataTable, ref strLog);
                    if (iRes > -1)
                        break;
                }


                // Guards against the remote client having replaced dataTable with null. The
                // mapping itself uses the strict Convert.ToInt32, as in Search.
                if (dataTable != null)
                {
                    licenceTbls = dataTable.Rows.OfType<DataRow>()
                        .Select(d => new clsLicenceTbl
                        {
                            m_strTFId = d["TF_Id"].ToString(),
                            m_strMahineCode = d["MachineCode"].ToString(),
                            m_strLicenceCode = d["LicenceCode"].ToString(),
                            m_bLock = Convert.ToInt32(d["Lock"].ToString()) == 0 ? false : true,
                            m_bBlock = Convert.ToInt32(d["Block"].ToString()) == 0 ? false : true,
                            m_iAcceptance = Convert.ToInt32(d["Acceptance"].ToString()),
                            m_strDescription = d["Description"] == DBNull.Value ? "" : d["Description"].ToString(),
                            m_strCompanyPersonId = d["CompanyPersonPointer"] == DBNull.Value ? "" : d["CompanyPersonPointer"].ToString(),
                            m_strCompanyPersonName = d["CompanyPersonName"] == DBNull.Value ? "" : d["CompanyPersonName"].ToString(),
                            m_strFactorId = d["FactorPointer"] == DBNull.Value ? "" : d["FactorPointer"].ToString(),
                            m_strFactorNo = d["FactorNo"] == DBNull.Value ? "" : d["FactorNo"].ToString(),

                        }).ToList();
                }
                return licenceTbls;
            }

            /// <summary>
            /// Remote substring search on MachineCode only, used by AddLicence_Remote. It logs the
            /// start, each attempt and the final row count. iRes tells the caller whether the last
            /// attempt failed.
            /// </summary>
            public static List<clsLicenceTbl> Search_Remote(string strConnectionString, string strMachineCode, ref int iRes, ref string strLog)
            {
                clsCheck.m_logger.AddReportLog($"Search_Remote started for MachineCode: {strMachineCode}", BriraTix.clsLog.eReportType.INFORMING, BriraTix.clsLog.eReportLevel.MEDIUM);
                var licenceTbls = new List<clsLicenceTbl>();

                DataTable dataTable = new DataTable();

                string strQuery = " SELECT l.* , c.chName as CompanyPersonName, f.FactureNO as FactorNo " +
                                 " FROM [dbo].[TF_Licence] as l " +
                                 " left join [dbo].[tblIMS_CompanyPerson] as c on l.CompanyPersonPointer = c.TF_Id " +
                                 " left join[dbo].[tblSTORE_SellFacture] as f on l.FactorPointer = f.TF_Id " +
                                 " WHERE l.MachineCode like '%" + SqlText(strMachineCode) + "%' ";

                // One log line is written per attempt, so up to five lines appear when the remote
                // call keeps failing.
                for (int j = 0; j < 5; j++)
                {
                    clsCheck.m_logger.AddReportLog($"Executing remote query for licence search", BriraTix.clsLog.eReportType.INFORMING, BriraTix.clsLog.eReportLevel.MEDIUM);
                    iRes = ExecuteQuery_Remote(strConnectionString, strQuery, ref dataTable, ref strLog);
                    if (iRes > -1)
                        break;
                }


                // The null-conditional and ?? 0 keep this log line from throwing when the remote
                // call has set dataTable to null.
                clsCheck.m_logger.AddReportLog($"Remote query result: iRes={iRes}, DataTable rows: {dataTable?.Rows.Count ?? 0}", BriraTix.clsLog.eReportType.INFORMING, BriraTix.clsLog.eReportLevel.MEDIUM);

                if (dataTable != null)
                {
                    licenceTbls = dataTable.Rows.OfType<DataRow>()
                        .Select(d => new clsLicenceTbl
                        {
                            m_strTFId = d["TF_Id"].ToString(),
                            m_strMahineCode = d["MachineCode"].ToString(),
                            m_strLicenceCode = d["LicenceCode"].ToString(),
                            m_bLock = Convert.ToInt32(d["Lock"].ToString()) == 0 ? false : true,
                            m_bBlock = Convert.ToInt32(d["Block"].ToString()) == 0 ? false : true,
                            m_iAcceptance = Convert.ToInt32(d["Acceptance"].ToString()),
                            m_strDescription = d["Description"] == DBNull.Value ? "" : d["Description"].ToString(),
                            m_strCompanyPersonId = d["CompanyPersonPointer"] == DBNull.Value ? "" : d["CompanyPersonPointer"].ToString(),
                            m_strCompanyPersonName = d["CompanyPersonName"] == DBNull.Value ? "" : d["CompanyPersonName"].ToString(),
                            m_strFactorId = d["FactorPointer"] == DBNull.Value ? "" : d["FactorPointer"].ToString(),
                            m_strFactorNo = d["FactorNo"] == DBNull.Value ? "" : d["FactorNo"].ToString(),

                        }).ToList();
                }
                return licenceTbls;
            }
        }

        /// <summary>
        /// Row shape and operations for TF_Statistical Data, which stores one text Value per
        /// ObjectName, optionally tied to a machine code pointer, with two long date stamps. Local
        /// methods read, insert and update through MSISQL. The _Remote methods read, insert and
        /// update the same table remotely using the five-attempt loop.
        /// </summary>
        public class clsStatisticalData
        {
            /// <summary>
            /// In-memory row. Both date fields are longs, written into SQL as bare numbers and read
            /// back with Convert.ToInt64.
            /// </summary>
            public class clsRow
            {
                public string m_strTF_Id;
                public string m_strMachineCodePointer;
                public string m_strObjectName;
                public string m_strValue;
                /// <summary>
                /// Dates are stored as plain integers; a DBNull here makes the read methods throw,
                /// because "" cannot be parsed.
                /// </summary>
                public long m_iLocalModifiedDate;
                public long m_iRemoteUpdateDate;
                public string m_strDescription;
            }
            /// <summary>
            /// These are static fields rather than consts, so their current values are read each
            /// time a query string is formatted.
            /// </summary>
            public class clsTblColumn
            {
                public static string m_cId = "TF_Id";
                public static string m_cMachineCodePointer = "MachineCodePointer";
                public static string m_cObjectName = "ObjectName";
                public static string m_cValue = "Value";
                public static string m_cLocalModifiedDate = "LocalModifiedDate";
                public static string m_cRemoteUpdateDate = "RemoteUpdateDate";
                public static string m_cDescription = "Description";
            }

            /// <summary>
            /// ObjectName values.
            /// </summary>
            public const string m_cCustomerObjectUpdateFiles = "UpdateFiles";
            public const string m_cCustomerObjectOfflineCallInfoRecordNumber = "OfflineCallInfoRecordNumber";
            public const string m_cCustomerObjectCallCenterMessageRecordNumber = "CallCenterMessageRecordNumber";
            public const string m_cCustomerObjectLoginNumber = "LoginNumber";

            /// <summary>
            /// The name carries a trailing space, and Add_Remote spells the same bracketed name
            /// literally, so both places must change together.
            /// </summary>
            public const string m_cTableName = "TF_StatisticalData ";

            /// <summary>
            /// Turns DBNull into "" and anything else into its text. The date mappings then pass
            /// this through Convert.ToInt64, which throws FormatException on "".
            /// </summary>
            static string GetStringDataRowCell(DataRow dr, string strColumnName)
            {
                return (dr[strColumnName] == DBNull.Value) ? "" : dr[strColumnName].ToString();
            }
            /// <summary>
            /// Loads every row whose ObjectName matches, across all machine code pointers. On a
            /// successful fill, list is replaced, possibly with an empty list, and true is
            /// returned. On failure, list is left unchanged, false is returned and the log text is
            /// dropped.
            /// </summary>
            public static bool GetRow(string strConnectionString, string strObjectName, ref List<clsRow> list)
            {
                string strQuery = string.Format("select * from [dbo].[{0}] where {1}='{2}'",
                                                    m_cTableName,
                                                      clsTblColumn.m_cObjectName,
                                                                   SqlText(strObjectName));

                string strLog = "";
                DataTable dataTable = new DataTable();
                // A conversion exception from the date columns propagates to the caller instead of
                // returning false.
                if (MSISQL.clsGeneralTools.FillDataTable(strConnectionString, strQuery, ref dataTable, ref strLog, ""))
                {
                    list = dataTable.AsEnumerable().Select(rw => new clsRow
                    {
                        m_strTF_Id = GetStringDataRowCell(rw, clsTblColumn.m_cId),
                        m_strMachineCodePointer = GetStringDataRowCell(rw, clsTblColumn.m_cMachineCodePointer),
                        m_strObjectName = GetStringDataRowCell(rw, clsTblColumn.m_cObjectName),
                        m_strValue = GetStringDataRowCell(rw, clsTblColumn.m_cValue),
                        m_iLocalModifiedDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cLocalModifiedDate)),
                        m_iRemoteUpdateDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cRemoteUpdateDate)),
                        m_strDescription = GetStringDataRowCell(rw, clsTblColumn.m_cDescription),
                    }).ToList();
                    return true;
                }
                else return false;
            }

            /// <summary>
            /// Same as GetRow without the ObjectName filter, so every row of the table is loaded.
            /// </summary>
            public static bool GetAllRows(string strConnectionString, ref List<clsRow> list)
            {
                string strQuery = string.Format("select * from [dbo].[{0}] ", m_cTableName);

                string strLog = "";
                DataTable dataTable = new DataTable();
                if (MSISQL.clsGeneralTools.FillDataTable(strConnectionString, strQuery, ref dataTable, ref strLog, ""))
                {
                    list = dataTable.AsEnumerable().Select(rw => new clsRow
                    {
                        m_strTF_Id = GetStringDataRowCell(rw, clsTblColumn.m_cId),
                        m_strMachineCodePointer = GetStringDataRowCell(rw, clsTblColumn.m_cMachineCodePointer),
                        m_strObjectName = GetStringDataRowCell(rw, clsTblColumn.m_cObjectName),
                        m_strValue = GetStringDataRowCell(rw, clsTblColumn.m_cValue),
                        m_iLocalModifiedDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cLocalModifiedDate)),
                        m_iRemoteUpdateDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cRemoteUpdateDate)),
                        m_strDescription = GetStringDataRowCell(rw, clsTblColumn.m_cDescription),
                    }).ToList();
                    return true;
                }
                else return false;
            }

            /// <summary>
            /// Updates Value and LocalModifiedDate on the rows of this object whose
            /// LocalModifiedDate equals the smallest one for that object. Example: dates 100, 250
            /// and 100 under LoginNumber update both 100 rows and leave the 250 row alone. No rows
            /// for the object means nothing is updated. MachineCodePointer is not considered.
            /// </summary>
            public static bool UpdateTable_LocalDateAndValue_Min(string strConnectionString, string strObjectName, string strValue, long iLocalModifiedDate)
            {

                string strLog = "";
                string strQuery = string.Format(" update [dbo].[{0}] " +
                                                 " set {1}='{2}', {3} = {4} " +

                                                 " where  {5}='{6}' " +
                                                 " and {7}=(select min({8}) from {9} where {10}='{11}')",
                                                 m_cTableName, clsTblColumn.m_cValue, SqlText(strValue), clsTblColumn.m_cLocalModifiedDate, iLocalModifiedDate,
                                                 clsTblColumn.m_cObjectName, SqlText(strObjectName),
                                                 clsTblColumn.m_cLocalModifiedDate, clsTblColumn.m_cLocalModifiedDate, m_cTableName, clsTblColumn.m_cObjectName, SqlText(strObjectName));

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strQuery, ref strLog, "");
            }

            /// <summary>
            /// Updates Value and LocalModifiedDate of the single row with this TF_Id;
            /// RemoteUpdateDate is left unchanged.
            /// </summary>
            public static bool UpdateTable_LocalDateAndValue_Specific(string strConnectionString, string strTF_Id, string strValue, long iLocalModifiedDate)
            {

                string strLog = "";
                string strQuery = string.Format(" update [dbo].[{0}] " +
                                                 " set {1}='{2}', {3} = {4} " +

                                                 " where  {5}='{6}'",
                                                 m_cTableName, clsTblColumn.m_cValue, SqlText(strValue), clsTblColumn.m_cLocalModifiedDate, iLocalModifiedDate,
                                                 clsTblColumn.m_cId, SqlText(strTF_Id));

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strQuery, ref strLog, "");
            }

            /// <summary>
            /// Updates Value and RemoteUpdateDate of the row with this TF_Id; LocalModifiedDate is
            /// left unchanged, the reverse of the method above.
            /// </summary>
            public static bool UpdateTable_RemoteDateAndValue_Specific(string strConnectionString, string strTfId, string strValue, long iRemoteUpdateDate)
            {

                string strLog = "";
                string strQuery = string.Format(" update [dbo].[{0}] " +
                                                 " set {1}='{2}', {3} = {4}" +

                                                 " where  {5}='{6}'",
                                                 m_cTableName, clsTblColumn.m_cValue, SqlText(strValue), clsTblColumn.m_cRemoteUpdateDate, iRemoteUpdateDate, clsTblColumn.m_cId, SqlText(strTfId));
                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strQuery, ref strLog, "");
            }

            /// <summary>
            /// Inserts r with the TF_Id the caller put in it. An empty MachineCodePointer leaves
            /// that column out of the insert, and a null one throws NullReferenceException at
            /// Length.
            /// </summary>
            public static bool AddToTable(string strConnectionString, clsRow r)
            {
                string strLog = "";
                string strQuery = "";

                // In both branches, text fields are quoted after SqlText, while the two longs are
                // formatted unquoted.
                if (r.m_strMachineCodePointer.Length == 0)
                {
                    strQuery = string.Format(" insert into [dbo].[{0}] " +
                                              " ({1}, {2}, {3}, {4}, {5}, {6}) " +
                                             " values ('{7}', '{8}', '{9}', {10}, {11}, '{12}')",
                                                m_cTableName, clsTblColumn.m_cId, clsTblColumn.m_cObjectName, clsTblColumn.m_cValue,
                                                clsTblColumn.m_cLocalModifiedDate, clsTblColumn.m_cRemoteUpdateDate, clsTblColumn.m_cDescription,
                                                  SqlText(r.m_strTF_Id), SqlText(r.m_strObjectName), SqlText(r.m_strValue), r.m_iLocalModifiedDate, r.m_iRemoteUpdateDate, SqlText(r.m_strDescription));
                }
                else
                {
                    // The placeholder numbers shift by one in this branch because
                    // MachineCodePointer is added as the second column; every index must stay
                    // matched to its argument.
                    strQuery = string.Format(" insert into [dbo].[{0}] " +
                                                                 " ({1}, {2}, {3}, {4}, {5}, {6}, {7}) " +
                                                                " values ('{8}', '{9}', '{10}', '{11}', {12}, {13}, '{14}')",
                                                                   m_cTableName, clsTblColumn.m_cId, clsTblColumn.m_cMachineCodePointer, clsTblColumn.m_cObjectName, clsTblColumn.m_cValue,
                                                                   clsTblColumn.m_cLocalModifiedDate, clsTblColumn.m_cRemoteUpdateDate, clsTblColumn.m_cDescription,
                                                                     SqlText(r.m_strTF_Id), SqlText(r.m_strMachineCodePointer), SqlText(r.m_strObjectName), SqlText(r.m_strValue), r.m_iLocalModifiedDate, r.m_iRemoteUpdateDate, SqlText(r.m_strDescription));
                }

                return MSISQL.clsGeneralTools.ExecuteCommand(strConnectionString, strQuery, ref strLog, "");
            }

            /// <summary>
            /// Counts rows whose ObjectName matches, across all machine code pointers.
            /// </summary>
            public static int GetCountOfEachObject(string strConnectionString, string strOjectName)
            {
                string strQuery = string.Format("select count(*) from [dbo].[{0}] where {1}='{2}'",
                                                                                       m_cTableName, clsTblColumn.m_cObjectName, SqlText(strOjectName));

                string strLog = "";
                System.Data.DataTable dt = new System.Data.DataTable();
                // Retries every two seconds with no limit, so the calling thread stays blocked for
                // as long as FillDataTable keeps returning false.
                while (MSISQL.clsGeneralTools.FillDataTable(strConnectionString, strQuery, ref dt, ref strLog, "") == false)
                {
                    System.Threading.Thread.Sleep(2000);
                }
                // count(*) always returns one row, so Rows[0][0] exists once the fill succeeds.
                return System.Convert.ToInt32(dt.Rows[0][0]);
            }

            /// <summary>
            /// Remote read of the rows matching both machine code pointer and object name. It
            /// returns true only when an attempt succeeded and at least one row came back. A
            /// failure, an empty result or a conversion exception returns false.
            /// </summary>
            public static bool Get_Remote(string strConnectionString, string strMachineCodePointer, string strObjectName, ref List<clsRow> list, ref string strLog)
            {
                DataTable dt = new DataTable();
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = ExecuteQuery_Remote(strConnectionString, string.Format("select * from [dbo].[{0}] where {1}='{2}' and {3}='{4}'",
                                                                               m_cTableName, clsTblColumn.m_cMachineCodePointer,
                                                                               SqlText(strMachineCodePointer), clsTblColumn.m_cObjectName, SqlText(strObjectName)), ref dt, ref strLog);
                    if (i > -1)
                        break;
                }
                try
                {
                    // Unlike the licence lookups, this one does test the result code before
                    // reading dt.
                    if (i > -1)
                    {
                        if (dt.Rows.Count > 0)
                        {
                            // ToList finishes before list is assigned, so a date conversion that
                            // throws is caught below and leaves the caller's list exactly as it
                            // was.
                            list = dt.AsEnumerable().Select(rw => new clsRow
                            {
                                m_strTF_Id = GetStringDataRowCell(rw, clsTblColumn.m_cId),
                                m_strMachineCodePointer = GetStringDataRowCell(rw, clsTblColumn.m_cMachineCodePointer),
                                m_strObjectName = GetStringDataRowCell(rw, clsTblColumn.m_cObjectName),
                                m_strValue = GetStringDataRowCell(rw, clsTblColumn.m_cValue),
                                m_iLocalModifiedDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cLocalModifiedDate)),
                                m_iRemoteUpdateDate = Convert.ToInt64(GetStringDataRowCell(rw, clsTblColumn.m_cRemoteUpdateDate)),
                                m_strDescription = GetStringDataRowCell(rw, clsTblColumn.m_cDescription),
                            }).ToList();
                            return true;
                        }
                    }
                }
                catch { }

                return false;
            }

            /// <summary>
            /// Checks remotely for a row with this TF_Id. It returns true only when an attempt
            /// succeeded, a row exists and its date cells convert; nothing besides the bool reaches
            /// the caller.
            /// </summary>
            public static bool Get_Remote(string strConnectionString, string strTF_Id, ref string strLog)
            {
                DataTable dt = new DataTable();
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    i = ExecuteQuery_Remote(strConnectionString, string.Format("select * from [dbo].[{0}] where {1}='{2}'",
                                                                                m_cTableName, clsTblColumn.m_cId, SqlText(strTF_Id)), ref dt, ref strLog);
                    if (i > -1)
                        break;
                }
                try
                {
                    // A failed last attempt, an empty result and an exception all end in false.
                    if (i > -1)
                    {
                        if (dt.Rows.Count != 0)
                        {
                            clsRow r = new clsRow();
                            // The first returned row is read, whatever the return code of the
                            // remote call.
                            r.m_strTF_Id = GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cId);
                            r.m_strMachineCodePointer = GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cMachineCodePointer);
                            r.m_strObjectName = GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cObjectName);
                            r.m_strValue = GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cValue);
                            r.m_iLocalModifiedDate = Convert.ToInt64(GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cLocalModifiedDate));
                            r.m_iRemoteUpdateDate = Convert.ToInt64(GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cRemoteUpdateDate));
                            r.m_strDescription = GetStringDataRowCell(dt.Rows[0], clsTblColumn.m_cDescription);
                            return true;
                        }
                    }
                }
                catch { }

                return false;
            }

            /// <summary>
            /// Remote insert that always lists all seven columns, so an empty MachineCodePointer is
            /// stored as '' here, while AddToTable leaves that column out.
            /// </summary>
            public static bool Add_Remote(string strConnectionString, clsRow r, ref string strLog)
            {
                string strAttribute = clsTblColumn.m_cId + ", " +
                                      clsTblColumn.m_cMachineCodePointer + ", " +
                                      clsTblColumn.m_cObjectName + ", " +
                                      clsTblColumn.m_cValue + ", " +
                                      clsTblColumn.m_cLocalModifiedDate + ", " +
                                      clsTblColumn.m_cRemoteUpdateDate + ", " +
                                      clsTblColumn.m_cDescription;

                // Text values are quoted after SqlText and the two dates are unquoted numbers; the
                // order must match strAttribute.
                string strValues = string.Format("'{0}', '{1}', '{2}', '{3}', {4}, {5}, '{6}'",
                                                       SqlText(r.m_strTF_Id), SqlText(r.m_strMachineCodePointer), SqlText(r.m_strObjectName), SqlText(r.m_strValue),
                                                        r.m_iLocalModifiedDate, r.m_iRemoteUpdateDate, SqlText(r.m_strDescription));

                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    // The literal table name, trailing space included, matches m_cTableName.
                    i = ExecuteNonQuery_Remote(strConnectionString, "insert into [dbo].[TF_StatisticalData ] " +
                                                                          "(" + strAttribute + ") " +
                                                                          "values (" + strValues + ")", ref strLog);
                    if (i > -1)
                        break;
                }
                return i > -1;
            }

            /// <summary>
            /// Remote update of the row with r's TF_Id. It sets MachineCodePointer, both dates and
            /// Value; ObjectName and Description are not changed.
            /// </summary>
            public static bool Update_Remote(string strConnectionString, clsRow r, ref string strLog)
            {
                int i = 0;
                for (int j = 0; j < 5; j++)
                {
                    // Placeholders {1} to {10} pair each column name with its value, and only the
                    // text values are quoted.
                    i = ExecuteNonQuery_Remote(strConnectionString, string.Format(" update [dbo].[{0}] set {1}='{2}', " +
                                                                                    "{3}={4}, {5}={6}, {7}='{8}' where {9}='{10}'",
                                                                                    m_cTableName, clsTblColumn.m_cMachineCodePointer, SqlText(r.m_strMachineCodePointer),
                                                                                 clsTblColumn.m_cLocalModifiedDate, r.m_iLocalModifiedDate, clsTblColumn.m_cRemoteUpdateDate,
                                                                                  r.m_iRemoteUpdateDate, clsTblColumn.m_cValue, SqlText(r.m_strValue),
                                                                                  clsTblColumn.m_cId, SqlText(r.m_strTF_Id)), ref strLog);
                    if (i > -1)
                        break;
                }

                return i > -1;
            }
        }

    }
}
