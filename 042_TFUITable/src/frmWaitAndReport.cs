using System;
using System.Drawing;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>
    /// The progress of a long job (the Excel export): its title, a list of what it reports, each line green or red, and
    /// "Finished" at its end. The job runs on another thread: every call is passed to the window's own thread.
    /// </summary>
    public class frmWaitAndReport : Form
    {
        public enum eReport { eSuccess, eError }

        ListView m_ListView;

        public frmWaitAndReport()
        {
            m_ListView = new ListView { Dock = DockStyle.Fill, View = View.List, Name = "listViewReport" };
            Controls.Add(m_ListView);
            ClientSize = new Size(360, 240);
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            Font = new Font("Tahoma", 8.25F);
        }

        void OnOwnThread(Action act)
        {
            if (InvokeRequired) BeginInvoke(act);
            else act();
        }

        public void Start(string strTitle)
        {
            OnOwnThread(() => Text = strTitle);
        }

        public void Finish()
        {
            OnOwnThread(() => Text += " : Finished");
        }

        public void AddItemToListView(eReport report, string strText)
        {
            OnOwnThread(() => m_ListView.Items.Add(new ListViewItem(strText) { ForeColor = report == eReport.eSuccess ? Color.Green : Color.Red }));
        }
    }
}
