/*
 * Reads table and column metadata from the framework store and turns it into clsColumn objects.
 * GetData reads a row's m_strData through clsTelsaFramWork.GetRow. Most other lookups send one
 * sTelsaFrameWorkInputs, keyed by an item id and a fixed property id, to MainClass.MainFunc and
 * read the rows it returns. GetAllColumn lists a table's column ids and hands each to ReadColumn,
 * which sets the column's flags from its property rows and calls IsFK. IsFK in turn calls
 * ReadColumn on the referenced and display columns, so chains of foreign keys are followed.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using MSITelsaCoDBMng;
using Telsa4FrameWork;
using MSISQL;
using System.Collections.ObjectModel;

namespace TFUITable
{
    /// <summary>
    /// Holds two framework access objects built from one connection string; Close releases only the
    /// MainClass one.
    /// </summary>
    internal class clsTFMng
    {
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFUITable", false);
        clsTelsaFramWork m_TFDB = null;
        MainClass m_TF = null;
        string m_strConnectionString = "";
        /// <summary>
        /// Shared query buffer: each user clears it, adds one input and passes it to MainFunc. A
        /// caller must take what it needs from one result before calling anything that reuses the
        /// buffer; IsFK, GetUIData and GetAllFKFromThisColumn all do.
        /// </summary>
        Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> m_arrTFInput = new Collection<sTelsaFrameWorkInputs>();

        /// <summary>
        /// Creates both access objects; no query runs here.
        /// </summary>
        public clsTFMng(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
            m_TFDB = new clsTelsaFramWork(strConnectionString);
            m_TF = new MainClass(strConnectionString);
        }

        public void Close()
        {
            m_TF.Close();
        }
        /// <summary>
        /// strParam only satisfies the ref parameter and its value is ignored; the result is the
        /// row's m_strData.
        /// </summary>
        public string GetData(string strId)
        {
            string strParam = "";
            clsTelsaFramWork.clsRow row = m_TFDB.GetRow("TelsaFrameWork", strId, ref strParam);
            return row.m_strData;
        }
        /// <summary>
        /// Looks the id up by name in TF_Table with plain SQL. Returns the first TF_Id, or an empty
        /// string when nothing matches, FillDataTable reports failure, or an exception is logged.
        /// </summary>
        public string GetTableIdFromName(string strTableName)
        {
            try
            {
                // Null becomes an empty name and single quotes are doubled, so Shop's produces
                // WHERE [tf_tablename] = 'Shop''s'.
                string strSelectCmd = @"SELECT [TF_Id] FROM [TF_Table] WHERE [tf_tablename] = '" + (strTableName ?? "").Replace("'", "''") + "'";
                DataTable dt = new DataTable();
                string strError = "";
                if (clsGeneralTools.FillDataTable(m_strConnectionString, strSelectCmd, ref dt, ref strError, ""))
                {
                    if(dt.Rows.Count >0)
                    {
                        return dt.Rows[0]["TF_Id"].ToString();
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("GetTableIdFromName Error: " + ex.Message, 1, 3);
            }
            return "";
        }
        /// <summary>
        /// Tries the first value of one property for the id, then of a second property if the first
        /// has no row, and finally falls back to the stored name from GetData. An item with neither
        /// property therefore shows under its stored name.
        /// </summary>
        public string GetUIData(string strId)
        {
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strId, "2821fc02-abea-4eac-ae5f-5469d30fb604"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);
            if (arrResult.Count == 0) //no ui table name defined
            {
                //try to get column id name from default name space
                m_arrTFInput.Clear();
                m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strId, "e982074a-54ca-4de7-b6b0-8d77bc4668bd"));
                List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult1 = m_TF.MainFunc(m_arrTFInput, null);
                if (arrResult1.Count == 0) //still no ui table name defined, then take the original table name as ui name
                {
                    return GetData(strId);
                }
                else
                {
                    return arrResult1[0].m_strData;
                }
            }
            return arrResult[0].m_strData;
        }
        /// <summary>
        /// The fixed id goes first and the table id second, with the table-value command. The
        /// answer is true when any row comes back.
        /// </summary>
        public bool IsTree(string strTableId)
        {
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedTableFirstValue, "6b61d256-87ee-41cb-b395-89454eded72b", strTableId));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);
            return (arrResult.Count > 0);
        }
        /// <summary>
        /// Same pattern as IsTree with another fixed id: the presence of any result row is the
        /// answer.
        /// </summary>
        public bool IsAddableByUser(string strTableId)
        {
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedTableFirstValue, "9a8fe25a-edd4-4033-8095-da781bb69cf3", strTableId));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);
            return (arrResult.Count > 0);
        }
        /// <summary>
        /// Returns the first row's m_strId rather than its m_strData; an empty string when there is
        /// no row.
        /// </summary>
        public string GetDetailTable(string strTableId)
        {
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strTableId, "ad1bb75a-ef73-4b5b-b21a-acf6265c9bc9"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);
            if (arrResult.Count > 0)
            {
                return arrResult[0].m_strId;
            }
            return "";
        }
        /// <summary>
        /// Uses a local input collection instead of m_arrTFInput. GetAllColumn treats each returned
        /// row's m_strId as a column id, in the order returned.
        /// </summary>
        List<clsSharedColumnTelsaFrameWork_CacheRow> GetColumn(string strTableId)
        {
            Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> arrlstToTelsa = new Collection<sTelsaFrameWorkInputs>();
            arrlstToTelsa.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strTableId, "5C49E033-53AE-4A9B-8751-A6709846E2F4"));
            return m_TF.MainFunc(arrlstToTelsa, null);
        }
        /// <summary>
        /// All property rows of the item; the Is* helpers below scan these rows' m_strId for fixed
        /// ids.
        /// </summary>
        List<clsSharedColumnTelsaFrameWork_CacheRow> GetAllProperties(string strId)
        {
            Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> arrlstToTelsa = new Collection<sTelsaFrameWorkInputs>();
            arrlstToTelsa.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedTableValue, strId, ""));   //frid of the table
            return m_TF.MainFunc(arrlstToTelsa, null);
        }
        /// <summary>
        /// Empty string when no row comes back.
        /// </summary>
        string GetDefaultValue(string strId)
        {
            Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> arrlstToTelsa = new Collection<sTelsaFrameWorkInputs>();
            arrlstToTelsa.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strId, "5BD79F2B-600E-463F-B3EB-C66A8417FE11"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(arrlstToTelsa, null);
            if (arrResult.Count > 0)
            {
                return arrResult[0].m_strData;
            }
            return "";
        }
        /// <summary>
        /// Returns false and leaves both ref arguments untouched when the column has no row for the
        /// first lookup. Otherwise it reads the referenced column into colFK, then fills colFKShow
        /// as described at each step below.
        /// </summary>
        bool IsFK(string strId, ref clsColumn colFK, ref clsColumn colFKShow)
        {
            m_logger.AddReportLog("IsFK called for column id: " + strId, 1, 3);
            
            //read column property
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strId, "F140AA61-F803-404F-A88F-EFD6FED8E67F"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrPropertiesResult = m_TF.MainFunc(m_arrTFInput, null);//returns column id (the column maybe foriegn key)
            if(arrPropertiesResult.Count == 0)
            {
                m_logger.AddReportLog("IsFK: No FK relationship found, returning false", 1, 3);
                return false;
            }
            
            m_logger.AddReportLog("IsFK: FK reference found, id: " + arrPropertiesResult[0].m_strId, 1, 3);

            //get the FKReference
            m_arrTFInput.Clear();
            // Uses the same fixed id as GetColumn. The first row's id becomes the table id for
            // both colFK and the display column.
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnValue, arrPropertiesResult[0].m_strId, "5C49E033-53AE-4A9B-8751-A6709846E2F4"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);    ////returns column id (the data that contained in the column maybe just a connection to the real FK)

            List<clsSharedColumnTelsaFrameWork_CacheRow> arrFKPropertiesResult = GetAllProperties(arrPropertiesResult[0].m_strId);
            // ReadColumn calls IsFK on the referenced column as well, so a reference that points
            // at a further FK is followed down to a column with no FK row.
            colFK = ReadColumn(arrPropertiesResult[0].m_strId, arrResult[0].m_strId, arrFKPropertiesResult, false); //reading prpoerty of the FK
            m_logger.AddReportLog("IsFK: FK table: " + colFK.m_strTableName + ", FK column: " + colFK.m_strName, 1, 3);
            


            //get the FKRefName
            m_arrTFInput.Clear();
            // Queried with the original column's id, not the referenced one.
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnFirstValue, strId, "50fb95ae-eacb-48ff-a853-d21134229f2c"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult1 = m_TF.MainFunc(m_arrTFInput, null);
            if (arrResult1.Count != 0)
            {
                m_logger.AddReportLog("IsFK: FKShow field found, id: " + arrResult1[0].m_strId, 1, 3);
                List<clsSharedColumnTelsaFrameWork_CacheRow> arrFKShowPropertiesResult = GetAllProperties(arrResult1[0].m_strId);
                // Read with the same table id as colFK, so at this point both carry the referenced
                // table's name. Only the replacement below gives colFKShow a different table.
                colFKShow = ReadColumn(arrResult1[0].m_strId, arrResult[0].m_strId, arrFKShowPropertiesResult, false); //reading prpoerty of the FK
                m_logger.AddReportLog("IsFK: FKShow table: " + colFKShow.m_strTableName + ", FKShow column: " + colFKShow.m_strName, 1, 3);
                
                // Check if FKShow column is itself an FK (to support multi-level foreign keys)
                m_logger.AddReportLog("IsFK: Checking if FKShow is itself an FK...", 1, 3);
                clsColumn fkShowFK = null;
                clsColumn fkShowFKShow = null;
                // Example: Product.ColorId references Color, whose display column DescriptionCombo
                // references Combo, whose display column is Combo.Name. The result is colFKShow =
                // Combo.Name, with m_IntermediateFKRef = Color.DescriptionCombo.
                bool fkShowIsFK = IsFK(arrResult1[0].m_strId, ref fkShowFK, ref fkShowFKShow);
                m_logger.AddReportLog("IsFK: FKShow IsFK result: " + fkShowIsFK.ToString(), 1, 3);
                if (fkShowIsFK && fkShowFKShow != null)
                {
                    m_logger.AddReportLog("IsFK: FKShow is FK with FKShow - setting FKShow to sub FKShow: " + fkShowFKShow.m_strName, 1, 3);
                    // Store intermediate FKRef before overwriting FKShow
                    m_logger.AddReportLog("IsFK: About to store intermediate FKRef", 1, 3);
                    clsColumn storedIntermediateFKRef = colFKShow; // This contains the intermediate table reference
                    m_logger.AddReportLog("IsFK: Created intermediate column: " + storedIntermediateFKRef.m_strName + " from table: " + storedIntermediateFKRef.m_strTableName, 1, 3);
                    
                    colFKShow = fkShowFKShow;
                    if (colFKShow != null)
                    {
                        if (storedIntermediateFKRef != null)
                        {
                            // Once colFKShow is replaced, the first display column is reachable
                            // only through this field.
                            colFKShow.m_IntermediateFKRef = storedIntermediateFKRef;
                            m_logger.AddReportLog("IsFK: Copied intermediate FKRef to new FKShow: " + (colFKShow.m_IntermediateFKRef != null ? colFKShow.m_IntermediateFKRef.m_strName : "null"), 1, 3);
                        }
                    }
                }
            }
            else
            {
                m_logger.AddReportLog("IsFK: No FKShow field found, using FK column as default", 1, 3);
                // Same object, not a copy, so an alias that CTable sets on the reference also
                // shows on the display column.
                colFKShow = colFK; //make it default as the FK itself
            }
            
            m_logger.AddReportLog("IsFK: Returning true", 1, 3);
            return true;
        }
        /// <summary>
        /// True when any property row's id equals the fixed id; ToLower on both sides makes the
        /// match case-insensitive. IsDateTime, IsIdentity, IsTreePointer, IsValueEditableColumn,
        /// IsOrderByAsc and IsOrderByDesc use the same scan with their own ids.
        /// </summary>
        bool IsPK(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for(int i=0;i<listProperty.Count;i++)
            {
                if (listProperty[i].m_strId.ToLower()== ("F0D888A4-968B-4027-BF47-8C28A93B1ABD".ToLower()))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Inverted: finding the id means not nullable, so a column with no property rows counts as
        /// nullable.
        /// </summary>
        bool IsNullable(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("A55203A2-FEC7-42DA-97FD-2F430B86BE9E".ToLower()))
                    return false;
            }
            return true;
        }
        bool IsDateTime(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("36beb549-0f59-476d-b95d-aeb187002f30".ToLower()))
                    return true;
            }
            return false;
        }
        bool IsIdentity(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("285F0B09-6451-48EB-A816-CE4D6F193FAE".ToLower()))
                    return true;
            }
            return false;
        }
        bool IsTreePointer(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("6b78d768-f026-4ce8-a7b4-5669d79892fc".ToLower()))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Unlike the id scans, this resolves each property row with GetData, one store read per
        /// row. It returns true when any text contains char, date, text or uniqueidentifier in any
        /// case; nvarchar and datetime both match.
        /// </summary>
        public bool IsValueNeedSemiColon(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                string strData = GetData(listProperty[i].m_strId);
                if (strData.ToLower().Contains("char") || strData.ToLower().Contains("date") || strData.ToLower().Contains("text") || strData.ToLower().Contains("uniqueidentifier"))
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Same scan with only char and text, so datetime or uniqueidentifier matches
        /// IsValueNeedSemiColon but not this.
        /// </summary>
        public bool IsTextType(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                string strData = GetData(listProperty[i].m_strId);
                if (strData.ToLower().Contains("char") || strData.ToLower().Contains("text") )
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Inverted like IsNullable: visible unless the id is present.
        /// </summary>
        bool IsVisibleInTable(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("b3c6cc3b-fb57-4999-a06d-d1bb3454857e".ToLower()))
                    return false;
            }
            return true;
        }
        bool IsValueEditableColumn(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("f05f3e9b-1643-4302-a573-bbdd8991de70".ToLower()))
                    return true;
            }
            return false;
        }
        bool IsOrderByAsc(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("a66b935f-e96f-4f99-bea3-8f8d11e7c28e".ToLower()))
                    return true;
            }
            return false;
        }
        bool IsOrderByDesc(List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("c73a1491-35a6-4235-84ff-215f41505a4c".ToLower()))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Order of choice: an FK always gives a combo box, otherwise the fixed id gives a check
        /// box, otherwise a text box.
        /// </summary>
        clsColumn.eColumnType GetColumnType(bool bFK, bool bEditable, List<clsSharedColumnTelsaFrameWork_CacheRow> listProperty)
        {
            if (bFK) return clsColumn.eColumnType.eComboBox;

            bool bCheckBox = false;
            for (int i = 0; i < listProperty.Count; i++)
            {
                if (listProperty[i].m_strId.ToLower() == ("71356EC0-E7DA-4E0D-A46E-B0C61DDCF110").ToLower())
                {
                    bCheckBox = true;
                    break;
                }
            }
            if (bCheckBox)
                return clsColumn.eColumnType.eCheckBox;

            return clsColumn.eColumnType.eTextBox;
        }
        /// <summary>
        /// Asks for all values under the fixed id that IsFK reads as a single first value. For each
        /// returned id it then does the table-id lookup: ids without a result are skipped, and the
        /// rest become columns.
        /// </summary>
        List<clsColumn> GetAllFKFromThisColumn(string strColumnId)
        {
            List<clsColumn> arrRes = new List<clsColumn>();
            m_arrTFInput.Clear();
            m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnValue, strColumnId, "F140AA61-F803-404F-A88F-EFD6FED8E67F"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = m_TF.MainFunc(m_arrTFInput, null);

            //for each fk, read columns properties.
            for (int i = 0; i < arrResult.Count; i++)
            {
                //get the FKReference
                m_arrTFInput.Clear();
                m_arrTFInput.Add(new sTelsaFrameWorkInputs(eCommandType.GetSharedColumnValue, arrResult[i].m_strId, "5C49E033-53AE-4A9B-8751-A6709846E2F4"));
                List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult1 = m_TF.MainFunc(m_arrTFInput, null);
                if (arrResult1.Count != 0)
                {
                    List<clsSharedColumnTelsaFrameWork_CacheRow> arrPropertiesResult = GetAllProperties(arrResult[i].m_strId);
                    // Read with bReadAllFKList false, so these columns do not get their own lists.
                    clsColumn colFK = ReadColumn(arrResult[i].m_strId, arrResult1[0].m_strId, arrPropertiesResult, false); //reading prpoerty of the FK
                    arrRes.Add(colFK);
                }
            }

            return arrRes;

        }
        /// <summary>
        /// One ReadColumn per id from GetColumn, in that order. Each column makes its own store
        /// reads, and an FK column adds the reads for its referenced and display columns.
        /// </summary>
        public List<clsColumn> GetAllColumn(string strTableId, bool bReadAllFKList)
        {
            List<clsColumn> arrRes = new List<clsColumn>();

            List<clsSharedColumnTelsaFrameWork_CacheRow> arrResult = GetColumn(strTableId);
            for (int i = 0; i < arrResult.Count; i++)
            {
                List<clsSharedColumnTelsaFrameWork_CacheRow> arrPropertiesResult = GetAllProperties(arrResult[i].m_strId);
                clsColumn col = ReadColumn(arrResult[i].m_strId, strTableId, arrPropertiesResult, bReadAllFKList);
                arrRes.Add(col);
            }
            return arrRes;
        }
        clsColumn ReadColumn(string strColumnId, string strTableId, List<clsSharedColumnTelsaFrameWork_CacheRow> listProperties, bool bReadAllFKList)
        {
            clsColumn col = new clsColumn();
            col.m_strTableId = strTableId;
            col.m_strTableName = GetData(strTableId);
            col.m_strTableUIName = GetUIData(strTableId);
            // Starts equal to the plain table name. CreateOrderByString uses it as the prefix for
            // main-table columns, and CreateQuery overwrites it only on FK reference and display
            // columns.
            col.m_strTableQueryName = col.m_strTableName;
            col.m_strId = strColumnId;
            col.m_strName = GetData(strColumnId);
            col.m_strUIName = GetUIData(strColumnId);
            col.m_strDefaultValue = GetDefaultValue(strColumnId);
            col.m_bIdentity = IsIdentity(listProperties);
            col.m_bPK = IsPK(listProperties);
            col.m_bNullable = IsNullable(listProperties);
            col.m_bOrderByAsc = IsOrderByAsc(listProperties);
            col.m_bOrderByDesc = IsOrderByDesc(listProperties);
            // m_FKRef and m_FKShow are filled only when this returns true; otherwise they keep
            // what new clsColumn() set.
            col.m_bFk = IsFK(col.m_strId, ref col.m_FKRef, ref col.m_FKShow);



            col.m_bValueEditable = IsValueEditableColumn(listProperties);
            // Must come after IsFK, since any FK makes the column a combo box.
            col.m_eColumnType = GetColumnType(col.m_bFk, col.m_bValueEditable, listProperties);
            col.m_bValueNeedSemiColon = IsValueNeedSemiColon(listProperties);
            col.m_bIsTextType = IsTextType(listProperties);
            col.m_bIsDateTime = IsDateTime(listProperties);
            col.m_bShowInTableByTF = IsVisibleInTable(listProperties);
            // The user's visibility setting starts out equal to the framework's.
            col.m_bShowInTableByUser = col.m_bShowInTableByTF;

            if (bReadAllFKList)
            {
                col.m_listAllFKFromThisColumn = GetAllFKFromThisColumn(strColumnId);
            }

            col.m_bTreePointer = IsTreePointer(listProperties);
            return col;
        }
    }
}
