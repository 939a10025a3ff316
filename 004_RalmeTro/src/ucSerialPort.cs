/*
 * Edits one serial link. The constructor fills the controls from stored values, and the getters
 * return them as the numbers and text that clsFileSetting saves. The port list is rebuilt from a
 * server reply that arrives through OnSetPortList, which is requested each time the port box drops
 * down.
 */
using System;
using System.Windows.Forms;

namespace RalmeTro
{
    /// <summary>
    /// One serial link of 002 JalvoVex. Handshake, parity and stop bits are the codes 002 reads (the index of
    /// the item in each list); DTR and RTS are 1 or 0.
    /// </summary>
    public partial class ucSerialPort : UserControl
    {
        /// <summary>
        /// iHandShake and iStopBit must be 0 to 3 and iParity 0 to 4, because SelectedIndex throws
        /// for an index past its list; -1 leaves the list with no selection.
        /// </summary>
        public ucSerialPort(string strComputerName, bool bIsActive, string strRecordId, int iSequence, string strPortName, int iBaudRate, int iDataBit,
                            int iHandShake, int iParity, int iStopBit, int iDtr, int iRts)
        {
            InitializeComponent();
            this.Sequence = iSequence;
            this.RecordId = strRecordId;
            txtBoxComputer.Text = strComputerName;
            // Sets the port as plain text before any items exist, so it shows even though the list
            // is still empty.
            cmbPort.Text = strPortName;
            cmbBaudRate.Text = iBaudRate.ToString();
            cmbDataBit.Text = iDataBit.ToString();
            cmbHandShake.SelectedIndex = iHandShake;
            cmbParity.SelectedIndex = iParity;
            cmbStopBit.SelectedIndex = iStopBit;
            chBoxDtr.Checked = iDtr == 1;
            chBoxRts.Checked = iRts == 1;
            chBoxIsActive.Checked = bIsActive;
            // Set here because CheckedChanged does not fire when bIsActive is false and the box is
            // already unchecked.
            panel1.Enabled = chBoxIsActive.Checked;
        }

        public int Sequence { get; set; }
        public string RecordId { get; set; }

        public string GetComputerName() { return txtBoxComputer.Text; }
        public string GetPortName() { return cmbPort.Text; }
        public int GetIsActive() { return chBoxIsActive.Checked ? 1 : 0; }
        /// <summary>
        /// Non-numeric text gives 0 through ToInt; for example "96OO" is saved as 0.
        /// </summary>
        public int GetBaudRate() { return ToInt(cmbBaudRate.Text); }
        public int GetDataBit() { return ToInt(cmbDataBit.Text); }
        /// <summary>
        /// Returns -1 when nothing is selected, and that -1 is saved as it is.
        /// </summary>
        public int GetHandShake() { return cmbHandShake.SelectedIndex; }
        public int GetParity() { return cmbParity.SelectedIndex; }
        public int GetStopBit() { return cmbStopBit.SelectedIndex; }
        public int GetDtr() { return chBoxDtr.Checked ? 1 : 0; }
        public int GetRts() { return chBoxRts.Checked ? 1 : 0; }

        static int ToInt(string strValue)
        {
            int iValue;
            return int.TryParse(strValue, out iValue) ? iValue : 0;
        }

        /// <summary>
        /// The server's serial ports ("a|b", the answer to GetPorts?) become the port list; it comes on the TCP
        /// client's thread.
        /// </summary>
        public void OnSetPortList(string strList)
        {
            if (InvokeRequired)
            {
                // Queues the same call on the UI thread and returns; the list is changed only on
                // that second pass.
                BeginInvoke(new Action<string>(OnSetPortList), strList);
                return;
            }
            // Keeps the typed port so that clearing the items does not lose it; for example "COM3"
            // stays even if the new list lacks it.
            string strPort = cmbPort.Text;
            cmbPort.Items.Clear();
            // Empty entries are dropped, so "COM1||COM3" gives two items.
            cmbPort.Items.AddRange(strList.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries));
            cmbPort.Text = strPort;
        }

        private void cmbPort_DropDown(object sender, EventArgs e)
        {
            // Only sends the request; the reply comes later through OnSetPortList, so the list
            // that drops down now is the previous one.
            ucSetting.RaisedSendGetPort();
        }

        private void chBoxIsActive_CheckedChanged(object sender, EventArgs e)
        {
            panel1.Enabled = chBoxIsActive.Checked;
        }
    }
}
