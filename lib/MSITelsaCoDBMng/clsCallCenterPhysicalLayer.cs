/*
 * Reads and writes the PBX link rows through clsDataBase with a 30-second command timeout.
 * GetTable copies every row into a clsRow. Update changes the port and computer of an existing id.
 * IfExistUpdateElseInsert tries that update first and inserts a new row only when the update
 * changed no row.
 */
using System.Collections.ObjectModel;
using System.Data;

namespace MSITelsaCoDBMng
{
    /// <summary>
    /// The PBX links of the call-centre layer, [dbo].[CallCenterPhysicalLayer]: port type "SerialPort" or
    /// "TcpIp", the port (COM name, or the PBX address for TCP) and the computer that reads the link.
    /// </summary>
    public class clsCallCenterPhysicalLayer
    {
        /// <summary>
        /// Each field holds the column's text. A NULL column becomes "" because DBNull's ToString
        /// returns an empty string.
        /// </summary>
        public class clsRow
        {
            public string m_strId = "";
            public string m_strType = "";
            public string m_strPort = "";
            public string m_strComputerName = "";
        }

        string m_strConnectionString = "";

        public clsCallCenterPhysicalLayer(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        public Collection<clsRow> GetTable()
        {
            Collection<clsRow> arrRow = new Collection<clsRow>();
            DataTable dt = clsDataBase.Fill(m_strConnectionString,
                "SELECT [TF_Id], [PortType], [Port], [ComputerName] FROM [dbo].[CallCenterPhysicalLayer]", 30);
            foreach (DataRow r in dt.Rows)
                arrRow.Add(new clsRow { m_strId = r["TF_Id"].ToString(), m_strType = r["PortType"].ToString(), m_strPort = r["Port"].ToString(), m_strComputerName = r["ComputerName"].ToString() });
            return arrRow;
        }

        /// <summary>
        /// True when at least one row with this id was changed. The port type is never changed
        /// here. A null port or computer name is written as NULL because clsDataBase sends null
        /// values as DBNull.
        /// </summary>
        public bool Update(string strId, string strPort, string strComputerName)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "UPDATE [dbo].[CallCenterPhysicalLayer] SET [Port] = @Port, [ComputerName] = @ComputerName WHERE [TF_Id] = @TF_Id",
                30, "@Port", strPort, "@ComputerName", strComputerName, "@TF_Id", strId) > 0;
        }

        public bool IfExistUpdateElseInsert(string strId, string strType, string strPort, string strComputerName)
        {
            // The || short-circuits, so the insert runs only when Update returns false. An id that
            // is already stored therefore keeps its original port type, and strType is used only
            // for new rows.
            return Update(strId, strPort, strComputerName) || clsDataBase.Execute(m_strConnectionString,
                "INSERT INTO [dbo].[CallCenterPhysicalLayer] ([TF_Id], [PortType], [Port], [ComputerName]) VALUES (@TF_Id, @PortType, @Port, @ComputerName)",
                30, "@TF_Id", strId, "@PortType", strType, "@Port", strPort, "@ComputerName", strComputerName) > 0;
        }
    }
}
