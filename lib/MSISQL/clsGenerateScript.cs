// MSISQL.clsGenerateScript: the T-SQL script generators (missing from the first commit), written from their
// callers (037 JalroTro's backup, attach, rename and the column test that tells the vendor's own database).
// Names and paths are written into the text as the statements need them: bracketed names, N'' literals with
// their quotes doubled.
namespace MSISQL
{
    public partial class clsGenerateScript
    {
        static string Name(string strName) { return "[" + strName.Replace("]", "]]") + "]"; }

        static string Text(string strText) { return "N'" + strText.Replace("'", "''") + "'"; }

        /// <summary>A full backup of the database into strDirectory + strFileName + ".bak" (the database's name when no file name is given).</summary>
        public static string GenerateBackupDatabaseScript(string strDatabaseName, string strDirectory, string strFileName)
        {
            string strFile = strDirectory + (strFileName.Length == 0 ? strDatabaseName : strFileName) + ".bak";
            return "BACKUP DATABASE " + Name(strDatabaseName) + " TO DISK = " + Text(strFile) + " WITH INIT";
        }

        /// <summary>Attaches the database files strDirectory + name + ".MDF" and name + "_Log.LDF" under the database's name.</summary>
        public static string GenerateAttchDatabaseScript(string strDatabaseName, string strDirectory)
        {
            return "CREATE DATABASE " + Name(strDatabaseName) + " ON (FILENAME = " + Text(strDirectory + strDatabaseName + ".MDF") + "), (FILENAME = "
                + Text(strDirectory + strDatabaseName + "_Log.LDF") + ") FOR ATTACH";
        }

        public static string GenerateAlterDBSingleUser(string strDatabaseName)
        {
            return "ALTER DATABASE " + Name(strDatabaseName) + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE";
        }

        public static string GenerateAlterDBMultiUser(string strDatabaseName)
        {
            return "ALTER DATABASE " + Name(strDatabaseName) + " SET MULTI_USER WITH ROLLBACK IMMEDIATE";
        }

        public static string GenerateRenameDbScript(string strOldName, string strNewName)
        {
            return "EXEC sp_renamedb " + Text(strOldName) + ", " + Text(strNewName);
        }

        /// <summary>A query that returns one row when the table has the column, none otherwise.</summary>
        public static string GenerateExistanceColumnInTableScript(string strTableName, string strColumnName)
        {
            return "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = " + Text(strTableName) + " AND COLUMN_NAME = " + Text(strColumnName);
        }
    }
}
