/*
 * A window listing the packets the service reports, one row for each mode, subject, card jumper
 * and index. Each new packet replaces its key's row and goes to the top. Closing the window by
 * hand only hides it, so its rows are still there the next time it is shown.
 */
using System.Linq;
using System.Windows.Forms;
using LanriLio;

namespace TelsaHWClient
{
    /// <summary>
    /// The config the service keeps and the information it reports, one row a subject, card and
    /// index, the last value on top.
    /// </summary>
    public class frmShowConfig : Form
    {
        public enum eMode { eInformationMode, eConfigMode }

        public ListView lvConfig = new ListView();

        public frmShowConfig()
        {
            Text = "Config and information";
            ClientSize = new System.Drawing.Size(800, 400);
            lvConfig.Dock = DockStyle.Fill;
            lvConfig.View = View.Details;
            foreach (string strColumn in new[] { "Mode", "Subject", "Card", "Index", "Data", "Time" })
                lvConfig.Columns.Add(strColumn, strColumn == "Data" ? 350 : 90);
            Controls.Add(lvConfig);
        }

        public void ShowPacket(CMsgPacket packet, string strTime, eMode mode)
        {
            // The key is kept in each row's Tag: mode, subject name, card jumper and index joined
            // by '|'.
            string strKey = mode + "|" + packet.m_Subject.Name + "|" + packet.m_iCardJumper + "|" + packet.m_iIndexValue;
            ListViewItem item = lvConfig.Items.Cast<ListViewItem>().FirstOrDefault(i => (string)i.Tag == strKey);
            // Removing the old row and then inserting at index 0 keeps one row per key, with the
            // newest first.
            if (item != null)
                lvConfig.Items.Remove(item);
            // Each data item shows as name: value, using the value's name when it has one and the
            // raw value otherwise.
            string strData = string.Join(" | ", packet.m_listData.Select(d => d.m_strName + ": " + (d.m_strValueName.Length > 0 ? d.m_strValueName : d.m_strValue)));
            item = new ListViewItem(new[] { mode == eMode.eConfigMode ? "Config" : "Information", packet.m_Subject.Name, CGeneral.ConvertToHex(packet.m_iCardJumper), packet.m_iIndexValue.ToString(), strData, strTime }) { Tag = strKey };
            lvConfig.Items.Insert(0, item);
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // A close by the user is cancelled and the form is hidden; closes for any other reason
            // go ahead.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                Hide();
            }
            base.OnFormClosing(e);
        }
    }
}
