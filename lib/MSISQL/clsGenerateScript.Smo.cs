// MSISQL.clsGenerateScript, the generators that 029 DallaNor calls: T-SQL scripts written from a table's SMO
// description (columns, primary key, foreign keys), and a plain INSERT.
using System.Collections.Generic;
using System.Linq;
using Microsoft.SqlServer.Management.Smo;

namespace MSISQL
{
    public partial class clsGenerateScript
    {
        /// <summary>[name] type [IDENTITY(1,1)] NULL|NOT NULL, as the column is declared.</summary>
        static string ColumnDefinition(Column col)
        {
            string strType = col.DataType.Name;
            if (col.DataType.MaximumLength != 0 && (strType.EndsWith("char") || strType.EndsWith("binary")))
                strType += "(" + (col.DataType.MaximumLength < 0 ? "max" : col.DataType.MaximumLength.ToString()) + ")";
            else if (strType == "decimal" || strType == "numeric")
                strType += "(" + col.DataType.NumericPrecision + ", " + col.DataType.NumericScale + ")";
            return "[" + col.Name + "] " + strType + (col.Identity ? " IDENTITY(1,1)" : "") + (col.Nullable ? " NULL" : " NOT NULL");
        }

        public static string GenerateAlterTableAddColumnScript_FromSMO(Column col, string strTableName)
        {
            return "ALTER TABLE [dbo].[" + strTableName + "] ADD " + ColumnDefinition(col);
        }

        public static string GenerateCreateTableScript_FromSMO(Table tbl, string strFileGroup)
        {
            return "CREATE TABLE [dbo].[" + tbl.Name + "] (" + string.Join(", ", tbl.Columns.Select(ColumnDefinition)) + ") ON [" + strFileGroup + "]";
        }

        /// <summary>The table's primary key as an ALTER TABLE ADD CONSTRAINT; "" when it has none.</summary>
        public static string GenerateAlterTableAddPKScript_FromSMO(Table tbl)
        {
            List<string> list = new List<string>();
            foreach (Index index in tbl.Indexes)
                if (index.IndexKeyType == IndexKeyType.DriPrimaryKey)
                    list.Add("ALTER TABLE [dbo].[" + tbl.Name + "] ADD CONSTRAINT [" + index.Name + "] PRIMARY KEY CLUSTERED ("
                        + string.Join(", ", index.IndexedColumns.Select(c => "[" + c.Name + "] ASC")) + ")");
            return string.Join("\r\n", list);
        }

        /// <summary>One ALTER TABLE ADD CONSTRAINT .. FOREIGN KEY per foreign key of the table; "" when it has none.</summary>
        public static string GenerateAlterTableAddFKScript_FromSMO(Table tbl)
        {
            return string.Join("\r\n", tbl.ForeignKeys.Select(fk => "ALTER TABLE [dbo].[" + tbl.Name + "] WITH CHECK ADD CONSTRAINT [" + fk.Name + "] FOREIGN KEY ("
                + string.Join(", ", fk.Columns.Select(c => "[" + c.Name + "]")) + ") REFERENCES [dbo].[" + fk.ReferencedTable + "] ("
                + string.Join(", ", fk.Columns.Select(c => "[" + c.ReferencedColumn + "]")) + ")"));
        }

        public static string GenerateInsertCommand(string strTableName, string strFields, string strValues)
        {
            return "INSERT INTO " + strTableName + " (" + strFields + ") VALUES (" + strValues + ")";
        }
    }
}
