using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>
    /// One table of the viewer: its columns read from the framework metadata, its rows read by CTable's query (the
    /// condition of the tab and of a search), shown a page at a time in a grid. A foreign-key cell opens the row it
    /// points at; the buttons of ucAllFKButton open the rows of other tables that point at the current row.
    /// </summary>
    public class ucTable : UserControl
    {
        public int m_iGeneralId;
        public string m_strTableId = "";
        public string m_strTableName = "";
        public string m_strTableUIName = "";
        public string m_strWhere = "";
        public string m_strDetailTableId = "";
        public bool m_bSearch;
        public List<clsColumn> m_listColumn = new List<clsColumn>();
        public event m_delFKClick m_eventFKButtonClick;
        public event m_delFKClick m_eventFKCellClick;

        string m_strConnectionString;
        string m_strSearch = "";
        clsTFMng m_TF;
        DataTable m_dt = new DataTable();
        int m_iPageIndex;
        int m_iShownStart;
        int m_iShownCount;
        DataGridView m_dgv;

        public ucTable(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
            m_TF = new clsTFMng(strConnectionString);
            Dock = DockStyle.Fill;
            m_dgv = new DataGridView
            {
                Dock = DockStyle.Fill, Name = "dgvTable", ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                AutoGenerateColumns = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false
            };
            m_dgv.CellContentClick += m_dgv_CellContentClick;
            m_dgv.CellDoubleClick += m_dgv_CellDoubleClick;
            Controls.Add(m_dgv);
        }

        public void SetTableBasicInfo(int iGeneralId, string strTableId, string strWhere, bool bSearch)
        {
            m_iGeneralId = iGeneralId;
            m_strTableId = strTableId;
            m_strWhere = strWhere;
            m_bSearch = bSearch;
            m_strTableName = m_TF.GetData(strTableId);
            m_strTableUIName = m_TF.GetUIData(strTableId);
            m_strDetailTableId = m_TF.GetDetailTable(strTableId);
        }

        #region Columns
        /// <summary>The columns of the table; they are read from m_strTableName, which an archive of the table replaces.</summary>
        public void ReadColumn()
        {
            m_listColumn = m_TF.GetAllColumn(m_strTableId, true);
            foreach (clsColumn col in m_listColumn)
                col.m_strTableQueryName = m_strTableName;
        }

        public void RereadColumns()
        {
            ReadColumn();
        }

        public void CopyColumn(List<clsColumn> listColumn)
        {
            m_listColumn = new List<clsColumn>(listColumn);
        }

        /// <summary>A grid column for each column; a foreign key shows its target's shown column as a link.</summary>
        public void LoadColumns()
        {
            m_dgv.Columns.Clear();
            for (int i = 0; i < m_listColumn.Count; i++)
            {
                clsColumn col = m_listColumn[i];
                DataGridViewColumn c = col.m_bFk ? new DataGridViewLinkColumn() :
                    col.m_eColumnType == clsColumn.eColumnType.eCheckBox ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                c.Name = col.m_strName;
                c.DataPropertyName = col.m_strName;
                c.HeaderText = col.m_strUIName;
                c.Visible = col.m_bShowInTableByUser;
                col.m_iIndexInDgv = m_dgv.Columns.Add(c);
            }
        }

        public void ReloadColumns()
        {
            LoadColumns();
        }

        public void SetVisibleColumnByDefault(int iIndex)
        {
            SetVisibleColumn(iIndex, m_listColumn[iIndex].m_bShowInTableByTF);
        }

        public bool GetVisibleColumnByDefault(int iIndex)
        {
            return m_listColumn[iIndex].m_bShowInTableByTF;
        }

        public void SetVisibleColumn(int iIndex, bool bVisible)
        {
            m_listColumn[iIndex].m_bShowInTableByUser = bVisible;
            m_dgv.Columns[m_listColumn[iIndex].m_iIndexInDgv].Visible = bVisible;
        }
        #endregion

        #region Rows
        /// <summary>Reads every row that the tab's condition and its search condition select: a search (bSearch) gives the
        /// search condition, a reread keeps it.</summary>
        public void ReadRows(string strSearch, bool bSearch)
        {
            if (bSearch) m_strSearch = strSearch;
            CTable tbl = new CTable();
            tbl.m_strConnectionString = m_strConnectionString;
            tbl.m_strTableName = m_strTableName;
            tbl.m_listColumn = m_listColumn;
            tbl.m_strWhere = string.Join(" and ", new[] { m_strWhere, m_strSearch }.Where(s => s.Length > 0).Select(s => "(" + s + ")"));
            tbl.ReadData();
            m_dt = tbl.m_dt;
        }

        public void RereadRows(string strSearch, bool bSearch)
        {
            ReadRows(strSearch, bSearch);
        }

        public int GetRowsCount()
        {
            return m_dt.Rows.Count;
        }

        public void LoadRows(int iRowPerPage)
        {
            ResetPageIndex();
            ReloadRows(iRowPerPage);
        }

        /// <summary>Shows the rows of the current page.</summary>
        public void ReloadRows(int iRowPerPage)
        {
            m_iPageIndex = Math.Max(0, Math.Min(m_iPageIndex, LastPage(iRowPerPage)));
            m_iShownStart = m_iPageIndex * iRowPerPage;
            m_iShownCount = Math.Max(0, Math.Min(iRowPerPage, m_dt.Rows.Count - m_iShownStart));
            DataTable page = m_dt.Clone();
            for (int i = m_iShownStart; i < m_iShownStart + m_iShownCount; i++)
                page.ImportRow(m_dt.Rows[i]);
            m_dgv.DataSource = page;
        }

        int LastPage(int iRowPerPage)
        {
            return iRowPerPage <= 0 || m_dt.Rows.Count == 0 ? 0 : (m_dt.Rows.Count - 1) / iRowPerPage;
        }

        public void ResetPageIndex() { m_iPageIndex = 0; }
        public void GoToNewestPage(int iRowPerPage) { m_iPageIndex = LastPage(iRowPerPage); }
        public void GoToNextPage() { m_iPageIndex++; }
        public void GoToPreviousPage() { m_iPageIndex--; }
        public void GoToOldestPage() { m_iPageIndex = 0; }
        public bool GetNewestButtonStatus(int iRowPerPage) { return m_iPageIndex < LastPage(iRowPerPage); }
        public bool GetNextButtonStatus(int iRowPerPage) { return m_iPageIndex < LastPage(iRowPerPage); }
        public bool GetOldestButtonStatus() { return m_iPageIndex > 0; }
        public bool GetPreviousButtonStatus() { return m_iPageIndex > 0; }
        #endregion

        /// <summary>The text in any shown text column of the table (or in a foreign key's shown text), as a WHERE condition.</summary>
        public string CreateSearchCondition(string strText)
        {
            string strLike = " LIKE N'%" + strText.Replace("'", "''") + "%'";
            List<string> list = new List<string>();
            foreach (clsColumn col in m_listColumn.Where(c => c.m_bShowInTableByUser))
            {
                if (!col.m_bFk && col.m_bIsTextType)
                    list.Add("[" + m_strTableName + "].[" + col.m_strName + "]" + strLike);
                else if (col.m_bFk && col.m_FKShow != null && col.m_FKShow.m_bIsTextType && col.m_FKShow.m_strTableQueryName == col.m_FKRef.m_strTableQueryName)
                    list.Add(col.m_FKRef.m_strTableQueryName + ".[" + col.m_FKShow.m_strName + "]" + strLike);
            }
            return list.Count == 0 ? "1 = 0" : string.Join(" OR ", list);
        }

        /// <summary>The buttons of the tables that point at this table's columns: each opens their rows that point at the current row.</summary>
        public ucAllFKButton GetucFKColumns()
        {
            ucAllFKButton uc = new ucAllFKButton();
            foreach (clsColumn col in m_listColumn)
                foreach (clsColumn fk in col.m_listAllFKFromThisColumn ?? new List<clsColumn>())
                {
                    clsColumn target = col, source = fk;
                    uc.AddButton(fk.m_strTableUIName, (s, e) =>
                    {
                        DataRowView row = m_dgv.CurrentRow?.DataBoundItem as DataRowView;
                        if (row != null)
                            m_eventFKButtonClick?.Invoke(new List<clsInput> { new clsInput(source.m_strTableId, Condition(source.m_strTableName, source.m_strName, row[target.m_strName])) });
                    });
                }
            return uc;
        }

        static string Condition(string strTable, string strColumn, object value)
        {
            return "[" + strTable + "].[" + strColumn + "] = '" + Convert.ToString(value).Replace("'", "''") + "'";
        }

        /// <summary>A foreign key's link opens its target table at the row it points at (its key is the column name_).</summary>
        private void m_dgv_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            clsColumn col = m_listColumn.FirstOrDefault(c => c.m_iIndexInDgv == e.ColumnIndex);
            DataRowView row = m_dgv.Rows[e.RowIndex].DataBoundItem as DataRowView;
            if (col == null || !col.m_bFk || col.m_FKRef == null || row == null || !row.Row.Table.Columns.Contains(col.m_strName + "_")) return;
            m_eventFKCellClick?.Invoke(new List<clsInput> { new clsInput(col.m_FKRef.m_strTableId, Condition(col.m_FKRef.m_strTableName, col.m_FKRef.m_strName, row[col.m_strName + "_"])) });
        }

        /// <summary>A row's double-click shows the row with every column.</summary>
        private void m_dgv_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0) return;
            DataRowView row = m_dgv.Rows[e.RowIndex].DataBoundItem as DataRowView;
            new frmRowDetail(m_strConnectionString, frmRowDetail.eType.eView, m_strTableId, m_strTableName, m_strTableUIName, m_listColumn, row?.Row, "", "").ShowDialog();
        }

        public void Print()
        {
            new clsPrint().Print(m_listColumn, m_dt, m_iShownStart, m_iShownCount, m_strTableUIName, Font);
        }

        /// <summary>Writes the shown page to the Excel file.</summary>
        public void ExportToExcel(string strPath)
        {
            new clsExportToExcel().ExportDataTable(m_listColumn, m_dt, strPath, m_iShownStart, m_iShownCount);
        }
    }
}
