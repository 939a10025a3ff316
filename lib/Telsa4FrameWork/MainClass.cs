using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.SqlClient;
using MSITelsaCoDBMng;

namespace Telsa4FrameWork
{
    /// <summary>
    /// The reads of the framework's metadata. A row of [SharedColumnTelsaFrameWork] says that the framework row
    /// RowPointer has, in the column ColumnPointer, the value ValuePointer (another framework row) or the text Data;
    /// a row without a column is a property of RowPointer (a table's or column's flags, a program's kind).
    /// </summary>
    public enum eCommandType
    {
        /// <summary>(row, column): the values of the row in that column; m_strId is the value row, m_strData the text.</summary>
        GetSharedColumnFirstValue,
        /// <summary>(value, column): the rows that have that value in that column; m_strId is the row.</summary>
        GetSharedColumnValue,
        /// <summary>(property, row): the property when the row has it.</summary>
        GetSharedTableFirstValue,
        /// <summary>(row, ""): every property of the row; m_strId is the property.</summary>
        GetSharedTableValue,
        /// <summary>(kind, ""): the rows that have the kind as a property, e.g. the helper programs JalroTro starts; m_strId is the row.</summary>
        TelsaFramework_ReadSubservice,
        /// <summary>(row, column): as GetSharedColumnFirstValue.</summary>
        TelsaFramework_RowByClm,
        eSelectListOfStrDataBySearchingOfStrData = TelsaFramework_ReadSubservice,
        eSelectStrDataByStrDataAndStrColumn = TelsaFramework_RowByClm,
    }

    public struct sTelsaFrameWorkInputs
    {
        public eCommandType m_eCommandType;
        public string m_strFirst;
        public string m_strSecond;

        public sTelsaFrameWorkInputs(eCommandType eCommand, string strFirst, string strSecond)
        {
            m_eCommandType = eCommand;
            m_strFirst = strFirst;
            m_strSecond = strSecond;
        }
    }

    public class MainClass
    {
        const string m_cSelect = "SELECT CAST([{0}] AS nvarchar(50)) AS Id, [Data] FROM [dbo].[SharedColumnTelsaFrameWork] WHERE ";
        SqlConnection m_Connection;

        public MainClass(string strConnectionString)
        {
            m_Connection = new SqlConnection(strConnectionString);
        }

        /// <summary>The rows each input reads, in the order of the inputs. oSender is not read.</summary>
        public List<clsSharedColumnTelsaFrameWork_CacheRow> MainFunc(Collection<sTelsaFrameWorkInputs> inputs, object oSender = null)
        {
            List<clsSharedColumnTelsaFrameWork_CacheRow> list = new List<clsSharedColumnTelsaFrameWork_CacheRow>();
            if (m_Connection.State != System.Data.ConnectionState.Open)
                m_Connection.Open();
            foreach (sTelsaFrameWorkInputs input in inputs)
            {
                string strSql;
                switch (input.m_eCommandType)
                {
                    case eCommandType.GetSharedColumnValue:
                        strSql = string.Format(m_cSelect, "RowPointer") + "[ValuePointer] = @First AND [ColumnPointer] = @Second"; break;
                    case eCommandType.GetSharedTableFirstValue:
                        strSql = string.Format(m_cSelect, "ValuePointer") + "[ValuePointer] = @First AND [RowPointer] = @Second AND [ColumnPointer] IS NULL"; break;
                    case eCommandType.GetSharedTableValue:
                        strSql = string.Format(m_cSelect, "ValuePointer") + "[RowPointer] = @First AND [ColumnPointer] IS NULL"; break;
                    case eCommandType.TelsaFramework_ReadSubservice:
                        strSql = string.Format(m_cSelect, "RowPointer") + "[ValuePointer] = @First AND [ColumnPointer] IS NULL"; break;
                    default:
                        strSql = string.Format(m_cSelect, "ValuePointer") + "[RowPointer] = @First AND [ColumnPointer] = @Second"; break;
                }
                using (SqlCommand cmd = new SqlCommand(strSql, m_Connection))
                {
                    cmd.Parameters.AddWithValue("@First", input.m_strFirst);
                    cmd.Parameters.AddWithValue("@Second", input.m_strSecond ?? "");
                    using (SqlDataReader reader = cmd.ExecuteReader())
                        while (reader.Read())
                            list.Add(new clsSharedColumnTelsaFrameWork_CacheRow { m_strId = reader["Id"].ToString(), m_strData = reader["Data"].ToString() });
                }
            }
            return list;
        }

        public void Close()
        {
            m_Connection.Close();
        }
    }
}
