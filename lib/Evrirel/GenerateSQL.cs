using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace Evrirel
{
    /// <summary>
    /// Commands built from a DataRow: the table's name and columns, one parameter per column holding the row's value.
    /// The commands have no connection; the caller runs them (039 through its transaction).
    /// </summary>
    public static class GenerateSQL
    {
        /// <summary>INSERT of every column but the identity (AutoIncrement) ones, which the server gives.</summary>
        public static SqlCommand CreateInsertCommand(DataRow row)
        {
            SqlCommand cmd = new SqlCommand();
            List<string> names = new List<string>();
            foreach (DataColumn col in row.Table.Columns)
            {
                if (col.AutoIncrement) continue;
                names.Add(col.ColumnName);
                cmd.Parameters.AddWithValue("@" + col.ColumnName, row[col]);
            }
            cmd.CommandText = "INSERT INTO [" + row.Table.TableName + "] ([" + string.Join("], [", names) + "]) VALUES (@" + string.Join(", @", names) + ")";
            return cmd;
        }

        /// <summary>UPDATE of every column but the primary key and identity ones, for the row's primary key.</summary>
        public static SqlCommand CreateUpdateCommand(DataRow row)
        {
            SqlCommand cmd = new SqlCommand();
            DataColumn[] keys = row.Table.PrimaryKey;
            List<string> sets = new List<string>();
            foreach (DataColumn col in row.Table.Columns)
            {
                if (col.AutoIncrement || keys.Contains(col)) continue;
                sets.Add("[" + col.ColumnName + "] = @" + col.ColumnName);
                cmd.Parameters.AddWithValue("@" + col.ColumnName, row[col]);
            }
            foreach (DataColumn col in keys)
                cmd.Parameters.AddWithValue("@Key_" + col.ColumnName, row[col]);
            cmd.CommandText = "UPDATE [" + row.Table.TableName + "] SET " + string.Join(", ", sets) + " WHERE " +
                string.Join(" AND ", keys.Select(c => "[" + c.ColumnName + "] = @Key_" + c.ColumnName));
            return cmd;
        }
    }
}
