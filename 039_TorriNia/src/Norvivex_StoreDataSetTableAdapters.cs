/*
 * A single generic adapter builds all its SQL from the DataTable's own schema on each call: the
 * table name, its PrimaryKey columns and its columns that are not auto-increment. Fill and Update
 * each build a fresh connection and SqlDataAdapter, which opens and closes the connection itself.
 * The empty subclasses at the end only fix T to one typed table, so that table's TableName decides
 * which server table is used.
 */
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace TorriNia.Norvivex_StoreDataSetTableAdapters
{
    /// <summary>
    /// The TableAdapter of one table of Norvivex_StoreDataSet, on the store connection: Fill reads the whole table, Update
    /// writes the table's added, changed and deleted rows by its primary key. A new row takes its identity back from the
    /// server, so it can be edited or deleted again before the next Fill.
    /// </summary>
    public class clsTableAdapter<T> : Component where T : DataTable
    {
        public bool ClearBeforeFill { get; set; } = true;

        SqlDataAdapter Adapter(DataTable dt)
        {
            SqlConnection cn = new SqlConnection(Properties.Settings.Default.Norvivex_StoreConnectionString);
            string strTable = "[" + dt.TableName + "]";
            DataColumn[] keys = dt.PrimaryKey;
            DataColumn[] cols = dt.Columns.Cast<DataColumn>().Where(c => !c.AutoIncrement).ToArray();
            // Key columns are matched against their original values, so a row whose key was edited
            // is still found by its old key; several key columns are joined with AND.
            string strKey = string.Join(" AND ", keys.Select(c => "[" + c.ColumnName + "] = @Original_" + c.ColumnName));
            SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM " + strTable, cn);
            da.InsertCommand = new SqlCommand("INSERT INTO " + strTable + " ([" + string.Join("], [", cols.Select(c => c.ColumnName)) + "]) VALUES (" +
                string.Join(", ", cols.Select(c => "@" + c.ColumnName)) + ")", cn);
            da.UpdateCommand = new SqlCommand("UPDATE " + strTable + " SET " + string.Join(", ", cols.Where(c => !keys.Contains(c)).Select(c => "[" + c.ColumnName + "] = @" + c.ColumnName)) +
                " WHERE " + strKey, cn);
            da.DeleteCommand = new SqlCommand("DELETE FROM " + strTable + " WHERE " + strKey, cn);
            DataColumn identity = dt.Columns.Cast<DataColumn>().FirstOrDefault(c => c.AutoIncrement);
            if (identity != null)
            {
                // SELECT * returns the whole new row, so the identity and any server-side defaults
                // are copied back into the DataRow.
                da.InsertCommand.CommandText += "; SELECT * FROM " + strTable + " WHERE [" + identity.ColumnName + "] = SCOPE_IDENTITY()";
                da.InsertCommand.UpdatedRowSource = UpdateRowSource.FirstReturnedRecord;
            }
            foreach (DataColumn c in cols)
            {
                da.InsertCommand.Parameters.Add(new SqlParameter { ParameterName = "@" + c.ColumnName, SourceColumn = c.ColumnName });
                if (!keys.Contains(c)) da.UpdateCommand.Parameters.Add(new SqlParameter { ParameterName = "@" + c.ColumnName, SourceColumn = c.ColumnName });
            }
            foreach (DataColumn c in keys)
            {
                da.UpdateCommand.Parameters.Add(new SqlParameter { ParameterName = "@Original_" + c.ColumnName, SourceColumn = c.ColumnName, SourceVersion = DataRowVersion.Original });
                da.DeleteCommand.Parameters.Add(new SqlParameter { ParameterName = "@Original_" + c.ColumnName, SourceColumn = c.ColumnName, SourceVersion = DataRowVersion.Original });
            }
            return da;
        }

        public int Fill(T dataTable)
        {
            if (ClearBeforeFill) dataTable.Clear();
            return Adapter(dataTable).Fill(dataTable);
        }

        public int Update(T dataTable)
        {
            // Returns the number of rows written; a changed or deleted row whose key no longer
            // matches any server row makes the adapter throw DBConcurrencyException.
            return Adapter(dataTable).Update(dataTable);
        }
    }

    public class tblSTORE_DynamicBankTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_DynamicBankDataTable> { }
    public class tblSTORE_DynamicCommentsTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_DynamicCommentsDataTable> { }
    public class tblSTORE_DynamicShelfTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_DynamicShelfDataTable> { }
    public class tblSTORE_DynamicStoresTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_DynamicStoresDataTable> { }
    public class tblSTORE_DynamicStoreOperatorTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_DynamicStoreOperatorDataTable> { }
    public class tblSTORE_FinancialTransactsTableAdapter : clsTableAdapter<Norvivex_StoreDataSet.tblSTORE_FinancialTransactsDataTable> { }
}
