/*
 * Hosts a main table and, when the main table names a detail table, a detail table below it in a
 * horizontal split that fills the parent. The constructor gives both tables the same connection
 * string and re-raises the main table's foreign-key button and cell clicks as this control's own
 * events, so a host subscribes here. AddControls builds the layout once and must run after the
 * main table's detail table id is set.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace TFUITable
{
    public delegate void m_delFKClick(List<clsInput> listInput);

    /// <summary>A tab's content: the table, and under it its detail table when the metadata names one.</summary>
    public class ucTableAndDetail : UserControl
    {
        public ucTable m_tblMain;
        public ucTable m_tblDetail;
        public int m_iRowPerPage = 50;
        public event m_delFKClick m_eventFKButtonClick;
        public event m_delFKClick m_eventFKCellClick;

        public ucTableAndDetail(string strConnectionString)
        {
            Dock = DockStyle.Fill;
            m_tblMain = new ucTable(strConnectionString);
            m_tblDetail = new ucTable(strConnectionString);
            // The null-conditional invoke turns a click with no subscriber into a no-op.
            m_tblMain.m_eventFKButtonClick += list => m_eventFKButtonClick?.Invoke(list);
            m_tblMain.m_eventFKCellClick += list => m_eventFKCellClick?.Invoke(list);
        }

        public void AddControls()
        {
            if (m_tblMain.m_strDetailTableId.Length == 0)
            {
                Controls.Add(m_tblMain);
                return;
            }
            SplitContainer split = new SplitContainer { Dock = DockStyle.Fill, Orientation = Orientation.Horizontal };
            split.Panel1.Controls.Add(m_tblMain);
            split.Panel2.Controls.Add(m_tblDetail);
            Controls.Add(split);
        }
    }
}
