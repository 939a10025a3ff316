/*
 * Static helpers read single rows from SQL Server tables through SqlDataAdapter, change them in
 * memory and hand them to Kaviani.GenerateSQL for writing back. Serial rows are marked as packed
 * into a parent serial or unpacked again. Financial rows keep a running credit and debit balance
 * per CPID. The two lookups turn a display name into a numeric value, either a single name or a
 * "first ، second" pair split on the Arabic comma. They return -100 whenever any step fails.
 */
using System;
using System.Collections.Generic;

namespace CommonClasses
{
    class CommonOperations
    {
        /// <summary>
        /// Fetches the serial's row, marks it as a box under the given parent and writes it back
        /// through UpdateDataRow. Rows[0] is read without a count check, so the serial is expected
        /// to exist. The method returns true whenever no exception escapes.
        /// </summary>
        public static bool PackSerial(string SerialNO, string ParentSerialNO)
        {
            TorriNia.Norvivex_StoreDataSet.tblSTORE_StoreSerialsDataTable Storeds = new global::TorriNia.Norvivex_StoreDataSet.tblSTORE_StoreSerialsDataTable();

            global::System.Data.SqlClient.SqlDataAdapter Storedadapter = new global::System.Data.SqlClient.SqlDataAdapter(
             "SELECT * FROM [tblSTORE_StoreSerials] WHERE [SerialNO] = @SerialNO"
             , TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);
            Storedadapter.SelectCommand.Parameters.AddWithValue("@SerialNO", SerialNO.ToString());
            
            Storedadapter.Fill(Storeds);

            // Only the first matching row is changed, even if several rows share the serial
            // number.
            Storeds.Rows[0].SetField("IsBox", true);
            Storeds.Rows[0].SetField("ParentSerialNO", ParentSerialNO);

            Kaviani.GenerateSQL.UpdateDataRow(Storeds.Rows[0], TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);

            return true;
        }

        /// <summary>
        /// Reverses PackSerial on the same row by clearing IsBox. The parent is stored as an empty
        /// string rather than DBNull.
        /// </summary>
        public static bool UnPackSerial(string SerialNO)
        {
            TorriNia.Norvivex_StoreDataSet.tblSTORE_StoreSerialsDataTable Storeds = new global::TorriNia.Norvivex_StoreDataSet.tblSTORE_StoreSerialsDataTable();

            global::System.Data.SqlClient.SqlDataAdapter Storedadapter = new global::System.Data.SqlClient.SqlDataAdapter(
             "SELECT * FROM [tblSTORE_StoreSerials] WHERE [SerialNO] = @SerialNO"
             , TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);
            Storedadapter.SelectCommand.Parameters.AddWithValue("@SerialNO", SerialNO.ToString());

            Storedadapter.Fill(Storeds);

            Storeds.Rows[0].SetField("IsBox", false);
            Storeds.Rows[0].SetField("ParentSerialNO", "");

            Kaviani.GenerateSQL.UpdateDataRow(Storeds.Rows[0], TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);

            return true;
        }

        /// <summary>
        /// Adds the given debit and credit to the stored totals for CPID and then nets them, so at
        /// most one of TotalCred and TotalDebt is non-zero afterwards. The row is updated when one
        /// exists and inserted when none does.
        /// </summary>
        public static bool SaveFinancialCP(
            int CPID,
            string CPName,
            decimal Debtor,
            decimal Creditor
            )
        {
            TorriNia.Norvivex_StoreDataSet tl = new TorriNia.Norvivex_StoreDataSet();

            TorriNia.Norvivex_StoreDataSet.tblSTORE_FinancialCPDataTable StorFinDT = new global::TorriNia.Norvivex_StoreDataSet.tblSTORE_FinancialCPDataTable();
            // CPID is an int, so its text is digits with an optional minus sign.
            global::System.Data.SqlClient.SqlDataAdapter StorFinadapter = new global::System.Data.SqlClient.SqlDataAdapter(
                                         "SELECT * FROM [tblSTORE_FinancialCP] WHERE [CPID] = " + CPID.ToString(),
                                         TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);

            StorFinadapter.Fill(StorFinDT);
            TorriNia.Norvivex_StoreDataSet.tblSTORE_FinancialCPRow StorFinRow = null;

            // A new row is built from the schema of the separate dataset tl and starts with zero
            // totals. It is not added to StorFinDT.
            if (StorFinDT.Rows.Count == 0)
            {
                StorFinRow = (TorriNia.Norvivex_StoreDataSet.tblSTORE_FinancialCPRow)tl.tblSTORE_FinancialCP.NewRow();
                StorFinRow.TotalCred = 0;
                StorFinRow.TotalDebt = 0;
            }
            // Only a count of exactly 0 or 1 assigns StorFinRow, so the code below relies on CPID
            // matching at most one row.
            if (StorFinDT.Rows.Count == 1)
            {
                StorFinRow = (TorriNia.Norvivex_StoreDataSet.tblSTORE_FinancialCPRow)StorFinDT.Rows[0];
            }

            StorFinRow.CPID = CPID;
            StorFinRow.CPName = CPName; 
            StorFinRow.TotalCred = StorFinRow.TotalCred + Creditor;
            StorFinRow.TotalDebt = StorFinRow.TotalDebt + Debtor;

            // Netting example: stored credit 50 and debit 0, with Debtor 80 and Creditor 20, give
            // credit 70 and debit 80. The second branch then leaves debit 10 and credit 0. After
            // the first branch the debit is 0, so the second condition cannot also hold.
            if (StorFinRow.TotalCred >= StorFinRow.TotalDebt)
            {
                StorFinRow.TotalCred = StorFinRow.TotalCred - StorFinRow.TotalDebt;
                StorFinRow.TotalDebt = 0;
            }
            if (StorFinRow.TotalCred < StorFinRow.TotalDebt)
            {
                StorFinRow.TotalDebt = StorFinRow.TotalDebt - StorFinRow.TotalCred;
                StorFinRow.TotalCred = 0;
            }

            // The comment column is reset to empty on every save.
            StorFinRow.Comm = "";

            // The row count from the fill decides between update and insert. The same test that
            // chose the row also chooses the write.
            if (StorFinDT.Rows.Count == 1)
            {
                Kaviani.GenerateSQL.UpdateDataRow(StorFinRow, TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);
            }
            if (StorFinDT.Rows.Count == 0)
            {
                Kaviani.GenerateSQL.InsertDataRow(StorFinRow, TorriNia.Properties.Settings.Default.Norvivex_StoreConnectionString);
            }
            return true;
        }

        /// <summary>
        /// Looks up a row in tableName by one or two name fields and returns its second column as a
        /// decimal. For input "A ، B", fieldName1 must equal "A" and fieldName2 must equal "B".
        /// Plain "A" requires fieldName2 to be empty. No match, a null filter or a value that is
        /// not numeric gives -100.
        /// </summary>
        public static decimal GetCPID(string filter, string fieldName1, 
            string fieldName2, string tableName, string connectionString)
        {
            decimal CPID = -100;
            try
            {
                // The separator is space, Arabic comma, space, which is three characters long, so
                // the second part starts at IndexOf + 3. Only the first separator splits the text,
                // and any later one stays in filter2.
                if (filter.Contains(" ، ") == false)
                {
                    System.Data.DataTable CP = new global::System.Data.DataTable(tableName);
                    global::System.Data.SqlClient.SqlDataAdapter CPAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [" + tableName + "] WHERE ([" + fieldName1 +
                                 "] = @Filter1 AND [" + fieldName2 + "] = '')", connectionString);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@Filter1", filter);
                    CPAdp.Fill(CP);
                    // ItemArray[1] is the second column of the first matching row, whatever that
                    // column is called in tableName.
                    CPID = Convert.ToDecimal(CP.Rows[0].ItemArray[1]);
                }
                else
                {
                    string filter1 = filter, filter2 = filter;
                    filter1 = filter1.Remove(filter1.IndexOf(" ، "));
                    filter2 = filter2.Substring(filter2.IndexOf(" ، ") + 3);

                    System.Data.DataTable CP = new global::System.Data.DataTable(tableName);
                    global::System.Data.SqlClient.SqlDataAdapter CPAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [" + tableName + "] WHERE ([" + fieldName1 +
                                 "] = @Filter1 AND [" + fieldName2 + "] = @Filter2)", connectionString);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@Filter1", filter1);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@Filter2", filter2);
                    CPAdp.Fill(CP);
                    CPID = Convert.ToDecimal(CP.Rows[0].ItemArray[1]);

                }
            }
            catch { }
            return CPID;
        }

        /// <summary>
        /// Works in two stages against tblIMS_CompanyPerson. First it resolves qName to a requester
        /// among the people listed as iPId in tblIMS_Quarantine. Then it resolves cpName among the
        /// iCPId entries paired with that requester. The literal cpName "GetRequesterID" stops
        /// after the first stage and returns the requester's value instead.
        /// </summary>
        public static decimal GetCPIDQ(string cpName, string qName)
        {
            decimal CPID = -100;
            decimal RequesterID = -100;
			try
            {
                // Names are split on " ، " into chName and chPFName, just as in GetCPID. A name
                // without the separator must have an empty chPFName.
                if (qName.Contains(" ، ") == false)
                {
                    System.Data.DataTable Requester = new global::System.Data.DataTable();
                    global::System.Data.SqlClient.SqlDataAdapter RequesterAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [tblIMS_CompanyPerson] WHERE ([chName] = @QName AND [chPFName] = '') AND ([iId] IN " +
                        "(SELECT [iPId] FROM [tblIMS_Quarantine]))", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString);
                    RequesterAdp.SelectCommand.Parameters.AddWithValue("@QName", qName);
                    RequesterAdp.Fill(Requester);
                    RequesterID = Convert.ToDecimal(Requester.Rows[0].ItemArray[1]);
                }
                else
                {
                    string qName1 = qName, qName2 = qName;
                    qName1 = qName1.Remove(qName1.IndexOf(" ، "));
                    qName2 = qName2.Substring(qName2.IndexOf(" ، ") + 3);

                    System.Data.DataTable Requester = new global::System.Data.DataTable();
                    global::System.Data.SqlClient.SqlDataAdapter RequesterAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [tblIMS_CompanyPerson] WHERE ([chName] = @QName1 AND [chPFName] = @QName2"
                         + ") AND ([iId] IN (SELECT [iPId] FROM [tblIMS_Quarantine]))"
                        , TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString);
                    RequesterAdp.SelectCommand.Parameters.AddWithValue("@QName1", qName1);
                    RequesterAdp.SelectCommand.Parameters.AddWithValue("@QName2", qName2);
                    RequesterAdp.Fill(Requester);
                    RequesterID = Convert.ToDecimal(Requester.Rows[0].ItemArray[1]);
                }

                // The sentinel is compared before any splitting of cpName, so this exact string is
                // never looked up as a name.
                if (cpName == "GetRequesterID")
                    return RequesterID;

                if (cpName.Contains(" ، ") == false)
                {
                    System.Data.DataTable CP = new global::System.Data.DataTable();
                    // The requester value from the first stage is written into the subquery as
                    // text. This limits the candidates to rows paired with that requester in
                    // tblIMS_Quarantine.
                    global::System.Data.SqlClient.SqlDataAdapter CPAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [tblIMS_CompanyPerson] WHERE ([chName] = @CPName AND [chPFName] = '') AND (" +
                        "[iId] IN (SELECT [iCPId] FROM [tblIMS_Quarantine] WHERE [iPId] = " + RequesterID.ToString()
                        + "))", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@CPName", cpName);
                    CPAdp.Fill(CP);
                    // The second column of the first matching person row is the result.
                    CPID = Convert.ToDecimal(CP.Rows[0].ItemArray[1]);
                }

                else
                {
                    string cpName1 = cpName, cpName2 = cpName;
                    cpName1 = cpName1.Remove(cpName1.IndexOf(" ، "));
                    cpName2 = cpName2.Substring(cpName2.IndexOf(" ، ") + 3);

                    System.Data.DataTable CP = new global::System.Data.DataTable();
                    global::System.Data.SqlClient.SqlDataAdapter CPAdp = new global::System.Data.SqlClient.SqlDataAdapter(
                        "SELECT * FROM [tblIMS_CompanyPerson] WHERE ([chName] = @CPName1 AND [chPFName] = " +
                        "@CPName2) AND ([iId] IN (SELECT [iCPId] FROM [tblIMS_Quarantine]"
                        + " WHERE [iPId] = " + RequesterID.ToString() + "))"
                        , TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@CPName1", cpName1);
                    CPAdp.SelectCommand.Parameters.AddWithValue("@CPName2", cpName2);
                    CPAdp.Fill(CP);
                    CPID = Convert.ToDecimal(CP.Rows[0].ItemArray[1]);

                }
            }
            catch { }
                return CPID;
        }

        

    }
}
