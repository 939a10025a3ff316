/*
 * Settings page that lists the serial-port and TCP entries stored in the database, one tab each.
 * It lets the user add entries, save edits and reload entries from an XML file, and it sends text
 * commands through a static TCP client. The constructor only builds the two database helpers.
 * ucSetting_Load reads the database, creates the TCP client and calls LoadPage, which fills
 * m_arrSerialPort, m_arrTcp and their tab controls. Those two lists are the working set: Save
 * writes every listed control to the database and the config file, and Load from File replaces
 * them. Each entry is keyed by a record id plus a sequence number, and the same setting keys are
 * used for reading, inserting and updating.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Collections.ObjectModel;
using MSITelsaCoDBMng;
using MSISQL;
using BRIREVEL;


namespace RalmeTro
{
    public partial class ucSetting : UserControl
    {

        #region Variables

        /// <summary>
        /// Reads and writes the keyed per-record int and string values used throughout the page. It
        /// is built in the constructor from the connection string.
        /// </summary>
        public clsGeneralSetting m_GeneralSetting;
        /// <summary>
        /// Holds the physical-layer rows (id, type, port or IP, computer name), read by GetTable
        /// and written by IfExistUpdateElseInsert and Update.
        /// </summary>
        clsCallCenterPhysicalLayer m_CallCenterPhysicaLayer;

        public string m_strConnectionString = "";
        /// <summary>
        /// Set in ucSetting_Load from a stored setting and passed as the first argument when
        /// m_TcpClient is created.
        /// </summary>
        public string m_strJalroTroName = "";

        /// <summary>
        /// Kept in creation or load order; tabs are inserted at index 0, so the tab order is the
        /// reverse of this list.
        /// </summary>
        private List<ucSerialPort> m_arrSerialPort = new List<ucSerialPort>();  // to store all serial port objects


        private List<ucTcp> m_arrTcp = new List<ucTcp>();  // to store all tcp objects



        #region Event for Interface
        #region Delegate

        public delegate void SendGetPortsHandler();

        #endregion Delegate
        /// <summary>
        /// Static, so every ucSetting shares it; each constructor adds another OnSendGetPorts
        /// subscription, so one raise sends GetPorts? once per instance constructed.
        /// </summary>
        public static event ucSetting.SendGetPortsHandler m_eventSendGetPorts;
        #endregion
        /// <summary>
        /// Copies the delegate to a local before the null check, so a handler removed between the
        /// check and the call cannot leave it null.
        /// </summary>
        public static void RaisedSendGetPort()
        {
            ucSetting.SendGetPortsHandler pevent = ucSetting.m_eventSendGetPorts;
            if (pevent != null)
            {
                pevent();
            }
        }



        // TCP variables

        public static BRIREVEL.clsTcpClient m_TcpClient;

        #endregion Variables


        #region On Raise Events
        public static void OnSendGetPorts()
        {
            SendGetPorts();
        }

        /// <summary>
        /// Blocks the calling thread for about 1.6 seconds, 800 ms before and 800 ms after sending;
        /// from a button handler the UI does not respond meanwhile. m_TcpClient must already have
        /// been set by ucSetting_Load.
        /// </summary>
        static void SendTcpCommand(String strCommand)
        {
            Thread.Sleep(800);
            m_TcpClient.SendMsg(strCommand);
            Thread.Sleep(800);
        }

        /// <summary>
        /// Sent only after btnSave_Click finds that every database update succeeded.
        /// </summary>
        static void SendUpdateSetting()
        {
            SendTcpCommand("UpdateSetting!");
        }

        static void SendGetPorts()
        {
            SendTcpCommand("GetPorts?");
        }

        /// <summary>
        /// Receive handler attached in ucSetting_Load. A message containing PORTS: anywhere has
        /// every occurrence of that marker removed, and the rest is passed to each serial-port
        /// control; for example, PORTS:abc gives abc. Other messages are ignored.
        /// </summary>
        void m_TcpClient_Rec(string strMsg)
        {

            #region Update the Ports in All Combo Lists
            if (strMsg.Contains("PORTS:"))
            {
                for (int i = 0; i < m_arrSerialPort.Count; i++)
                {
                    m_arrSerialPort[i].OnSetPortList(strMsg.Replace("PORTS:", ""));
                }
            }
            #endregion
        }

        #endregion

        #region Load Page
        private void LoadPage()
        {
            Collection<clsCallCenterPhysicalLayer.clsRow> arrRow = new Collection<clsCallCenterPhysicalLayer.clsRow>();
            // The empty collection created above is replaced by the table returned here.
            arrRow = m_CallCenterPhysicaLayer.GetTable();
            // The same iSequence goes by ref to every read and is never reset, so whatever earlier
            // reads leave in it carries into later rows and controls.
            int iSequence = 0;
            for (int i = 0; i < arrRow.Count; i++)
            {
                // Only the exact type SerialPort builds a serial control; every other type,
                // including the TcpIp written by AdducTcpInSql, goes to the Tcp branch.
                if (arrRow[i].m_strType == "SerialPort")
                {
                    string strComputerName = arrRow[i].m_strComputerName;
                    string strPortName = arrRow[i].m_strPort;
                    int iIsActive = m_GeneralSetting.GetIntValue("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", arrRow[i].m_strId, ref iSequence);
                    int iBaudRate = m_GeneralSetting.GetIntValue("572be68c-e540-4f19-9555-ab310297a0b3", arrRow[i].m_strId, ref iSequence);
                    int iParity = m_GeneralSetting.GetIntValue("950939d4-da2b-41c0-9f68-56d6837cca45", arrRow[i].m_strId, ref iSequence);
                    int iDataBit = m_GeneralSetting.GetIntValue("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", arrRow[i].m_strId, ref iSequence);
                    int iStopBit = m_GeneralSetting.GetIntValue("77e505f8-b8c3-4306-89be-f0dfff67d649", arrRow[i].m_strId, ref iSequence);
                    int iHandShake = m_GeneralSetting.GetIntValue("67589098-c9a5-449d-a22f-c956f387dd2c", arrRow[i].m_strId, ref iSequence);
                    int iDtr = m_GeneralSetting.GetIntValue("99f02f49-500d-4d2b-9a03-88d272b7e8f4", arrRow[i].m_strId, ref iSequence);
                    int iRts = m_GeneralSetting.GetIntValue("464e5f23-b5ae-41f4-aa55-f6df71e8f149C", arrRow[i].m_strId, ref iSequence);

                    // Tab names number all rows, not just serial ones: rows Tcp then SerialPort
                    // give a tab named SerialPort2. Inserting at 0 keeps the designer's page last,
                    // and the Click handler treats that page as the add button.
                    tcSerialPort.TabPages.Insert(0, "SerialPort" + (i + 1).ToString());
                    // Here the record id comes before the sequence, while the ucTcp constructor
                    // takes the sequence first. IsActive is true only when the stored value is
                    // exactly 1.
                    ucSerialPort s = new ucSerialPort(strComputerName, iIsActive == 1, arrRow[i].m_strId, iSequence, strPortName, iBaudRate, iDataBit, iHandShake, iParity, iStopBit, iDtr, iRts);
                    tcSerialPort.TabPages[0].Controls.Add(s);
                    m_arrSerialPort.Add(s);
                    // Mono lays out an inserted page only when the selection changes.
                    tcSerialPort.SelectedIndex = -1;
                    tcSerialPort.SelectedIndex = 0;

                }
                else
                {
                    #region Tcp
                    string strComputerName = arrRow[i].m_strComputerName;
                    string strIP = arrRow[i].m_strPort;
                    int iIsActive = m_GeneralSetting.GetIntValue("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", arrRow[i].m_strId, ref iSequence);
                    // The port is stored as an int and turned into text for the ucTcp text box.
                    string strPort = m_GeneralSetting.GetIntValue("8550bf24-628a-424e-b763-570ff662b617", arrRow[i].m_strId, ref iSequence).ToString();
                    string strPassword = m_GeneralSetting.GetStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", arrRow[i].m_strId, ref iSequence).ToString();


                    tcTcp.TabPages.Insert(0, "Tcp" + (i + 1).ToString());
                    ucTcp s = new ucTcp(strComputerName, iIsActive == 1, iSequence, arrRow[i].m_strId, strIP, strPort, strPassword);
                    tcTcp.TabPages[0].Controls.Add(s);
                    m_arrTcp.Add(s);
                    tcTcp.SelectedIndex = -1;
                    tcTcp.SelectedIndex = 0;


                    #endregion
                }
            }

        }
        #endregion


        #region Methods

       


        #region File
        string GetConfigFileTarget()
        {
            // Gives a Config folder beside the assembly: an assembly in folder X gives
            // X\Config\RalmeTro.xml. Save and Load from File both use it.
            return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(typeof(ucSetting).Assembly.Location), "Config", "RalmeTro.xml");
        }

        #endregion
        #endregion

        #region Constructors

        /// <summary>
        /// InitializeComponent runs first so the designer controls exist; only the helper objects
        /// are built here, and the database is first read in ucSetting_Load.
        /// </summary>
        public ucSetting(String strConnectionString)
        {
            InitializeComponent();
            m_strConnectionString = strConnectionString;
            m_GeneralSetting = new clsGeneralSetting(strConnectionString);
            m_CallCenterPhysicaLayer = new clsCallCenterPhysicalLayer(strConnectionString);
            ucSetting.m_eventSendGetPorts += new ucSetting.SendGetPortsHandler(OnSendGetPorts);
        }

        /// <summary>
        /// 023's settings dialog makes the page without arguments: it works on the suite's stored
        /// connection (011's Config file).
        /// </summary>
        public ucSetting() : this(new ZendeZa.clsXmlSearch().GetLastConnectionString())
        {
        }

        #endregion Constructors


        #region Load UI Form

        private void ucSetting_Load(object sender, EventArgs e)
        {
            // The database is read when the page is shown, not when it is made: 023's dialog makes it
            // with its other pages, and a failing connection is told here and keeps none of them shut.
            try
            {
                // Reads the string at sequence 1 for this key; tcSerialPort_Click and tcTcp_Click
                // read the same key as the default computer name for new entries.
                m_strJalroTroName = m_GeneralSetting.GetStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8" , 1);

                // Replaces the static client shared by all instances, so SendTcpCommand uses the
                // client from the most recent load.
                m_TcpClient = new BRIREVEL.clsTcpClient(m_strJalroTroName, 2023, "<tcp-password>", false);
                m_TcpClient.m_eventReceived += new BRIREVEL.clsTcpClient.RecHandler(m_TcpClient_Rec);
                // If any step above throws, the message box shows the error and the remaining rows
                // are not added; tabs already added stay.
                LoadPage();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        
        #endregion

        #region Event for SerialPort keyword
        private void tcSerialPort_Click(object sender, EventArgs e)
        {
            // An entry is added only when the last tab, the designer's icon page, is selected.
            // AdducSerialPortInUI then selects tab 0, so further clicks on the new page add
            // nothing.
            if (tcSerialPort.SelectedIndex == tcSerialPort.TabPages.Count - 1)
            {
                string strComputerName = m_GeneralSetting.GetStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", 1);
                // The new entry takes the sequence that GetLastSequence returns for this key and a
                // new GUID as record id; the other numbers are the defaults shown in the new
                // control.
                int iLastSequence = m_GeneralSetting.GetLastSequence("572be68c-e540-4f19-9555-ab310297a0b3");
                ucSerialPort s = new ucSerialPort(strComputerName, true, clsGeneralTools.CreateGuid(), iLastSequence, "", 19200, 8, 2, 2, 1, 1, 1);
                m_arrSerialPort.Add(s);

                #region Update UI

                AdducSerialPortInUI(s);
                #endregion


                // Written at once with the insert-or-update form; Save only calls the Update form.
                AdducSerialPortInSql(s);
            }
        }

        private void AdducSerialPortInUI(ucSerialPort s)
        {
            // The title has no number, unlike tabs made by LoadPage. Setting SelectedIndex to -1
            // and then 0 forces a selection change, as LoadPage does.
            tcSerialPort.TabPages.Insert(0, "SerialPort");
            tcSerialPort.TabPages[0].Controls.Add(s);
            tcSerialPort.SelectedIndex = -1;
            tcSerialPort.SelectedIndex = 0;
        }

        void ClearucSerialPortUI()
        {
            // Keeps only the last page, which is the designer's add page as long as every other
            // page was inserted at index 0.
            while (tcSerialPort.TabPages.Count > 1)
                tcSerialPort.TabPages.RemoveAt(0);
        }

        void AdducSerialPortInSql(ucSerialPort s)
        {

            #region Update SQL for Serial Port

            // Writes the values shown in the control, keyed by the control's record id and
            // sequence.
            m_CallCenterPhysicaLayer.IfExistUpdateElseInsert(s.RecordId, "SerialPort", s.GetPortName(), s.GetComputerName());
            // These keys must match the ones in LoadPage and btnSave_Click; changing one here
            // alone stops that value from being read back.
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", s.GetIsActive(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("572be68c-e540-4f19-9555-ab310297a0b3", s.GetBaudRate(), s.RecordId, s.Sequence);

            m_GeneralSetting.IfExistUpdateElseInsertIntValue("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", s.GetDataBit(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("67589098-c9a5-449d-a22f-c956f387dd2c", s.GetHandShake(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("950939d4-da2b-41c0-9f68-56d6837cca45", s.GetParity(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("77e505f8-b8c3-4306-89be-f0dfff67d649", s.GetStopBit(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("99f02f49-500d-4d2b-9a03-88d272b7e8f4", s.GetDtr(), s.RecordId, s.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("464e5f23-b5ae-41f4-aa55-f6df71e8f149C", s.GetRts(), s.RecordId, s.Sequence);
            #endregion
        }


        

        #endregion


        #region Event for Tcp keyword
        private void tcTcp_Click(object sender, EventArgs e)
        {
            // Same last-tab rule as tcSerialPort_Click.
            if (tcTcp.SelectedIndex == tcTcp.TabPages.Count - 1)
            {
                string strComputerName = m_GeneralSetting.GetStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", 1);

                int iLastSequence = m_GeneralSetting.GetLastSequence("8550bf24-628a-424e-b763-570ff662b617");
                // Built with an empty record id, which the next line replaces with a new GUID, and
                // an empty IP, which leaves the server box blank.
                ucTcp s = new ucTcp(strComputerName, true,  iLastSequence, "", "", "2300", "PCCSMDR");
                s.RecordId = clsGeneralTools.CreateGuid();
                m_arrTcp.Add(s);

                #region Update UI

                AdducTcpInUI(s);
                #endregion


                AdducTcpInSql(s);
            }
        }

        private void AdducTcpInUI(ucTcp t)
        {

            tcTcp.TabPages.Insert(0, "Tcp");
            tcTcp.TabPages[0].Controls.Add(t);
            tcTcp.SelectedIndex = -1;
            tcTcp.SelectedIndex = 0;
        }

        void ClearucTcpUI()
        {
            while (tcTcp.TabPages.Count > 1)
                tcTcp.TabPages.RemoveAt(0);
        }

        void AdducTcpInSql(ucTcp t)
        {
            #region Update SQL for Tcp

            // Written with type TcpIp, which LoadPage reads back as Tcp because the type is not
            // SerialPort. The server IP goes in the column that LoadPage reads as m_strPort.
            m_CallCenterPhysicaLayer.IfExistUpdateElseInsert(t.RecordId, "TcpIp", t.GetServerIP(), t.GetComputerName());
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", t.GetIsActive(), t.RecordId, t.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertIntValue("8550bf24-628a-424e-b763-570ff662b617", t.GetPort(), t.RecordId, t.Sequence);
            m_GeneralSetting.IfExistUpdateElseInsertStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", t.GetPassword(), t.RecordId, t.Sequence);

            
            #endregion
        }

        #endregion

        #region Save Settings

        private void btnSave_Click(object sender, EventArgs e)
        {

         #region AND'ing the Status: stays true only if every update succeeds
             Boolean bIsSuccess = true;
        #endregion


            #region Adding Data to SQL
            #region 1) TCP - Database
            for (int i = 0; i < m_arrTcp.Count; i++)
            {

                // &= on bool does not short-circuit, so every update still runs after one fails;
                // bIsSuccess only records whether any of them failed.
                bIsSuccess &= m_CallCenterPhysicaLayer.Update(m_arrTcp[i].RecordId, m_arrTcp[i].GetServerIP(), m_arrTcp[i].GetComputerName());

                bIsSuccess &= m_GeneralSetting.UpdateIntValue("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", m_arrTcp[i].GetIsActive(), m_arrTcp[i].RecordId, m_arrTcp[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("8550bf24-628a-424e-b763-570ff662b617", m_arrTcp[i].GetPort(), m_arrTcp[i].RecordId, m_arrTcp[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", m_arrTcp[i].GetPassword(), m_arrTcp[i].RecordId, m_arrTcp[i].Sequence);
            }
            // Shown if any TCP update failed; the serial-port updates still run.
            if (!bIsSuccess) MessageBox.Show("Error in TCP");
            #endregion
            #region 2) SERIAL PORT - Database
            for (int i = 0; i < m_arrSerialPort.Count; i++)
            {
                bIsSuccess &= m_CallCenterPhysicaLayer.Update(m_arrSerialPort[i].RecordId, m_arrSerialPort[i].GetPortName(), m_arrSerialPort[i].GetComputerName());
                if (!bIsSuccess)
                    MessageBox.Show("GetPortName GetComputerName");
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", m_arrSerialPort[i].GetIsActive(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("572be68c-e540-4f19-9555-ab310297a0b3", m_arrSerialPort[i].GetBaudRate(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", m_arrSerialPort[i].GetDataBit(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("77e505f8-b8c3-4306-89be-f0dfff67d649", m_arrSerialPort[i].GetStopBit(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("67589098-c9a5-449d-a22f-c956f387dd2c", m_arrSerialPort[i].GetHandShake(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("950939d4-da2b-41c0-9f68-56d6837cca45", m_arrSerialPort[i].GetParity(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("99f02f49-500d-4d2b-9a03-88d272b7e8f4", m_arrSerialPort[i].GetDtr(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
                bIsSuccess &= m_GeneralSetting.UpdateIntValue("464e5f23-b5ae-41f4-aa55-f6df71e8f149C", m_arrSerialPort[i].GetRts(), m_arrSerialPort[i].RecordId, m_arrSerialPort[i].Sequence);
            }
            #endregion            
            #endregion

            #region 3) File Creation
            // The file is written from the same two lists whether or not the database updates
            // succeeded.
            clsFileSetting.CreateSettingFile(GetConfigFileTarget(), m_arrSerialPort, m_arrTcp);
            #endregion

            #region Display Feeback
            // UpdateSetting! is sent only when every TCP and serial update returned true.
            if (bIsSuccess)
            {
                MessageBox.Show("Update successfully.");
                SendUpdateSetting();
            }
            else
            {
                MessageBox.Show("NorvivexCallCenter_Ph: Error in update.");
            }
            #endregion

        }

       
        #endregion

        #region Load from File
        /// <summary>
        /// Replaces the working set with the file's contents. The lists and tabs are cleared first
        /// so LoadSettingFile fills empty lists. Then each entry gets a tab and is written to the
        /// database with the insert-or-update calls. No database row is deleted here.
        /// </summary>
        private void btnLoadFromFile_Click(object sender, EventArgs e)
        {
            m_arrSerialPort.Clear();
            m_arrTcp.Clear();
            ClearucTcpUI();
            ClearucSerialPortUI();
            clsFileSetting.LoadSettingFile(GetConfigFileTarget(), ref m_arrSerialPort, ref m_arrTcp);

            #region Adding Data to SQL
            #region 1) SERIAL PORT - Database
            // Each tab is inserted at index 0, so the last entry from the file ends up as the
            // first tab.
            for (int i = 0; i < m_arrSerialPort.Count; i++)
            {
                AdducSerialPortInUI(m_arrSerialPort[i]);
                AdducSerialPortInSql(m_arrSerialPort[i]);
            }
            #endregion
            #region 2) TCP - Database
            for (int i = 0; i < m_arrTcp.Count; i++)
            {
               AdducTcpInUI(m_arrTcp[i]);
               AdducTcpInSql(m_arrTcp[i]);
               }
            #endregion
            #endregion

        }
        #endregion
    }
}
