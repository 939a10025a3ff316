// Stand-in for Microsoft SQL Server (stubs/SqlServer): the catalogs (databases) of the server, one SQLite file each
// (<Name>.sqlite) in the data folder; CREATE/DROP DATABASE, sp_renamedb and BACKUP DATABASE act on those files.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace SqlServer
{
    public class clsCatalogManager
    {
        public string m_strFolder;
        public readonly object m_Lock = new object();
        const string EXT = ".sqlite";

        readonly List<clsSession> m_listSessions = new List<clsSession>();

        public void Enter(clsSession session) { lock (m_listSessions) m_listSessions.Add(session); }
        public void Leave(clsSession session) { lock (m_listSessions) m_listSessions.Remove(session); }

        /// <summary>Another session with an open transaction on this catalog file, or null.</summary>
        public clsSession TransactionOn(string strFile, clsSession self)
        {
            lock (m_listSessions) return m_listSessions.FirstOrDefault(x => x != self && x.InTransaction && x.CatalogFile == strFile);
        }

        public clsCatalogManager(string strFolder)
        {
            m_strFolder = Path.GetFullPath(strFolder);
            Directory.CreateDirectory(m_strFolder);
            if (PathOf("master") == null) Create("master");
        }

        /// <summary>The file of a catalog (names compare without case), or null when there is none.</summary>
        public string PathOf(string strName)
        {
            if (string.IsNullOrEmpty(strName) || strName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) return null;
            return Directory.GetFiles(m_strFolder, "*" + EXT)
                .FirstOrDefault(f => string.Equals(Path.GetFileNameWithoutExtension(f), strName, StringComparison.OrdinalIgnoreCase));
        }

        public List<string> Names()
        {
            return Directory.GetFiles(m_strFolder, "*" + EXT).Select(f => Path.GetFileNameWithoutExtension(f)).OrderBy(s => s).ToList();
        }

        public void Create(string strName)
        {
            lock (m_Lock)
            {
                if (PathOf(strName) != null) throw new clsSqlError(1801, "Database '" + strName + "' already exists. Choose a different database name.");
                if (strName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) throw new clsSqlError(102, "Incorrect syntax near '" + strName + "'.");
                using (clsSqlite db = new clsSqlite(Path.Combine(m_strFolder, strName + EXT)))
                    db.Execute("PRAGMA user_version = 1", null);
            }
        }

        public void Drop(string strName)
        {
            lock (m_Lock)
            {
                string strPath = PathOf(strName);
                // The file is deleted even while other sessions use the catalog. SQL Server
                // refuses to drop a database that is in use.
                if (strPath == null || string.Equals(strName, "master", StringComparison.OrdinalIgnoreCase))
                    throw new clsSqlError(3701, "Cannot drop the database '" + strName + "', because it does not exist or you do not have permission.");
                File.Delete(strPath);
                File.Delete(strPath + "-journal");
            }
        }

        public void Rename(string strOld, string strNew)
        {
            lock (m_Lock)
            {
                string strPath = PathOf(strOld);
                if (strPath == null) throw new clsSqlError(911, "Database '" + strOld + "' does not exist. Make sure that the name is entered correctly.");
                if (PathOf(strNew) != null) throw new clsSqlError(1801, "Database '" + strNew + "' already exists. Choose a different database name.");
                File.Move(strPath, Path.Combine(m_strFolder, strNew + EXT));
            }
        }

        /// <summary>BACKUP DATABASE: a consistent copy of the catalog in the file named.</summary>
        public void Backup(string strName, string strFile)
        {
            string strPath = PathOf(strName);
            if (strPath == null) throw new clsSqlError(911, "Database '" + strName + "' does not exist. Make sure that the name is entered correctly.");
            try
            {
                // An existing file is replaced by a SQLite copy. SQL Server by default appends a
                // new backup set, in its own backup format, to the media already in that file.
                if (File.Exists(strFile)) File.Delete(strFile);
                using (clsSqlite db = new clsSqlite(strPath))
                    db.Execute("VACUUM INTO " + clsTSqlTranslator.Lit(strFile), null);
            }
            catch (Exception ex)
            {
                throw new clsSqlError(3201, "Cannot open backup device '" + strFile + "'. " + ex.Message + " BACKUP DATABASE is terminating abnormally.");
            }
        }
    }

    /// <summary>An error reported to the client as SQL Server reports it (number, class 16).</summary>
    public class clsSqlError : Exception
    {
        public int m_iNumber;
        public byte m_bClass = 16;
        public clsSqlError(int iNumber, string strMessage) : base(strMessage) { m_iNumber = iNumber; }

        /// <summary>A SQLite error in SQL Server's words.</summary>
        public static clsSqlError From(string strMessage)
        {
            string m = strMessage ?? "";
            string strArg = m.IndexOf(':') >= 0 ? m.Substring(m.IndexOf(':') + 1).Trim() : "";
            if (m.StartsWith("no such table")) return new clsSqlError(208, "Invalid object name '" + strArg.Replace("main.", "") + "'.");
            if (m.StartsWith("no such column")) return new clsSqlError(207, "Invalid column name '" + strArg + "'.");
            if (m.StartsWith("UNIQUE constraint failed")) return new clsSqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key (" + strArg + ").");
            if (m.StartsWith("FOREIGN KEY constraint failed")) return new clsSqlError(547, "The statement conflicted with the FOREIGN KEY constraint.");
            if (m.StartsWith("NOT NULL constraint failed"))
            {
                string[] p = strArg.Split('.');
                return new clsSqlError(515, "Cannot insert the value NULL into column '" + p[p.Length - 1] + "', table '" + p[0] + "'; column does not allow nulls. INSERT fails.");
            }
            if (m.StartsWith("table ") && m.EndsWith("already exists"))
                return new clsSqlError(2714, "There is already an object named '" + m.Substring(6, m.Length - 21).Trim('"', ' ') + "' in the database.");
            if (m.Contains("syntax error")) return new clsSqlError(102, "Incorrect syntax: " + m);
            return new clsSqlError(50000, m);
        }
    }
}
