/*
 * Loads one framework-defined table into a DataTable for display. Read gets the table's stored
 * name, UI name and column descriptions through clsTFMng, then ReadData builds a SELECT from them
 * and fills m_dt. CreateQuery walks m_listColumn in order and selects plain columns straight from
 * the main table. A foreign-key column that has a display column is replaced by a left join, so
 * the result carries the display value under the column's own name and the raw key under that name
 * plus an underscore. Read must run first, because the query uses the fields it sets.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;
using MSITelsaCoDBMng;
using Telsa4FrameWork;
using MSISQL;

namespace TFUITable
{
    /// <summary>
    /// create a 'table' object for the UI creation
    /// get a table id from Telsa
    /// </summary>
    public class CTable
    {
        /// <summary>
        /// Static, so every CTable instance writes through one log object; clsTFMng creates its own
        /// logger with the same arguments.
        /// </summary>
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFUITable", false);
        #region Data Memebers
        /// <summary>
        /// Kept from Read so ReadData can hand it to SqlDataAdapter, which opens its own
        /// connection.
        /// </summary>
        public string m_strConnectionString;
        public string m_strTableId = "";
        /// <summary>
        /// Stored table name from GetData; CreateQuery uses it in brackets as the FROM table and as
        /// the prefix of every plain column.
        /// </summary>
        public string m_strTableName = "";
        public string m_strTableUIName = "";
        /// <summary>
        /// Raw SQL condition placed after WHERE; an empty string means no WHERE clause. Read turns
        /// null into empty so CreateQuery can test Length.
        /// </summary>
        public string m_strWhere = "";
        /// <summary>
        /// Column descriptions in the order the store returns them; this order fixes the SELECT
        /// list and which column supplies the ORDER BY.
        /// </summary>
        public List<clsColumn> m_listColumn = new List<clsColumn>();
        /// <summary>
        /// Stays null unless GetDetailTable returns a non-empty id.
        /// </summary>
        public CTable m_tblDetaile = null;
        /// <summary>
        /// Created in Read with the same connection string; every metadata lookup in this class
        /// goes through it.
        /// </summary>
        clsTFMng m_TF = null;
        /// <summary>
        /// Fill appends rows, so running ReadData twice on one object adds the rows again to those
        /// already present.
        /// </summary>
        public DataTable m_dt = new DataTable();
        #endregion Data Members
        #region Methods
        /// <summary>
        /// Sets every metadata field, then loads data. The order matters because ReadData's query
        /// reads m_strTableName, m_listColumn and m_strWhere set here.
        /// </summary>
        public void Read(string strConnectionString, string strTableTFId, string strWhere)
        {
            m_strConnectionString = strConnectionString;
            m_strWhere = strWhere ?? "";
            m_TF = new clsTFMng(strConnectionString);
            m_strTableId = strTableTFId;
            // The table's stored name is the m_strData of its framework row.
            m_strTableName = m_TF.GetData(strTableTFId);
            m_strTableUIName = m_TF.GetUIData(strTableTFId);

            // Empty string when no detail table is defined for this table.
            string strDetailTable = m_TF.GetDetailTable(strTableTFId);
            if (strDetailTable.Length > 0)
            {
                m_tblDetaile = new CTable();
            }

            // Passing true also fills, for every column, m_listAllFKFromThisColumn.
            m_listColumn = m_TF.GetAllColumn(strTableTFId, true);
            // Runs the query at once, so m_dt holds the rows when Read returns, or stays empty if
            // the fill failed.
            ReadData();
        }
        /// <summary>
        /// SqlDataAdapter opens and closes its own connection from the connection string for this
        /// single Fill.
        /// </summary>
        internal void ReadData()
        {
            string strsql = CreateQuery();
            SqlDataAdapter apt = new SqlDataAdapter(strsql, m_strConnectionString);
            try
            {
                // Any failure while filling the table leaves m_dt empty or only partly filled;
                // the error is written to the log.
                apt.Fill(m_dt);
            }
            catch (System.Exception ex)
            {
                // Only the message is logged. The exception does not reach the caller, so Read
                // gives no sign of the failure.
                m_logger.AddReportLog("ReadData Error: " + ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Example: table Product has Name and FK ColorId, which references Color.TF_Id and has its
        /// display column resolved to Color.ColorName. The loop builds: select [Product].[Name],
        /// i0.[ColorName] as ColorId, i0.[TF_Id] as ColorId_ from [Product] left join [Color] as i0
        /// on [Product].[ColorId] = i0.[TF_Id].
        /// </summary>
        string CreateQuery()
        {
            m_logger.AddReportLog("CreateQuery() called for table: " + m_strTableName, 1, 3);
            // Counter for the join aliases i0, i1 and so on; each FK column with a display column
            // takes the current value.
            int iLastTable = 0;

            // FROM starts with the bracketed main table and grows by one or two left joins for
            // each FK column with a display column.
            string strfrom = "[" + m_strTableName + "]";
            string strSelect = "";
            for (int i = 0; i < m_listColumn.Count; i++)
            {
                m_logger.AddReportLog("Processing column: " + m_listColumn[i].m_strName + ", m_bFk = " + m_listColumn[i].m_bFk.ToString(), 1, 3);
                if (m_listColumn[i].m_bFk)
                {
                    m_logger.AddReportLog("  Column is FK, m_FKShow = " + (m_listColumn[i].m_FKShow != null ? m_listColumn[i].m_FKShow.m_strName : "null"), 1, 3);
                    if (m_listColumn[i].m_FKShow != null)
                    {
                        // Check if FKShow is itself an FK and get the final FKShow
                        clsColumn finalFKShow = m_listColumn[i].GetFinalFKShow();
                        m_logger.AddReportLog("  GetFinalFKShow returned: " + (finalFKShow != null ? finalFKShow.m_strName : "null"), 1, 3);
                        m_logger.AddReportLog("  GetFinalFKShow.m_strTableName = " + (finalFKShow != null ? finalFKShow.m_strTableName : "null"), 1, 3);
                        // Writes the alias onto the column's FKRef object, so later readers of its
                        // m_strTableQueryName see i<n> instead of the table name.
                        m_listColumn[i].m_FKRef.m_strTableQueryName = "i" + iLastTable.ToString();
                        
                        // Use the final FKShow if it's an FK, otherwise use the original FKShow
                        clsColumn fkShowToUse = finalFKShow ?? m_listColumn[i].m_FKShow;
                        string fkShowTableName = fkShowToUse.m_strTableName;
                        
                        // Check if FKShow is from a different table than FK reference
                        if (fkShowTableName != m_listColumn[i].m_FKRef.m_strTableName)
                        {
                            m_logger.AddReportLog("  FKShow is from different table, adding intermediate join to: " + fkShowTableName, 1, 3);
                            // For multi-hop: Product.ColorId -> Color, Color.DescriptionCombo -> Combo
                            // First join Product to Color (intermediate table)
                            strfrom += " left join [" + m_listColumn[i].m_FKRef.m_strTableName + "] as " + m_listColumn[i].m_FKRef.m_strTableQueryName +
                                " on [" + m_strTableName + "].[" + m_listColumn[i].m_strName + "] = " + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + m_listColumn[i].m_FKRef.m_strName + "]";
                            
                            // Then join Color to Combo (final FKShow table)
                            strfrom += " left join [" + fkShowTableName + "] as " + m_listColumn[i].m_FKRef.m_strTableQueryName + "2" +
                                " on " + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + m_listColumn[i].m_FKShow.m_strName + "] = " + m_listColumn[i].m_FKRef.m_strTableQueryName + "2.[TF_Id]";
                            
                            // The display value comes from the second join (the alias with suffix
                            // 2) but is exposed under the FK column's own name. The key from the
                            // first join gets a trailing underscore, so callers can find both
                            // values by name.
                            strSelect += (strSelect.Length > 0 ? ", " : "") + m_listColumn[i].m_FKRef.m_strTableQueryName + "2.[" + fkShowToUse.m_strName + "] as " + m_listColumn[i].m_strName;
                            strSelect += (strSelect.Length > 0 ? ", " : "") + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + m_listColumn[i].m_FKRef.m_strName + "] as " + m_listColumn[i].m_strName + "_";
                            // With the increment after the if/else, this path advances the counter
                            // by two. A two-hop FK taking i0 and i02 is followed by an FK that
                            // takes i2, so aliases stay distinct.
                            iLastTable++;
                        }
                        else
                        {
                            // The display column is read from the same join, so it takes the same
                            // alias.
                            m_listColumn[i].m_FKShow.m_strTableQueryName = m_listColumn[i].m_FKRef.m_strTableQueryName;
                            strSelect += (strSelect.Length > 0 ? ", " : "") + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + fkShowToUse.m_strName + "] as " + m_listColumn[i].m_strName;
                            strSelect += (strSelect.Length > 0 ? ", " : "") + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + m_listColumn[i].m_FKRef.m_strName + "] as " + m_listColumn[i].m_strName + "_";
                            strfrom += " left join [" + m_listColumn[i].m_FKRef.m_strTableName + "] as " + m_listColumn[i].m_FKRef.m_strTableQueryName +
                                " on [" + m_strTableName + "].[" + m_listColumn[i].m_strName + "] = " + m_listColumn[i].m_FKRef.m_strTableQueryName + ".[" + m_listColumn[i].m_FKRef.m_strName + "]";
                        }
                        iLastTable++;
                    }
                    else
                    {
                        // An FK column without a display column is selected as its raw value, like
                        // a plain column, and takes no alias.
                        strSelect += (strSelect.Length > 0 ? ", " : "") + "[" + m_strTableName + "].[" + m_listColumn[i].m_strName + "]";
                    }

                }
                else
                {
                    strSelect += (strSelect.Length > 0 ? ", " : "") + "[" + m_strTableName + "].[" + m_listColumn[i].m_strName + "]";
                }
            }
            string strOrerBy = CreateOrderByString();
            // WHERE is added only for a non-empty m_strWhere; strOrerBy is either empty or already
            // starts with a space.
            string result = "select " + strSelect + " from " + strfrom + (m_strWhere.Length == 0 ? "" : " where " + m_strWhere) + strOrerBy;
            m_logger.AddReportLog("CreateQuery() result: " + result, 1, 3);
            return result;
        }
        /// <summary>
        /// Only the first column in list order that is flagged asc or desc sets the sort, and asc
        /// is checked before desc. Names go in unbracketed: a main-table column Name of Product
        /// gives " Order by Product.Name asc ". An FK column still names the main table's key
        /// column, not its display value. With no flagged column the result is empty.
        /// </summary>
        string CreateOrderByString()
        {
            string str = "";
            for (int i = 0; i < m_listColumn.Count; i++)
            {
                if (m_listColumn[i].m_bOrderByAsc)
                {
                    str = " Order by " + m_listColumn[i].m_strTableQueryName + "." + m_listColumn[i].m_strName + " asc ";
                    break;
                }
                else if (m_listColumn[i].m_bOrderByDesc)
                {
                    str = " Order by " + m_listColumn[i].m_strTableQueryName + "." + m_listColumn[i].m_strName + " desc ";
                    break;
                }
            }
            return str;
        }
        #endregion
    }

}
