/*
 * Migrates a SQL Server database from an older "_v0" copy into the current one, running the work
 * on a background thread and logging each step as a coloured line in a list view. The constructor
 * stores the connection string, the version and three copy flags. Load starts a worker thread that
 * runs ReversionFunc, which for one version value calls Convert0To1. That method passes each
 * non-system table of the v0 database to CompareColumn, which adds missing columns or creates a
 * missing table and then applies key scripts, and afterwards runs the city, company-person and
 * cartable row copies that the flags select. The worker never touches controls directly:
 * AddReport, SetProgress and SetEnable marshal to the UI thread through Invoke and three delegates
 * built in the constructor.
 */
using System;
using System.IO;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Threading;
using System.Data.SqlClient;


using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;

using MSISQL;
using MSITelsaCoDBMng;


namespace DallaNor
{
	/// <summary>
	/// Summary description for frmReporter.
	/// </summary>
	internal class frmReporter : System.Windows.Forms.Form
	{
        /// <summary>
        /// Connection string for the current database. Every write and every lookup of current rows
        /// uses it unchanged, while each v0 read uses a copy rewritten by String.Replace.
        /// </summary>
        private string m_strConnectionString;
        /// <summary>
        /// Chooses the branch of the switch in ReversionFunc; a value without a case there leaves
        /// the conversion empty.
        /// </summary>
        private eVersion m_eVersion;

        /// <summary>
        /// Each of these three flags gates one row-copy step at the end of Convert0To1. The general
        /// progress bar advances by one for each flag whether it is set or not.
        /// </summary>
        private bool m_bGetCity = false;
        private bool m_bGetCompanyPerson = false;
        private bool m_bGetCartabl = false;

        /// <summary>
        /// Created in frmReporter_Load to run ReversionFunc; every UI change the thread makes goes
        /// through Invoke.
        /// </summary>
        private System.Threading.Thread m_thReversion; 

        #region report result

        /// <summary>
        /// The numeric values double as image indices: AddListItemMethod casts the result to int
        /// and passes it to ListView.Items.Add, so 0, 1 and 2 pick the first, second and third
        /// images of imageList1. Reordering these members or the image list changes the icon shown
        /// for every report.
        /// </summary>
        private enum eReportResult : int
        {
            eRed = 0,
            eYellow = 1,
            eGreen = 2,
        }

        #endregion

        #region delegates

        /// <summary>
        /// The signature matches AddListItemMethod, so an instance can be handed to Control.Invoke
        /// with an object array whose elements line up with these parameters.
        /// </summary>
        private delegate void AddListItem(string strReport, eReportResult eResult);
        /// <summary>
        /// Built once in the constructor and reused by every AddReport call.
        /// </summary>
        private AddListItem dAddListItem;

        /// <summary>
        /// Matches SetProgressbarMethod; the ProgressBar argument lets one delegate drive both the
        /// detail bar and the general bar.
        /// </summary>
        private delegate void SetProgressbar(ProgressBar pb, int iValue, int iMaxValue);
        private SetProgressbar dSetProgressbar;

        /// <summary>
        /// Matches SetEnableCtrlMethod so the worker can change a control it does not own.
        /// </summary>
        private delegate void SetEnableCtrl(Control c, Boolean bEnable);
        private SetEnableCtrl dSetEnableCtrl;

        #endregion

        #region add string in the list of reporter methods

        /// <summary>
        /// Runs on the UI thread only, reached through AddReport. The new item always lands at the
        /// end of Items, which is why the last index is Count - 1; EnsureVisible then scrolls the
        /// list so the latest report stays in view while work continues.
        /// </summary>
        private void AddListItemMethod(string strReport, eReportResult eResult)
        {
            lvReporter.Items.Add(strReport, (int)eResult);
            lvReporter.Items[lvReporter.Items.Count - 1].EnsureVisible(); 
        }

        /// <summary>
        /// Callable from the worker thread. Invoke blocks until the UI thread has added the item,
        /// so lines appear in exactly the order the worker reports them and the worker never runs
        /// ahead of the list.
        /// </summary>
        private void AddReport(string strReport, eReportResult eResult)
        {
            Invoke(dAddListItem, new object[]{strReport, eResult});
        }

        #endregion

        #region set progress bar methods

        /// <summary>
        /// Keeps a bar visible only while a run is under way. Example for a loop over five rows
        /// with iMaxValue 4: the call with iValue 0 shows the bar at 0, values 1 to 3 move it to
        /// 25, 50 and 75, and the call with iValue 4 sets 100 and hides it.
        /// </summary>
        private void SetProgressbarMethod(ProgressBar pb, int iValue, int iMaxValue)
        {
            // Callers pass Count - 1 as the maximum, so a single-item loop arrives here with 0 and
            // never shows the bar.
            if (iMaxValue == 0)
            {
                pb.Visible = false;
            }
            else
            {
                // The first step of a run makes the bar appear; intermediate values leave Visible
                // as it was.
                if (iValue == 0) 
                    pb.Visible = true;

                // Reaching the maximum hides the bar. This also covers the final call in
                // Convert0To1, which passes the maximum directly.
                if (iValue == iMaxValue)
                    pb.Visible = false;

                // Scales to 0–100 because the designer leaves Minimum and Maximum at their
                // defaults. Example: iValue 3 of iMaxValue 12 gives 25. A maximum of 0 has already
                // hidden the bar before this division is reached; a value past the maximum shows 100.
                pb.Value = Math.Max(0, Math.Min(100, (100 * iValue) / iMaxValue));
            }
        }

        /// <summary>
        /// Worker-side entry for progress. Invoke waits for the UI thread, so bar updates are
        /// applied in order with the list reports.
        /// </summary>
        private void SetProgress(ProgressBar pb, int iValue, int iMaxValue)
        {
            Invoke(dSetProgressbar, new object[] { pb, iValue, iMaxValue }); 
        }

        #endregion

        #region set Enable object method

        /// <summary>
        /// Sets Visible, not Enabled, from the flag. The only caller uses it to reveal btnClose,
        /// which the designer creates hidden.
        /// </summary>
        private void SetEnableCtrlMethod(Control c, Boolean bEnable)
        {
            c.Visible = bEnable;
        }

        /// <summary>
        /// Worker-side wrapper; the Invoke keeps the Visible change on the thread that owns the
        /// control.
        /// </summary>
        private void SetEnable(Control c, Boolean bEnable)
        {
            Invoke(dSetEnableCtrl, new object[] { c, bEnable });
        }


        #endregion

        #region constructor

        /// <summary>
        /// The three flags pick which optional copy steps run after the schema comparison. The
        /// connection string must point at the current NorvivexCo database.
        /// </summary>
        public frmReporter(string strConnectionString, eVersion version, bool bGetCity, bool bGetCompanyPerson, bool bGetCartabl)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

            // The delegates must exist before Load starts the worker, since its first action is
            // AddReport, which invokes dAddListItem.
            dAddListItem = new AddListItem(AddListItemMethod);
            dSetProgressbar = new SetProgressbar(SetProgressbarMethod);
            dSetEnableCtrl = new SetEnableCtrl(SetEnableCtrlMethod);

			// Only stored here; no database work starts until Load.
			m_strConnectionString = strConnectionString;
            m_eVersion = version;

            // Read by Convert0To1 only after the schema pass has finished.
            m_bGetCity = bGetCity;
            m_bGetCompanyPerson = bGetCompanyPerson;
            m_bGetCartabl = bGetCartabl;
        }

        #endregion

        #region general methods

        /// <summary>
        /// Runs on the worker thread. Only e_0 has conversion steps. A failure outside the per-table
        /// steps is reported in red. The form is built with ControlBox off and btnClose hidden, so
        /// showing the button at the end, in every case, is the only way the user can close it.
        /// </summary>
        private void ReversionFunc()
        {
            // Written before the switch, so even a version with no steps leaves a Start line.
            AddReport("Start ...", eReportResult.eYellow);

            try
            {
                // A version without steps goes straight to revealing the Close button, with only
                // the Start line in the list.
                switch (m_eVersion)
                {
                    case eVersion.e_0:
                            Convert0To1();
                            break;
                    case eVersion.e_1:
                            break;
                }
            }
            catch (Exception ex)
            {
                // An exception escaping Convert0To1 skips its Finish line, so a red error as the
                // last line marks a run that stopped part way.
                AddReport("error : " + ex.Message, eReportResult.eRed);
            }
            // Invoke runs SetEnableCtrlMethod on the UI thread; ReversionFunc ends right after, so
            // the thread finishes once the button is shown.
            SetEnable(this.btnClose, true);
        }

        #endregion

        #region convert 0 to 1 methods

        private void Convert0To1()
        {
            // The v0 database is reached by rewriting the connection string. String.Replace
            // changes every ordinal, case-sensitive occurrence, so "Initial Catalog=NorvivexCo"
            // becomes "Initial Catalog=NorvivexCo_v0". The current connection string must spell
            // the database name exactly as NorvivexCo, and any other occurrence of that text is
            // rewritten too.
            string strConnectionString4v0 = m_strConnectionString.Replace("NorvivexCo", "NorvivexCo_v0"); 
            // SMO's ServerConnection wraps the SqlConnection, and the Server object below uses it
            // to read catalog metadata.
            ServerConnection svrConn = new ServerConnection(new SqlConnection(strConnectionString4v0));
            Server srv = new Server(svrConn);
            // The database is picked by name from the server's collection, so the database read is
            // the one named here, whatever catalog the rewritten connection string names.
            Database dbOfTelsaco_v0 = srv.Databases["NorvivexCo_v0"];

            // One progress step per table plus one for each of the three optional copy steps.
            // Tables.Count includes system tables, which the loop skips without stepping. A table
            // whose CompareColumn throws also gives no step, so the counter can end below this
            // maximum. Example: 10 tables, one of them a system table, give a maximum of 13. The
            // nine user tables step 1 to 9, the copy steps 10, 11 and 12, and the final call
            // passes 13.
            int iMaxTableCount = dbOfTelsaco_v0.Tables.Count + 3;
            int iTableIndex = 0;

            // Value 0 makes the general bar visible.
            SetProgress(this.progressBarGeneral, iTableIndex, iMaxTableCount);
            iTableIndex++;

            TableCollection tblColl = dbOfTelsaco_v0.Tables;
            foreach (Table tblOfNorvivexCo_v0 in tblColl)
            {
                // Skipped before the try, so a system table neither changes the schema nor moves
                // the bar.
                if (tblOfNorvivexCo_v0.IsSystemObject)
                    continue;

                // Each table has its own try, so one failing table is reported in red and the loop
                // goes on with the next. The failing table does not advance the bar.
                try
                {
                    CompareColumn(tblOfNorvivexCo_v0);

                    SetProgress(this.progressBarGeneral, iTableIndex, iMaxTableCount);
                    iTableIndex++;
                }
                catch (Exception ex)
                {
                    AddReport("error : " + ex.Message, eReportResult.eRed);	
                }
            }

            // The copy steps start only after every v0 table has been passed to CompareColumn, so
            // the target tables and columns they insert into have had their chance to be created
            // first.
            if (m_bGetCity)
            {
                GetCityTable();
            }
            // Stepped whether or not the city copy ran, keeping the number of copy steps fixed at
            // three.
            SetProgress(this.progressBarGeneral, iTableIndex, iMaxTableCount);
            iTableIndex++;
            
            if (m_bGetCompanyPerson)
            {
                GetCompanyPersonTable();
            }
            SetProgress(this.progressBarGeneral, iTableIndex, iMaxTableCount);
            iTableIndex++;
            
            if (m_bGetCartabl)
            {
                GetSecurityCartableTable();
            }
            // Passes the maximum itself instead of the counter, so the bar reaches 100 and hides
            // even when skipped or failed tables left the counter short.
            SetProgress(this.progressBarGeneral, iMaxTableCount, iMaxTableCount);
            iTableIndex++;

            // Reached only when nothing in Convert0To1 threw outside the per-table try.
            AddReport("Finish.", eReportResult.eGreen);
        }

        /// <summary>
        /// Brings one v0 table's schema into the current database. It opens its own SMO connection
        /// to the current database on each call and searches the current tables for one with the
        /// same name. If one is found, it adds the v0 columns that table lacks; if none is found,
        /// it creates the whole table on the PRIMARY filegroup. In both cases it then runs the
        /// primary-key script and then the foreign-key script generated from the v0 table.
        /// </summary>
        private void CompareColumn(Table tblOfNorvivexCo_v0)
        {
            clsGenerateScript gs = new clsGenerateScript();
            clsNorvivexFramWork tf = new clsNorvivexFramWork(m_strConnectionString);

            // strScript holds each generated statement. strError is passed by ref to
            // ExecuteCommand, and an empty value afterwards is taken as success.
            string strScript = "";
            string strError = ""; 

            // Connects with the unmodified connection string and picks the current database by
            // name.
            ServerConnection svrConn = new ServerConnection(new SqlConnection(m_strConnectionString));
            Server srv = new Server(svrConn);
            Database dbOfTelsaco = srv.Databases["NorvivexCo"];

            // Set once a same-named table is found. It stays false when the loop finds none, which
            // selects the create-table branch.
            bool bSame = false;
            // Counts only non-system tables of the current database, for the detail bar.
            int iTableIndex = 0;

            string strAddPKsScript;

            TableCollection tblColl = dbOfTelsaco.Tables;
            foreach (Table tblOfNorvivexCo in tblColl)
            {
                if (tblOfNorvivexCo.IsSystemObject)
                    continue;

                // The maximum is Count - 1 of all tables, system ones included, and the loop
                // breaks at the first name match. The detail bar therefore shows how far the
                // search got and hides only when the last index is reached. Example: with five
                // tables and a match on the third, values 0, 1 and 2 are sent, and the bar stays
                // visible at 50 until the next call restarts at 0.
                SetProgress(this.progressBarDetail, iTableIndex, dbOfTelsaco.Tables.Count - 1);
                iTableIndex++;

                // The names are compared with ordinal, case-sensitive string equality and without
                // the schema. So "City" and "city" count as different tables here, and the first
                // same-named table in any schema is taken.
                if (tblOfNorvivexCo.Name == tblOfNorvivexCo_v0.Name)
                {
                    AddReport("The Table " + tblOfNorvivexCo_v0.Name + " is in NorvivexCo_v0 and it is in NorvivexCo.", eReportResult.eYellow);
                    Column v0Column; 
                    // Only v0 columns are walked. Columns that exist only in the current table are
                    // left untouched, and a column present in both is kept as is even when its
                    // type differs.
                    for (int i = 0; i < tblOfNorvivexCo_v0.Columns.Count; i++)
                    {
                        v0Column = tblOfNorvivexCo_v0.Columns[i];

                        bool bExist = false;
                        
                        // A linear search by exact, case-sensitive name; the first match ends it.
                        foreach (Column v1Column in tblOfNorvivexCo.Columns)
                        {
                            if (v1Column.Name == v0Column.Name)
                            {
                                bExist = true;
                                break;
                            }
                        }

                        if (!bExist)
                        {
                            AddReport("The column " + tblOfNorvivexCo_v0.Columns[i].Name + " is not existed.", eReportResult.eYellow);
                            // The ALTER script is generated from the v0 column's SMO definition
                            // and targets the same table name.
                            strScript = clsGenerateScript.GenerateAlterTableAddColumnScript_FromSMO(tblOfNorvivexCo_v0.Columns[i], tblOfNorvivexCo_v0.Name);
                            clsGeneralTools.ExecuteCommand(this.m_strConnectionString, strScript, ref strError, "");
                            // An empty strError after ExecuteCommand is read as success; otherwise
                            // the error text is shown in red.
                            if (strError.Length == 0)
                            {
                                AddReport("The column " + tblOfNorvivexCo_v0.Columns[i].Name + " is alter successfully.", eReportResult.eGreen);
                            }
                            else
                            {
                                AddReport("Exception in add column " + tblOfNorvivexCo_v0.Columns[i].Name + " : " + strError, eReportResult.eRed);	
                            }
                        }
                    }

                    // Marks the table as found and ends the search, so later tables with the same
                    // name are never examined.
                    bSame = true;
                    break;
                }
            }
            if (!bSame)
            {
                AddReport("The Table " + tblOfNorvivexCo_v0.Name + " is existed in NorvivexCo_v0 but is not existed in NorvivexCo.", eReportResult.eYellow);
                // "PRIMARY" is passed as the filegroup for the new table.
                strScript = clsGenerateScript.GenerateCreateTableScript_FromSMO(tblOfNorvivexCo_v0, "PRIMARY");
                clsGeneralTools.ExecuteCommand(m_strConnectionString, strScript, ref strError, "");
                if (strError.Length == 0)
                {
                    AddReport("The Table " + tblOfNorvivexCo_v0.Name + " is created successfully.", eReportResult.eGreen);
                }
                else
                {
                    AddReport("Exception in create table " + tblOfNorvivexCo_v0.Name + " : " + strError, eReportResult.eRed);	
                }
            }

            // Runs for every v0 table, whether it existed already, gained columns or was just
            // created.
            strAddPKsScript = clsGenerateScript.GenerateAlterTableAddPKScript_FromSMO(tblOfNorvivexCo_v0);
            clsGeneralTools.ExecuteCommand(m_strConnectionString, strAddPKsScript, ref strError, "");
            // Only success adds a line; a non-empty strError here writes nothing to the list.
            if (strError.Length == 0)
            {
                AddReport("Add PKs of " + tblOfNorvivexCo_v0.Name + " is created successfully.", eReportResult.eGreen);
            }

            string strAddFKssScript;
            // Generated and run after the primary keys of the same table have been applied.
            strAddFKssScript = clsGenerateScript.GenerateAlterTableAddFKScript_FromSMO(tblOfNorvivexCo_v0);

            clsGeneralTools.ExecuteCommand(m_strConnectionString, strAddFKssScript, ref strError, "");
            // As with the primary-key step, only success is reported.
            if (strError.Length == 0)
            {
                AddReport("Add FKs of " + tblOfNorvivexCo_v0.Name + " is created successfully.", eReportResult.eGreen);
            }
        }

        /// <summary>
        /// Copies city names from the v0 tblIMS_City into the current table when no current row
        /// matches them. Each new row gets the next iCd after the current maximum. Names already
        /// present in the current table are not inserted again.
        /// </summary>
        private void GetCityTable()
        {
            string strError = ""; 

            // get table
            string strConnectionString4v0 = m_strConnectionString.Replace("NorvivexCo", "NorvivexCo_v0");
            clsNorvivexFramWork tf = new clsNorvivexFramWork(m_strConnectionString);
            clsNorvivexFramWork tfv0 = new clsNorvivexFramWork(strConnectionString4v0);

            DataSet dsCity = new DataSet();

            // The whole v0 table is read into memory. SqlDataAdapter.Fill opens and closes the
            // connection itself when the adapter was given a connection string.
            SqlDataAdapter sqlTable = new SqlDataAdapter("select * from [dbo].[tblIMS_City]", strConnectionString4v0);
            sqlTable.Fill(dsCity); 
            
            strError = "";

            clsGenerateScript gs = new clsGenerateScript();
            string strInsert = "";
            // The order here must match strValues below: the new iCd first, then the quoted chDes.
            string strFields = "iCd, chDes";
            string strValues = ""; 

            // get max id in current table
            int iMaxiCd = 0;

            if (strError.Length == 0)
            {
                for(int iCurRow=0; iCurRow<dsCity.Tables[0].Rows.Count; iCurRow++)
                {
                    // The detail bar's maximum is the last row index. Example: four rows give a
                    // maximum of 3, so row 0 shows the bar and row 3 hides it; a single row gives
                    // 0 and keeps the bar hidden.
                    SetProgress(this.progressBarDetail, iCurRow, dsCity.Tables[0].Rows.Count - 1);

                    DataSet dsCurrentCity = new DataSet();

                    // The existence test uses LIKE with the v0 description as the pattern. A
                    // description containing % or _ is therefore treated as a wildcard pattern and
                    // can match other current names; case follows the column's collation.
                    SqlDataAdapter sqlCurrentTable = new SqlDataAdapter("select * from [dbo].[tblIMS_City] where chDes like @chDes", m_strConnectionString);
                    sqlCurrentTable.SelectCommand.Parameters.AddWithValue("@chDes", dsCity.Tables[0].Rows[iCurRow]["chDes"].ToString());
                    sqlCurrentTable.Fill(dsCurrentCity); 
            
                    strError = "";

                    if (strError.Length == 0)
                    {
                        // Inserts only when no current row matched.
                        if (dsCurrentCity.Tables[0].Rows.Count == 0)
                        {
                            // load data
                            DataSet dsMaxiCd = new DataSet();

                            // The maximum is read again for every insert, so each new row sees the
                            // one inserted just before it. Example: a current maximum of 41 gives
                            // 42 to the first new city and 43 to the second.
                            SqlDataAdapter sqlMaxiCd = new SqlDataAdapter("select max(iCd) from [dbo].[tblIMS_City]", m_strConnectionString);
                            sqlMaxiCd.Fill(dsMaxiCd);

                            strError = "";

                            if (strError.Length == 0)
                            {
                                // MAX over an empty table returns NULL, which becomes 0 here, so
                                // the first id is 1.
                                iMaxiCd = Convert.IsDBNull(dsMaxiCd.Tables[0].Rows[0][0]) ? 0 : Convert.ToInt32(dsMaxiCd.Tables[0].Rows[0][0].ToString());
                                iMaxiCd++; 

                                // Single quotes are doubled to keep the literal valid: a value
                                // like it's becomes 'it''s'.
                                strValues = iMaxiCd.ToString() + ", '" + dsCity.Tables[0].Rows[iCurRow]["chDes"].ToString().Replace("'", "''") + "'";  

                                strInsert = clsGenerateScript.GenerateInsertCommand("[dbo].[tblIMS_City]", strFields, strValues);

                                clsGeneralTools.ExecuteCommand(m_strConnectionString, strInsert, ref strError, "");
                                if (strError.Length != 0)
                                {
                                    // The failure line includes the whole statement text, so the
                                    // values that failed can be seen.
                                    AddReport("Exception in insert > " + strInsert + " : " + strError, eReportResult.eRed);	
                                }
                                else
                                {
                                    AddReport("Insert to tblIMS_City successfully.", eReportResult.eGreen);	
                                }
                            }
                        }
                    }
                }

            }
            else
            {
                AddReport("Exception in Get tblIMS_City table : " + strError, eReportResult.eRed);
            }
        }

        /// <summary>
        /// Copies contact rows from the v0 tblIMS_CompanyPerson into the current table. Each kept
        /// row gets a new iId one above the current maximum. Its iCId reference is rewritten by
        /// finding the referenced v0 row's chName among current rows, and its iCityCd by finding
        /// the v0 city's chDes among current cities. The values string is then built column by
        /// column in the order of strFields and inserted. Rows whose chName and chPFName are both
        /// blank are skipped.
        /// </summary>
        private void GetCompanyPersonTable()
        {
            string strError = ""; 

            // get table
            string strConnectionString4v0 = m_strConnectionString.Replace("NorvivexCo", "NorvivexCo_v0");
            clsNorvivexFramWork tf = new clsNorvivexFramWork(m_strConnectionString);
            clsNorvivexFramWork tfv0 = new clsNorvivexFramWork(strConnectionString4v0);

            DataSet dsCompanyPerson = new DataSet();

            // Rows are read in iId order. A row whose iCId points to a lower v0 id therefore finds
            // that row already inserted when its chName is looked up in the current table.
            SqlDataAdapter sqlTable = new SqlDataAdapter("select * from [dbo].[tblIMS_CompanyPerson] order by iId", strConnectionString4v0);
            sqlTable.Fill(dsCompanyPerson); 
            
            strError = "";

            clsGenerateScript gs = new clsGenerateScript();
            string strInsert = "";
            // 32 columns. The values string must list them in exactly this order, which puts
            // iCityCd after chTel5 to chTel10 and puts chFax and chTel1 to chTel4 last.
            string strFields = "bDelete, iCustNo, iCustLevelCd, iUserId, iId, chName, chPFName, iCJobGroupCd, iCType, iPJobTitleCd, bC, iCId, iDate, chAtachFile, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10, iCityCd, chFax, chTel1, chTel2, chTel3, chTel4";
            string strValues = "";

            // get max id in current table
            int iMaxiId = 0;
            // Each branch below assigns both variables, which the compiler requires before they
            // are used in the values string.
            int iCityId, iCId;

            if (strError.Length == 0)
            {
                for(int iCurRow=0; iCurRow<dsCompanyPerson.Tables[0].Rows.Count; iCurRow++)
                {
                    // The bar is stepped before the blank-name check, so skipped rows still
                    // advance it.
                    SetProgress(this.progressBarDetail, iCurRow, dsCompanyPerson.Tables[0].Rows.Count - 1);

                    // DBNull.ToString gives an empty string, so a NULL name counts as blank; such
                    // a row uses no new id.
                    if (dsCompanyPerson.Tables[0].Rows[iCurRow]["chName"].ToString().Trim().Length == 0 &&
                        dsCompanyPerson.Tables[0].Rows[iCurRow]["chPFName"].ToString().Trim().Length == 0)
                        continue;  

                    // load data
                    DataSet dsMaxiCd = new DataSet();

                    // Read per row, so consecutive inserts get consecutive ids.
                    SqlDataAdapter sqlMaxiCd = new SqlDataAdapter("select max(iId) from [dbo].[tblIMS_CompanyPerson]", m_strConnectionString);
                    sqlMaxiCd.Fill(dsMaxiCd);

                    strError = "";

                    if (strError.Length == 0)
                    {
                        // A NULL maximum from an empty table yields 0, so the first copied row
                        // gets iId 1.
                        iMaxiId = Convert.IsDBNull(dsMaxiCd.Tables[0].Rows[0][0]) ? 0 : Convert.ToInt32(dsMaxiCd.Tables[0].Rows[0][0].ToString());
                        iMaxiId++;

                        // A NULL or "0" iCId means no reference and is stored as 0.
                        if (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iCId"]) || 
                            dsCompanyPerson.Tables[0].Rows[iCurRow]["iCId"].ToString().Trim() == "0")
                        {
                            iCId = 0; 
                        }
                        else
                        {
                            // get new id of iCId
                            DataSet dsCById = new DataSet();
                            // Looks up the referenced row in v0 by its old id, which is placed as
                            // text into the query.
                            SqlDataAdapter sqlCById = 
                                new SqlDataAdapter("select * from [dbo].[tblIMS_CompanyPerson] where iId = " + 
                                dsCompanyPerson.Tables[0].Rows[iCurRow]["iCId"].ToString().Trim(), 
                                strConnectionString4v0);
                            sqlCById.Fill(dsCById);
                            strError = "";
                            if (strError.Length == 0)
                            {
                                // A reference to a row missing from v0 becomes 0.
                                if (dsCById.Tables[0].Rows.Count == 0)
                                {
                                    iCId = 0; 
                                }
                                else
                                {
                                    // Get new id from current table
                                    DataSet dsNewId = new DataSet();
                                    // Matches on the trimmed name with =, with case handled by the
                                    // column's collation. When several current rows share the
                                    // name, the first one returned wins.
                                    SqlDataAdapter sqlNewId = 
                                        new SqlDataAdapter("select * from [dbo].[tblIMS_CompanyPerson] where chName = @chName", 
                                        m_strConnectionString);
                                    sqlNewId.SelectCommand.Parameters.AddWithValue("@chName", dsCById.Tables[0].Rows[0]["chName"].ToString().Trim());
                                    sqlNewId.Fill(dsNewId);
                                    strError = "";
                                    if (strError.Length == 0)
                                    {
                                        if (dsNewId.Tables[0].Rows.Count == 0)
                                        {
                                            iCId = 0; 
                                        }
                                        else
                                        {
                                            // The new reference is that current row's iId.
                                            // Example: a v0 row with iCId 7, where v0 row 7 is
                                            // named X, takes the iId of the current row named X.
                                            iCId = Convert.ToInt32(dsNewId.Tables[0].Rows[0]["iId"].ToString().Trim());
                                        }
                                    }
                                    else
                                    {
                                        iCId = 0; 
                                    }
                                }
                            }
                            else
                            {
                                iCId = 0; 
                            }
                        }

                        // No city is stored as -1, while no iCId reference above is stored as 0.
                        if (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iCityCd"]))
                        {
                            iCityId = -1; 
                        }
                        else
                        {
                            // get new id of iCityCd
                            DataSet dsCityById = new DataSet();
                            SqlDataAdapter sqlCityById = 
                                new SqlDataAdapter("select * from [dbo].[tblIMS_City] where iCd = " + 
                                                    dsCompanyPerson.Tables[0].Rows[iCurRow]["iCityCd"].ToString().Trim(), 
                                                    strConnectionString4v0);
                            sqlCityById.Fill(dsCityById);
                            strError = "";
                            if (strError.Length == 0)
                            {
                                if (dsCityById.Tables[0].Rows.Count == 0)
                                {
                                    iCityId = -1; 
                                }
                                else
                                {
                                    // Get new id from current table
                                    DataSet dsNewId = new DataSet();
                                    // Unlike GetCityTable, which tests with LIKE, this match uses
                                    // = on the trimmed description.
                                    SqlDataAdapter sqlNewId = 
                                        new SqlDataAdapter("select * from [dbo].[tblIMS_City] where chDes = @chDes", 
                                        m_strConnectionString);
                                    sqlNewId.SelectCommand.Parameters.AddWithValue("@chDes", dsCityById.Tables[0].Rows[0]["chDes"].ToString().Trim());
                                    sqlNewId.Fill(dsNewId);
                                    strError = "";
                                    if (strError.Length == 0)
                                    {
                                        if (dsNewId.Tables[0].Rows.Count == 0)
                                        {
                                            iCityId = -1; 
                                        }
                                        else
                                        {
                                            // Reads the first column by position rather than by
                                            // name, so it yields iCd only while iCd is the first
                                            // column of the current tblIMS_City.
                                            iCityId = Convert.ToInt32(dsNewId.Tables[0].Rows[0][0].ToString().Trim());
                                        }
                                    }
                                    else
                                    {
                                        iCityId = -1; 
                                    }
                                }
                            }
                            else
                            {
                                iCityId = -1; 
                            }
                        }

                        // create values
                        strValues = (dsCompanyPerson.Tables[0].Rows[iCurRow]["bDelete"].ToString().Trim() == "1" ? "1": "0") + ", ";

                        // iCustNo
                        try
                        {
                            // Each value is wrapped in its own try because the DataRow string
                            // indexer throws when the v0 table lacks that column. The catch then
                            // writes a fallback and the insert still goes ahead. Numeric columns
                            // are copied as unquoted text, with NULL turned into -1.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iCustNo"]) ? "-1" : 
                                            dsCompanyPerson.Tables[0].Rows[iCurRow]["iCustNo"].ToString().Trim()) + ", "; 
                        }
                        catch
                        {
                            // The fallback for a missing iCustNo is the new iId rather than -1.
                            strValues += iMaxiId.ToString() + ", "; 
                        }

                        // iCustLevelCd
                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iCustLevelCd"]) ? "-1" : 
                                                        dsCompanyPerson.Tables[0].Rows[iCurRow]["iCustLevelCd"].ToString().Trim()) + ", "; 
                        }
                        catch
                        {
                            strValues += "-1, "; 
                        }

                        // iUserId
                        strValues += "1, "; 

                        // iId
                        strValues += iMaxiId.ToString() + ", "; 

                        // chName
                        try
                        {
                            // chName is quoted with its quotes doubled but, unlike the later text
                            // columns, it is not trimmed; a NULL becomes an empty string.
                            strValues += "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chName"].ToString().Replace("'", "''") + "', "; 
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        // chPFName
                        try
                        {
                            strValues += "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chPFName"].ToString().Replace("'", "''") + "', "; 
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        // iCJobGroupCd
                        strValues += "-1, "; 

                        // iCType
                        try
                        {
                            // Same pattern as iCustLevelCd: NULL becomes -1, and other values pass
                            // through as unquoted text.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iCType"]) ? "-1" : 
                                                            dsCompanyPerson.Tables[0].Rows[iCurRow]["iCType"].ToString().Trim()) + ", "; 
                        }
                        catch
                        {
                            strValues += "-1, "; 
                        }

                        // iPJobTitleCd
                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iPJobTitleCd"]) ? "-1" : 
                                                            dsCompanyPerson.Tables[0].Rows[iCurRow]["iPJobTitleCd"].ToString().Trim()) + ", "; 
                        }
                        catch
                        {
                            strValues += "-1, "; 
                        }

                        // bC
                        try
                        {
                            // Only a non-NULL value that converts to true gives 1. A value
                            // Convert.ToBoolean cannot read, such as the string "yes", throws and
                            // lands in the catch as 0.
                            strValues += (!Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["bC"]) && 
                                            Convert.ToBoolean(dsCompanyPerson.Tables[0].Rows[iCurRow]["bC"]) ? "1" : "0") + ", ";
                        }
                        catch
                        {
                            strValues += "0, "; 
                        }

                        // iCId
                        try
                        {
                            // iCId was resolved above; 0 means no reference.
                            strValues += iCId.ToString() + ", "; 
                        }
                        catch
                        {
                            strValues += "0, "; 
                        }

                        // iDate
                        try
                        {
                            // iDate is copied as unquoted text, with NULL as 0.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["iDate"]) ? "0" : 
                                                            dsCompanyPerson.Tables[0].Rows[iCurRow]["iDate"].ToString().Trim()) + ", "; 
                        }
                        catch
                        {
                            strValues += "0, "; 
                        }

                        try
                        {
                            // The optional text columns from here on share one rule. NULL becomes
                            // an empty string literal rather than SQL NULL; anything else is
                            // trimmed, has its quotes doubled and is wrapped in quotes.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chAtachFile"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chAtachFile"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chMobile"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chMobile"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chE_Mail"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chE_Mail"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chWeb_Page"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chWeb_Page"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chPostalCode"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chPostalCode"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chAddress"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chAddress"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chNote"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chNote"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            // chTel5 to chTel10 come here, ahead of iCityCd, to follow the order
                            // of strFields.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel5"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel5"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel6"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel6"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel7"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel7"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel8"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel8"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel9"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel9"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel10"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel10"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        // iCityId is the remapped city id, or -1 when none was found; this is the
                        // 27th value.
                        strValues += iCityId.ToString() + ", "; 

                        try
                        {
                            // chFax and chTel1 to chTel4 close the list.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chFax"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chFax"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel1"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel1"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel2"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel2"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel3"]) ? "''" : 
                                                            "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel3"].ToString().Trim().Replace("'", "''") + "'") + ", ";
                        }
                        catch
                        {
                            strValues += "'', "; 
                        }

                        try
                        {
                            // The last value gets no trailing comma.
                            strValues += (Convert.IsDBNull(dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel4"]) ? "''" : 
                                "'" + dsCompanyPerson.Tables[0].Rows[iCurRow]["chTel4"].ToString().Trim().Replace("'", "''") + "'");
                        }
                        catch
                        {
                            strValues += "''"; 
                        }

                        // strFields and strValues are passed as built, so they must hold the same
                        // number of entries in the same order.
                        strInsert = clsGenerateScript.GenerateInsertCommand("[dbo].[tblIMS_CompanyPerson]", strFields, strValues);

                        clsGeneralTools.ExecuteCommand(m_strConnectionString, strInsert, ref strError, "");
                        if (strError.Length != 0)
                        {
                            // A failed row is reported with its statement, and the loop continues
                            // with the next row.
                            AddReport("Exception in insert > " + strInsert + " : " + strError, eReportResult.eRed);	
                        }
                        else
                        {
                            AddReport("Insert to tblIMS_CompanyPerson successfully.", eReportResult.eGreen);	
                        }
                    }
                }

            }
            else
            {
                AddReport("Exception in Get tblIMS_CompanyPerson table : " + strError, eReportResult.eRed);
            }
        }

        /// <summary>
        /// Copies every row of the v0 SecurityCartable into the current table except those named
        /// blacklist or fax. There is no check for rows already present, so each run inserts the
        /// remaining rows again. Unlike the company-person copy, NULL text and numeric values are
        /// written here as SQL Null.
        /// </summary>
        private void GetSecurityCartableTable()
        {
            string strError = ""; 

            // get table
            string strConnectionString4v0 = m_strConnectionString.Replace("NorvivexCo", "NorvivexCo_v0");
            clsNorvivexFramWork tf = new clsNorvivexFramWork(m_strConnectionString);
            clsNorvivexFramWork tfv0 = new clsNorvivexFramWork(strConnectionString4v0);

            DataSet ds = new DataSet();

            SqlDataAdapter sqlTable = new SqlDataAdapter("select * from [dbo].[SecurityCartable]", strConnectionString4v0);
            sqlTable.Fill(ds); 
            
            strError = "";

            clsGenerateScript gs = new clsGenerateScript();
            string strInsert = "";
            // 18 columns, matched in order by the values built below.
            string strFields = "CartableName, CartableColor, DTMFCode, Comment, Editable, Virtual, Path, DelFiles, Query, Ctrl, DelLogs, creator, flgCartableMsg, TextCartableMsg, flgManagerMsg, TextManagerMsg, flgManagerEmail, TextManagerEmail";
            string strValues = "";

            if (strError.Length == 0)
            {
                for(int iCurRow=0; iCurRow<ds.Tables[0].Rows.Count; iCurRow++)
                {
                    // Stepped before the name filter, so skipped rows still move the bar.
                    SetProgress(this.progressBarDetail, iCurRow, ds.Tables[0].Rows.Count - 1);

                    // The name is trimmed and lower-cased first, so " Fax " and "BlackList" are
                    // skipped too.
                    if (ds.Tables[0].Rows[iCurRow]["CartableName"].ToString().Trim().ToLower() == "blacklist" ||
                        ds.Tables[0].Rows[iCurRow]["CartableName"].ToString().Trim().ToLower() == "fax")
                        continue;  

                    // CartableName
                    try
                    {
                        // Assigned with = rather than +=, which starts a fresh values string for
                        // each row; every later column appends to it.
                        strValues = (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["CartableName"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["CartableName"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // CartableColor
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["CartableColor"]) ? "Null" : 
                            "'" + ds.Tables[0].Rows[iCurRow]["CartableColor"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // DTMFCode
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["DTMFCode"]) ? "Null" : 
                            "'" + ds.Tables[0].Rows[iCurRow]["DTMFCode"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Comment
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Comment"]) ? "Null" : 
                            "'" + ds.Tables[0].Rows[iCurRow]["Comment"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Editable
                    try
                    {
                        // Editable, and creator further down, are copied as unquoted text, so
                        // their values must already be valid SQL literals.
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Editable"]) ? "Null" : 
                                        ds.Tables[0].Rows[iCurRow]["Editable"].ToString().Trim()) + ", "; ; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Virtual
                    try
                    {
                        // Bit-like columns are written as 1 or 0, with NULL kept as Null.
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Virtual"]) ? "Null" :
                                        (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["Virtual"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Path
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Path"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["Path"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // DelFiles
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["DelFiles"]) ? "Null" : 
                                            (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["DelFiles"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Query
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Query"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["Query"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // Ctrl
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["Ctrl"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["Ctrl"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // DelLogs
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["DelLogs"]) ? "Null" :
                                        (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["DelLogs"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // creator
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["creator"]) ? "Null" : 
                                        ds.Tables[0].Rows[iCurRow]["creator"].ToString().Trim()) + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // flgCartableMsg
                    try
                    {
                        // The three flg columns differ: NULL, or a value that cannot be read as a
                        // boolean, becomes 0 instead of Null.
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["flgCartableMsg"]) ? "0" :
                                        (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["flgCartableMsg"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "0, "; 
                    }

                    // TextCartableMsg
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["TextCartableMsg"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["TextCartableMsg"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // flgManagerMsg
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["flgManagerMsg"]) ? "0" :
                                        (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["flgManagerMsg"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "0, "; 
                    }

                    // TextManagerMsg
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["TextManagerMsg"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["TextManagerMsg"].ToString().Trim().Replace("'", "''") + "'") + ", "; 
                    }
                    catch
                    {
                        strValues += "Null, "; 
                    }

                    // flgManagerEmail
                    try
                    {
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["flgManagerEmail"]) ? "0" :
                                        (Convert.ToBoolean(ds.Tables[0].Rows[iCurRow]["flgManagerEmail"]) ? "1": "0")) + ", "; 
                    }
                    catch
                    {
                        strValues += "0, "; 
                    }

                    // TextManagerEmail
                    try
                    {
                        // This is the last value, so it gets no trailing comma.
                        strValues += (Convert.IsDBNull(ds.Tables[0].Rows[iCurRow]["TextManagerEmail"]) ? "Null" : 
                                        "'" + ds.Tables[0].Rows[iCurRow]["TextManagerEmail"].ToString().Trim().Replace("'", "''") + "'"); 
                    }
                    catch
                    {
                        strValues += "Null"; 
                    }

                    strInsert = clsGenerateScript.GenerateInsertCommand("[dbo].[SecurityCartable]", strFields, strValues);

                    clsGeneralTools.ExecuteCommand(m_strConnectionString, strInsert, ref strError, "");
                    // Errors are reported per row, and the loop carries on with the next row.
                    if (strError.Length != 0)
                    {
                        AddReport("Exception in insert > " + strInsert + " : " + strError, eReportResult.eRed);	
                    }
                    else
                    {
                        AddReport("Insert to SecurityCartable successfully.", eReportResult.eGreen);	
                    }
                }

            }
            else
            {
                AddReport("Exception in Get SecurityCartable table : " + strError, eReportResult.eRed);
            }
        }

        #endregion

        #region event handlers

        private void frmReporter_Load(object sender, System.EventArgs e)
        {
            // The worker starts after Load rather than from the constructor because Control.Invoke
            // needs the window handle; it is started from the message loop once Load has returned,
            // since under Mono Load can fire before the handle's owning thread is recorded, and an
            // Invoke then runs on the worker itself. Every report and progress call on the worker
            // goes through Invoke. Threads are foreground by default, so the process keeps running
            // until the worker returns.
            m_thReversion = new Thread(new ThreadStart(this.ReversionFunc)); 
            BeginInvoke(new MethodInvoker(m_thReversion.Start)); 
        }

        /// <summary>
        /// The button becomes visible only at the end of ReversionFunc, so this handler cannot be
        /// reached while the conversion is running.
        /// </summary>
        private void btnClose_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        #endregion

        #region Windows Form Designer generated code

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        /// <summary>
        /// Shows progress inside one step: the table search in CompareColumn or the row loop of a
        /// copy method.
        /// </summary>
        private System.Windows.Forms.ProgressBar progressBarDetail;
        private System.Windows.Forms.ListView lvReporter;
        private System.Windows.Forms.ColumnHeader cHeader0;
        /// <summary>
        /// Owned by components, so Dispose releases it; its image order must track eReportResult.
        /// </summary>
        private System.Windows.Forms.ImageList imageList1;
        /// <summary>
        /// Shows the overall steps of Convert0To1.
        /// </summary>
        private System.Windows.Forms.ProgressBar progressBarGeneral;
        private System.Windows.Forms.Panel panel1;
        /// <summary>
        /// Created hidden; SetEnable reveals it when the worker ends.
        /// </summary>
        private System.Windows.Forms.Button btnClose;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
		{
			// Only a managed dispose releases the container, which holds imageList1 because the
			// designer created it with this.components.
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			// The base Form disposes the child controls and the window handle.
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmReporter));
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.lvReporter = new System.Windows.Forms.ListView();
			this.cHeader0 = new System.Windows.Forms.ColumnHeader();
			this.imageList1 = new System.Windows.Forms.ImageList(this.components);
			this.progressBarDetail = new System.Windows.Forms.ProgressBar();
			this.progressBarGeneral = new System.Windows.Forms.ProgressBar();
			this.panel1 = new System.Windows.Forms.Panel();
			this.btnClose = new System.Windows.Forms.Button();
			this.tableLayoutPanel1.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.ColumnCount = 3;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tableLayoutPanel1.Controls.Add(this.lvReporter, 1, 1);
			this.tableLayoutPanel1.Controls.Add(this.progressBarDetail, 1, 3);
			this.tableLayoutPanel1.Controls.Add(this.progressBarGeneral, 1, 4);
			this.tableLayoutPanel1.Controls.Add(this.panel1, 1, 5);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.tableLayoutPanel1.RowCount = 7;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 11F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 11F));
			this.tableLayoutPanel1.Size = new System.Drawing.Size(695, 336);
			this.tableLayoutPanel1.TabIndex = 0;
			// 
			// lvReporter
			// 
			this.lvReporter.AutoArrange = false;
			this.lvReporter.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																						 this.cHeader0});
			this.lvReporter.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lvReporter.FullRowSelect = true;
			this.lvReporter.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this.lvReporter.Location = new System.Drawing.Point(23, 23);
			this.lvReporter.MultiSelect = false;
			this.lvReporter.Name = "lvReporter";
			this.lvReporter.Size = new System.Drawing.Size(649, 223);
			this.lvReporter.SmallImageList = this.imageList1;
			this.lvReporter.TabIndex = 1;
			this.lvReporter.UseCompatibleStateImageBehavior = false;
			this.lvReporter.View = System.Windows.Forms.View.Details;
			// 
			// cHeader0
			// 
			this.cHeader0.Text = "";
			this.cHeader0.Width = 1000;
			// 
			// imageList1
			// 
			this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
			this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
			this.imageList1.Images.SetKeyName(0, "Cancle.bmp");
			this.imageList1.Images.SetKeyName(1, "admiration.bmp");
			this.imageList1.Images.SetKeyName(2, "Ok-Green.bmp");
			// 
			// progressBarDetail
			// 
			this.progressBarDetail.Location = new System.Drawing.Point(23, 263);
			this.progressBarDetail.Name = "progressBarDetail";
			this.progressBarDetail.Size = new System.Drawing.Size(649, 12);
			this.progressBarDetail.TabIndex = 0;
			// 
			// progressBarGeneral
			// 
			this.progressBarGeneral.Location = new System.Drawing.Point(23, 281);
			this.progressBarGeneral.Name = "progressBarGeneral";
			this.progressBarGeneral.Size = new System.Drawing.Size(649, 12);
			this.progressBarGeneral.TabIndex = 2;
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.btnClose);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panel1.Location = new System.Drawing.Point(23, 299);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(649, 23);
			this.panel1.TabIndex = 3;
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(287, 0);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 0;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Visible = false;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// frmReporter
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(695, 336);
			this.ControlBox = false;
			this.Controls.Add(this.tableLayoutPanel1);
			this.Name = "frmReporter";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Load += new System.EventHandler(this.frmReporter_Load);
			this.tableLayoutPanel1.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
