/*
 * Lists a table's columns as label and box pairs for searching or for viewing one row. The
 * constructor filters the columns, fills the boxes from the given row and keeps each box keyed by
 * its column. In search mode it adds a button that turns the filled boxes into a condition.
 * m_strSearch starts as the caller's condition, so closing without the button leaves it unchanged.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>
    /// A table's columns one under another. eSearch: a box per column; OK makes m_strSearch the WHERE condition of the
    /// filled boxes (text columns contain the text, the others equal it). eView: the values of one row, read only.
    /// </summary>
    public class frmRowDetail : Form
    {
        public enum eType { eSearch, eView }

        public string m_strSearch = "";
        string m_strTableName;
        List<clsColumn> m_listColumn;
        Dictionary<clsColumn, TextBox> m_dicBox = new Dictionary<clsColumn, TextBox>();

        public frmRowDetail(string strConnectionString, eType type, string strTableId, string strTableName, string strTableUIName,
            List<clsColumn> listColumn, DataRow row, string strSearch, string strCaption)
        {
            m_strTableName = strTableName;
            m_strSearch = strSearch;
            // A search leaves out foreign keys that show a target column; a view keeps every
            // column.
            m_listColumn = listColumn.Where(c => !c.m_bFk || c.m_FKShow == null || type == eType.eView).ToList();
            Text = strCaption.Length > 0 ? strCaption : strTableUIName;
            Font = new Font("Tahoma", 8.25F);
            RightToLeft = RightToLeft.Yes;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            TableLayoutPanel tbl = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true, Name = "tblColumns" };
            foreach (clsColumn col in m_listColumn)
            {
                TextBox box = new TextBox { Width = 220, Name = "txt" + col.m_strName, ReadOnly = type == eType.eView };
                // With no row, as in a search, or no matching column, the box stays empty;
                // Convert.ToString turns DBNull into "".
                if (row != null && row.Table.Columns.Contains(col.m_strName)) box.Text = Convert.ToString(row[col.m_strName]);
                tbl.Controls.Add(new Label { Text = col.m_strUIName, AutoSize = true });
                tbl.Controls.Add(box);
                m_dicBox[col] = box;
            }
            Controls.Add(tbl);
            if (type == eType.eSearch)
            {
                Button btnOK = new Button { Text = "جستجو", Dock = DockStyle.Bottom, Name = "btnOK" };
                btnOK.Click += btnOK_Click;
                Controls.Add(btnOK);
            }
            // Height is 60 plus 28 per column, capped at 600: 5 columns give 200, and 20 give 620,
            // capped to 600.
            ClientSize = new Size(420, Math.Min(600, 60 + 28 * m_listColumn.Count));
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            List<string> list = new List<string>();
            foreach (KeyValuePair<clsColumn, TextBox> p in m_dicBox.Where(p => p.Value.Text.Length > 0))
            {
                // Doubling quotes keeps the text inside the SQL literal: O'Neil becomes O''Neil.
                string strValue = p.Value.Text.Replace("'", "''");
                // For example, a text column Name holding ali gives [T].[Name] LIKE N'%ali%', and
                // a column Age holding 30 gives [T].[Age] = '30'.
                list.Add("[" + m_strTableName + "].[" + p.Key.m_strName + "]" + (p.Key.m_bIsTextType ? " LIKE N'%" + strValue + "%'" : " = '" + strValue + "'"));
            }
            // With no filled boxes, the condition is "".
            m_strSearch = string.Join(" AND ", list);
            // Setting DialogResult on a modal form closes it.
            DialogResult = DialogResult.OK;
        }
    }
}
