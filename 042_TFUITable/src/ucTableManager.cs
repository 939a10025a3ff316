/*
 * Shows one or more database tables as tabs over one connection string. Each tab wraps a
 * ucTableAndDetail and is tied to its m_listTbl entry by the general id stored in the tab's Tag.
 * The constructor adds a tab for every input but reads data only for the first, then offers
 * archive copies of that first table in a combo box. All toolbar, paging, column and search
 * handlers act on m_ActiveTable, which LoadPageOnActiveTable sets and then uses to rebuild the
 * column menu, paging buttons and foreign-key panel. Searches open extra tabs holding a copy of
 * the active table's columns, and only those search tabs can be closed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using BriraTix;
using MSISQL;
using TFUITools;

namespace TFUITable
{
    /// <summary>
    /// The host supplies the connection string and a list of table inputs, and the control fills
    /// its parent once constructed.
    /// </summary>
    public class ucTableManager : UserControl
    {
        #region Variable
        #region Private
        /// <summary>
        /// Counter that AddTable raises before each new table, so the first tab gets 1. Ids are not
        /// reused after a tab is closed, which keeps every tab Tag distinct.
        /// </summary>
        int m_iGeneralId = 0;
        string m_strConnectionString = "";
        /// <summary>
        /// Entry 0 is the main table, whose id LoadArchiveTables and the archive combo handler turn
        /// into a table name.
        /// </summary>
        List<clsInput> m_listInput = new List<clsInput>();
        /// <summary>
        /// Kept in creation order, so index 0 is always the first input's table, the one the
        /// archive combo renames.
        /// </summary>
        List<ucTableAndDetail> m_listTbl = new List<ucTableAndDetail>();
        /// <summary>
        /// Mirrors the column drop-down one to one: index 0 is the default preset, index 1 is show
        /// all, and index i + 2 is column i of the active table.
        /// </summary>
        List<ToolStripMenuItem> m_listToolStripMenuItem = new List<ToolStripMenuItem>();
        /// <summary>
        /// Set only by LoadPageOnActiveTable, so it stays null when the input list is empty.
        /// </summary>
        ucTableAndDetail m_ActiveTable;
        /// <summary>
        /// Its GetData turns a table id into the table name that the archive lookup and combo box
        /// work with.
        /// </summary>
        clsTFMng m_TFMng;
        #endregion

        #region Public

        #endregion
        #endregion

        #region Controls
        private System.Windows.Forms.TableLayoutPanel tblLPnlMain;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.TabControl tabCtrlTable;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox txtBoxRowsShow;
        private System.Windows.Forms.Button btnOldest;
        private System.Windows.Forms.Button btnPrevious;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Button btnNewest;
        private System.Windows.Forms.Panel pnlFKButtons;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.ToolStrip toolStripTbl;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonShowColumns;
        private System.Windows.Forms.ToolStripButton toolStripButtonRefresh;
        private System.Windows.Forms.Panel pnlSearch;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.TextBox txtBoxSearch;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem closeToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton toolStripButtonPrintPreview;
        private System.Windows.Forms.ComboBox comboBox1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.ToolStripButton toolStripButtonSearch;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonExcel;
        private System.Windows.Forms.ToolStripMenuItem exportToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem importToolStripMenuItem;
        private System.ComponentModel.IContainer components = null;
        #endregion

        #region Events
        /// <summary>
        /// A wait form stays on screen while the first table is read. Every input gets a tab, but
        /// only the first one's data is loaded here.
        /// </summary>
        public ucTableManager(string strConnectionString, List<clsInput> listInput, int iWidth=100, int iHeight=100)
        {
            InitializeComponent();
            frmWait f = new frmWait();
            f.Show();
            // DoEvents lets the wait form paint before the loads below block the UI thread.
            Application.DoEvents();
            Dock = DockStyle.Fill;
            m_strConnectionString = strConnectionString;
            m_TFMng = new clsTFMng(strConnectionString);
            m_listInput = listInput;
            for (int i = 0; i < m_listInput.Count; i++)
            {
                // AddTable only builds the view and its tab. Rows are read later, when a tab is
                // made active.
                AddTable(m_listInput[i].m_strTableId, m_listInput[i].m_strWhere, false);
            }
            if (m_listInput.Count > 0)
            {
                tabCtrlTable.SelectedIndex = 0;
                // The first table is loaded directly here instead of through the tab selection
                // event.
                LoadPageOnActiveTable(m_listTbl[0]);
                LoadArchiveTables();
            }
            f.Close();
        }

        /// <summary>
        /// Looks for base tables named after the main table plus an underscore and any suffix, and
        /// lists the main table and those copies in comboBox1. The combo and its label are hidden
        /// when the main name is empty, the query fails, or no copies exist. Exceptions are logged
        /// and the combo is left as it was.
        /// </summary>
        private void LoadArchiveTables()
        {
            try
            {
                if (m_listInput.Count > 0)
                {
                    // گرفتن نام جدول اصلی
                    string strInitialTableName = m_TFMng.GetData(m_listInput[0].m_strTableId);

                    // Doubling single quotes keeps the name a literal, and [_] matches a literal
                    // underscore because a bare _ is a one-character wildcard in LIKE. For a main
                    // table Orders this finds Orders_A and Orders_2020 but not OrdersX.
                    if (!string.IsNullOrEmpty(strInitialTableName))
                    {
                        // کوئری برای یافتن جداول آرشیو شده
                        string strQuery = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " +
                                         "WHERE TABLE_NAME LIKE '" + strInitialTableName.Replace("'", "''") + "[_]%' " +
                                         "AND TABLE_TYPE = 'BASE TABLE' " +
                                         "ORDER BY TABLE_NAME";

                        DataTable dtArchiveTables = new DataTable();
                        string strError = "";

                        // FillDataTable reports success by its return value; on false the combo
                        // and label are hidden like the no-archive case.
                        if (clsGeneralTools.FillDataTable(m_strConnectionString, strQuery, ref dtArchiveTables, ref strError, ""))
                        {
                            if (dtArchiveTables.Rows.Count > 0)
                            {
                                // نمایش ComboBox
                                comboBox1.Visible = true;
                                label2.Visible = true;

                                // پاک کردن آیتم های قبلی
                                comboBox1.Items.Clear();

                                // The main table is item 0, so the user can switch back to it
                                // after viewing an archive.
                                comboBox1.Items.Add(new ComboBoxItem(strInitialTableName, strInitialTableName));

                                // اضافه کردن جداول آرشیو شده به ComboBox
                                foreach (DataRow row in dtArchiveTables.Rows)
                                {
                                    string strTableName = row["TABLE_NAME"].ToString();
                                    // Only the suffix is shown: Orders_2020 is listed as 2020.
                                    // Replace drops every occurrence of the prefix, not just the
                                    // leading one.
                                    string strDisplayName = strTableName.Replace(strInitialTableName + "_", "");

                                    comboBox1.Items.Add(new ComboBoxItem(strDisplayName, strTableName));
                                }

                                // انتخاب آیتم اول در صورت وجود
                                if (comboBox1.Items.Count > 0)
                                {
                                    // The index is set before the handler is attached, so this
                                    // first selection does not start a reload.
                                    comboBox1.SelectedIndex = 0;
                                }

                                // ثبت رویداد برای تغییر انتخاب
                                comboBox1.SelectedIndexChanged += comboBox1_SelectedIndexChanged;
                            }
                            else
                            {
                                // عدم وجود جداول آرشیو شده
                                comboBox1.Visible = false;
                                label2.Visible = false;
                            }
                        }
                        else
                        {
                            comboBox1.Visible = false;
                            label2.Visible = false;
                        }
                    }
                    else
                    {
                        comboBox1.Visible = false;
                        label2.Visible = false;
                    }
                }
            }
            catch (Exception ex)
            {
                // مدیریت خطا
                clsLog log = new clsLog("TFUITable", false, 0);
                log.AddReportLog("LoadArchiveTables Error: " + ex.Message, 1, 3);
            }
        }

        // کلاس ComboBoxItem برای نگهداری مقدار و متن نمایشی
        public class ComboBoxItem
        {
            /// <summary>
            /// Shown in the list through ToString, since no DisplayMember is set on comboBox1.
            /// </summary>
            public string Text { get; set; }
            /// <summary>
            /// The full table name that the selection handler assigns to the first table.
            /// </summary>
            public string Value { get; set; }

            public ComboBoxItem(string text, string value)
            {
                Text = text;
                Value = value;
            }

            public override string ToString()
            {
                return Text;
            }
        }

        // رویداد تغییر انتخاب در ComboBox
        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Acts on the first table in m_listTbl, whatever tab is currently active.
            ComboBoxItem selectedItem = comboBox1.SelectedItem as ComboBoxItem;
            if (selectedItem != null)
            {
                string strNewTableName = selectedItem.Value;
                string strOriginalTableName = m_TFMng.GetData(m_listInput[0].m_strTableId);

                // Selecting the table that is already shown reloads nothing.
                if (m_listTbl.Count > 0 && strNewTableName != m_listTbl[0].m_tblMain.m_strTableName)
                {
                    // استفاده از TableName به عنوان نام جدول
                    if (m_listTbl.Count > 0)
                    {
                        // تغییر نام جدول اصلی
                        ucTable table = m_listTbl[0].m_tblMain;
                        // Only the name changes. The table id, where condition and detail table id
                        // set in AddTable stay as they were.
                        table.m_strTableName = strNewTableName; // فقط TableName را تغییر می دهیم، نه TableId

                        // بارگذاری مجدد ستون ها و سطرها
                        this.BeginInvoke(new Action(() => {
                            // BeginInvoke runs the reload on the UI thread after this event
                            // handler has returned.
                            try
                            {
                                // ابتدا ستون ها
                                table.RereadColumns();
                                // Columns are reread before rows, and both are read from the
                                // database before the grid is refilled with the first table's page
                                // size.
                                table.RereadRows("", false);
                                table.ReloadColumns();
                                // m_iRowPerPage is the value last applied by txtBoxRowsShow_Leave,
                                // or the table's own initial value.
                                table.ReloadRows(m_listTbl[0].m_iRowPerPage);

                                // در صورت داشتن جدول جزئیات
                                if (m_listTbl[0].m_tblDetail != null &&
                                    m_listTbl[0].m_tblDetail.m_strTableId.Length > 0)
                                {
                                    // Only the detail grid's columns are reloaded here; its rows
                                    // are not read.
                                    m_listTbl[0].m_tblDetail.ReloadColumns();
                                }

                                // بروزرسانی ابزارها و دکمه ها
                                LoadShowColumnToolStrip();
                                // The column menu and paging buttons are rebuilt from
                                // m_ActiveTable, while the foreign-key panel below is rebuilt from
                                // the first table.
                                LoadStatusOfTableButton();
                                LoadFKButton(m_listTbl[0]);
                            }
                            catch (Exception ex)
                            {
                                // مدیریت خطا
                                clsLog log = new clsLog("TFUITable", false, 0);
                                // Errors are only logged and never shown to the user.
                                log.AddReportLog("comboBox1_SelectedIndexChanged Error: " + ex.Message, 1, 3);
                            }
                        }));
                    }
                }
            }
        }


        /// <summary>
        /// Makes tblActive the table every handler works on, reads its columns and rows from the
        /// database, and fills its grids. It runs on each tab switch, so data is reread every time
        /// a tab is shown.
        /// </summary>
        void LoadPageOnActiveTable(ucTableAndDetail tblActive)
        {
            m_ActiveTable = tblActive;
            // Removing before adding leaves exactly one subscription even when the same tab is
            // activated many times.
            m_ActiveTable.m_eventFKButtonClick -= m_ActiveTable_m_eventFKButtonClick;
            m_ActiveTable.m_eventFKButtonClick += m_ActiveTable_m_eventFKButtonClick;
            m_ActiveTable.m_eventFKCellClick -= m_ActiveTable_m_eventFKCellClick;
            m_ActiveTable.m_eventFKCellClick += m_ActiveTable_m_eventFKCellClick;
            tblActive.m_tblMain.ReadColumn();
            tblActive.m_tblMain.ReadRows("", false);
            tblActive.m_tblMain.LoadColumns();
            tblActive.m_tblMain.LoadRows(tblActive.m_iRowPerPage);
            // The caption is set after the rows are read, so its row count is current.
            LoadTabText(tblActive);
            // The detail grid gets columns only, and only when the main table names a detail
            // table.
            if (tblActive.m_tblMain.m_strDetailTableId.Length > 0)
            {
                tblActive.m_tblDetail.ReadColumn();
                tblActive.m_tblDetail.LoadColumns();
            }
            LoadShowColumnToolStrip();
            LoadStatusOfTableButton();
            LoadFKButton(tblActive);
        }

        void LoadFKButton(ucTableAndDetail tbl)
        {
            // Replaces whatever panel the previously active table left with the control built from
            // this table's foreign-key columns.
            pnlFKButtons.Controls.Clear();
            ucAllFKButton ucButton = tbl.m_tblMain.GetucFKColumns();
            ucButton.Dock = DockStyle.Fill;
            pnlFKButtons.Controls.Add(ucButton);
        }

        /// <summary>
        /// Rebuilds the drop-down from scratch for the active table. The order of adds must match
        /// the index layout of m_listToolStripMenuItem that xToolStripMenuItem_Click relies on.
        /// </summary>
        void LoadShowColumnToolStrip()
        {
            m_listToolStripMenuItem.Clear();
            toolStripDropDownButtonShowColumns.DropDownItems.Clear();

            ToolStripMenuItem toolDefault = new ToolStripMenuItem();
            toolDefault.Click += xToolStripMenuItem_Click;
            toolDefault.Text = "پیش فرض";
            // Tag values -2 and -1 mark the presets, and 0 or more is a column index.
            // xToolStripMenuItem_Click switches on these values.
            toolDefault.Tag = -2;
            toolDefault.CheckOnClick = true;
            // The default preset starts checked on every rebuild, whatever the columns' current
            // visibility.
            toolDefault.Checked = true;
            toolStripDropDownButtonShowColumns.DropDownItems.Add(toolDefault);
            m_listToolStripMenuItem.Add(toolDefault);

            ToolStripMenuItem toolAll = new ToolStripMenuItem();
            toolAll.Click += xToolStripMenuItem_Click;
            toolAll.Text = "همه ستون ها";
            toolAll.Tag = -1;
            toolAll.CheckOnClick = true;
            toolAll.Checked = false;
            toolStripDropDownButtonShowColumns.DropDownItems.Add(toolAll);
            m_listToolStripMenuItem.Add(toolAll);

            for (int i = 0; i < m_ActiveTable.m_tblMain.m_listColumn.Count; i++)
            {
                ToolStripMenuItem tool = new ToolStripMenuItem();
                tool.Click += xToolStripMenuItem_Click;
                tool.Text = m_ActiveTable.m_tblMain.m_listColumn[i].m_strUIName;
                tool.Tag = i;
                tool.CheckOnClick = true;
                // Each column's check starts from its m_bShowInTableByTF flag.
                tool.Checked = m_ActiveTable.m_tblMain.m_listColumn[i].m_bShowInTableByTF;
                toolStripDropDownButtonShowColumns.DropDownItems.Add(tool);
                m_listToolStripMenuItem.Add(tool);
            }
        }

        void LoadStatusOfTableButton()
        {
            // Enabled states come from the table's own paging position checked against the current
            // page size.
            btnNewest.Enabled = m_ActiveTable.m_tblMain.GetNewestButtonStatus(m_ActiveTable.m_iRowPerPage);
            btnOldest.Enabled = m_ActiveTable.m_tblMain.GetOldestButtonStatus();
            btnNext.Enabled = m_ActiveTable.m_tblMain.GetNextButtonStatus(m_ActiveTable.m_iRowPerPage);
            btnPrevious.Enabled = m_ActiveTable.m_tblMain.GetPreviousButtonStatus();
        }

        void LoadTabText(ucTableAndDetail tbl)
        {
            // Tags are distinct, so at most one tab matches. The caption ends with the row count,
            // for example Orders (120).
            for (int i = 0; i < tabCtrlTable.TabPages.Count; i++)
            {
                // The tab Tag holds the general id set in AddTable. A search table keeps the
                // search caption with its row count.
                if (Convert.ToInt32(tabCtrlTable.TabPages[i].Tag.ToString()) == tbl.m_tblMain.m_iGeneralId)
                {
                    if (tbl.m_tblMain.m_bSearch)
                    {
                        tabCtrlTable.TabPages[i].Text = "جستجو (" + tbl.m_tblMain.GetRowsCount().ToString() + ") ";
                    }
                    else
                    {
                        tabCtrlTable.TabPages[i].Text = tbl.m_tblMain.m_strTableUIName + " (" + tbl.m_tblMain.GetRowsCount().ToString() + ") ";
                    }
                }
            }
        }

        ucTableAndDetail AddTable(string strTableId, string strWhere, bool bSearch)
        {

            // The increment comes first, so ids start at 1 and never repeat.
            m_iGeneralId++;
            ucTableAndDetail u = new ucTableAndDetail(m_strConnectionString);
            u.m_tblMain.SetTableBasicInfo(m_iGeneralId, strTableId, strWhere, bSearch);
            if (u.m_tblMain.m_strDetailTableId.Length > 0)
            {
                // The detail table shares the main table's general id and gets no where condition.
                u.m_tblDetail.SetTableBasicInfo(m_iGeneralId, u.m_tblMain.m_strDetailTableId, "",false);
            }
            // Neither grid is loaded here. Callers read and load rows themselves.
            u.AddControls();
            m_listTbl.Add(u);

            // The first caption has no row count; LoadTabText adds it once rows are read.
            TabPage p = new TabPage(bSearch ? "جستجو" : u.m_tblMain.m_strTableUIName);
            p.Tag = m_iGeneralId;
            p.Controls.Add(u);
            tabCtrlTable.TabPages.Add(p);
            return u;
        }
        #endregion

        #region Main Menu Bar 
        /// <summary>
        /// Handles every item in the column drop-down, choosing the action by the item's Tag.
        /// </summary>
        private void xToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem tool = sender as ToolStripMenuItem;
            int iColumnIndex;

            switch (Convert.ToInt32(tool.Tag.ToString()))
            {
                case -2:
                    // CheckOnClick has already flipped Checked before Click fires, so this is the
                    // new state. Clicking a checked preset just unchecks it and changes no column.
                    if (tool.Checked)
                    {
                        m_listToolStripMenuItem[1].Checked = false;
                        for (int i = 0; i < m_ActiveTable.m_tblMain.m_listColumn.Count; i++)
                        {
                            m_ActiveTable.m_tblMain.SetVisibleColumnByDefault(i);
                            // Column i sits at menu index i + 2, after the two presets.
                            m_listToolStripMenuItem[i + 2].Checked = m_ActiveTable.m_tblMain.GetVisibleColumnByDefault(i);
                        }
                    }
                    break;
                case -1:
                    if (tool.Checked)
                    {
                        // Show all clears the default preset, and every column is made visible
                        // with its check set.
                        m_listToolStripMenuItem[0].Checked = false;
                        for (int i = 0; i < m_ActiveTable.m_tblMain.m_listColumn.Count; i++)
                        {
                            m_ActiveTable.m_tblMain.SetVisibleColumn(i, true);
                            m_listToolStripMenuItem[i + 2].Checked = true;
                        }
                    }
                    break;
                default:
                    {
                        // A single column choice clears both presets and applies only that
                        // column's new check state.
                        m_listToolStripMenuItem[0].Checked = false;
                        m_listToolStripMenuItem[1].Checked = false;
                        iColumnIndex = Convert.ToInt32(tool.Tag.ToString());
                        m_ActiveTable.m_tblMain.SetVisibleColumn(iColumnIndex, tool.Checked);        
                    }
                    break;
            }
        }

        #endregion
        #region Table Menu Bar

        private void tabCtrlTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            for (int i = 0; i < m_listTbl.Count; i++)
            {
                // The tab's Tag is matched to the table's general id, since tab order and list
                // order differ once search tabs are closed.
                if (m_listTbl[i].m_tblMain.m_iGeneralId == Convert.ToInt32(tabCtrlTable.SelectedTab.Tag.ToString()))
                {
                    LoadPageOnActiveTable(m_listTbl[i]);
                    break;
                }
            }
        }

        /// <summary>
        /// The typed page size is applied to every table, not just the active one. Text that does
        /// not parse, such as abc, is replaced by 50 and 50 is used; any value that parses is
        /// applied as is.
        /// </summary>
        private void txtBoxRowsShow_Leave(object sender, EventArgs e)
        {
            int iRows = 50;
            try
            {
                iRows = Convert.ToInt32(txtBoxRowsShow.Text);
            }
            catch
            {
                txtBoxRowsShow.Text = "50";
                MessageBox.Show("Incorrect format.");
            }

            for (int i = 0; i < m_listTbl.Count; i++)
            {
                m_listTbl[i].m_iRowPerPage= iRows;
                // Paging restarts for each table before its main grid is redrawn with the new
                // size.
                m_listTbl[i].m_tblMain.ResetPageIndex();
                m_listTbl[i].m_tblMain.ReloadRows(m_listTbl[i].m_iRowPerPage);
            }
            // Only the active table's buttons are refreshed, since they reflect only that table.
            LoadStatusOfTableButton();
        }

        #endregion

        /// <summary>
        /// An empty search box does nothing. Otherwise the active table builds the search
        /// condition, and a new search tab is opened with the same table id and where condition.
        /// </summary>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            if (txtBoxSearch.Text.Length > 0)
            {
                string strSearch = m_ActiveTable.m_tblMain.CreateSearchCondition(txtBoxSearch.Text);
                ucTableAndDetail tbl = AddTable(m_ActiveTable.m_tblMain.m_strTableId, 
                    m_ActiveTable.m_tblMain.m_strWhere, true);
                // Copying the columns carries the source tab's column visibility into the search
                // tab.
                tbl.m_tblMain.CopyColumn(m_ActiveTable.m_tblMain.m_listColumn);
                tbl.m_tblMain.ReadRows(strSearch, true);
                tbl.m_tblMain.LoadColumns();
                tbl.m_tblMain.LoadRows(tbl.m_iRowPerPage);
                // The new tab is added but not selected, so m_ActiveTable stays on the source
                // table.
                LoadTabText(tbl);
            }
        }

        private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            // Close is offered only while a search tab is the active table, so tabs made from the
            // inputs stay open.
            closeToolStripMenuItem.Enabled = m_ActiveTable.m_tblMain.m_bSearch;
        }

        private void closeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < m_listTbl.Count; i++)
            {
                // The selected tab's Tag links it to its m_listTbl entry, which is removed before
                // the tab itself.
                if (m_listTbl[i].m_tblMain.m_iGeneralId == Convert.ToInt32(tabCtrlTable.SelectedTab.Tag))
                {
                    m_listTbl.RemoveAt(i);
                    break;                    
                }
            }
            tabCtrlTable.TabPages.Remove(tabCtrlTable.SelectedTab);
            // Going back to the first tab makes it active again through
            // tabCtrlTable_SelectedIndexChanged whenever the index changes.
            tabCtrlTable.SelectedIndex = 0;
        }

        /// <summary>
        /// Each paging button moves the active table's page index, redraws its rows with the
        /// current page size, then refreshes which paging buttons are enabled.
        /// </summary>
        private void btnNewest_Click(object sender, EventArgs e)
        {
            m_ActiveTable.m_tblMain.GoToNewestPage(m_ActiveTable.m_iRowPerPage);
            m_ActiveTable.m_tblMain.ReloadRows(m_ActiveTable.m_iRowPerPage);
            LoadStatusOfTableButton();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            // Same pattern as btnNewest_Click, one page forward.
            m_ActiveTable.m_tblMain.GoToNextPage();
            m_ActiveTable.m_tblMain.ReloadRows(m_ActiveTable.m_iRowPerPage);
            LoadStatusOfTableButton();
        }

        private void btnPrevious_Click(object sender, EventArgs e)
        {
            // Same pattern, one page back.
            m_ActiveTable.m_tblMain.GoToPreviousPage();
            m_ActiveTable.m_tblMain.ReloadRows(m_ActiveTable.m_iRowPerPage);
            LoadStatusOfTableButton();
        }

        private void btnOldest_Click(object sender, EventArgs e)
        {
            // Same pattern, jumping to the oldest page.
            m_ActiveTable.m_tblMain.GoToOldestPage();
            m_ActiveTable.m_tblMain.ReloadRows(m_ActiveTable.m_iRowPerPage);
            LoadStatusOfTableButton();
        }

        private void m_ActiveTable_m_eventFKButtonClick(List<clsInput> listInput)
        {
            // Each foreign-key click opens a separate, non-modal window for the inputs the table
            // supplies, on the same connection.
            frmShowTable frm = new frmShowTable(m_strConnectionString, listInput);
            frm.Show();
        }
        private void m_ActiveTable_m_eventFKCellClick(List<clsInput> listInput)
        {
            // Same action as for a foreign-key button, here started from a grid cell.
            frmShowTable frm = new frmShowTable(m_strConnectionString, listInput);
            frm.Show();
        }

        private void toolStripButtonRefresh_Click(object sender, EventArgs e)
        {
            // Rows are reread with the tab's condition and the search condition the table keeps, and
            // the tab caption and the paging buttons are updated with the new row count.
            m_ActiveTable.m_tblMain.RereadRows("",false);
            m_ActiveTable.m_tblMain.ReloadRows(m_ActiveTable.m_iRowPerPage);
            LoadTabText(m_ActiveTable);
            LoadStatusOfTableButton();
        }

        private void toolStripButtonExportToExcel_Click(object sender, EventArgs e)
        {

        }

        private void toolStripButtonPrintPreview_Click(object sender, EventArgs e)
        {
            // Printing is handled by the active table.
            m_ActiveTable.m_tblMain.Print();
        }

        /// <summary>
        /// Advanced search lets frmRowDetail build the condition from the active table's columns.
        /// Cancel adds no tab; any other result opens a search tab the same way btnSearch_Click
        /// does.
        /// </summary>
        private void toolStripButtonSearch_Click(object sender, EventArgs e)
        {
            frmRowDetail frm = new frmRowDetail(m_strConnectionString, frmRowDetail.eType.eSearch,
                m_ActiveTable.m_tblMain.m_strTableId, m_ActiveTable.m_tblMain.m_strTableName, m_ActiveTable.m_tblMain.m_strTableUIName, 
                m_ActiveTable.m_tblMain.m_listColumn, null, "", "");
            if (frm.ShowDialog() == DialogResult.Cancel)
                return;
            string strSearch = frm.m_strSearch;
            ucTableAndDetail tbl = AddTable(m_ActiveTable.m_tblMain.m_strTableId,
                    m_ActiveTable.m_tblMain.m_strWhere, true);
            tbl.m_tblMain.CopyColumn(m_ActiveTable.m_tblMain.m_listColumn);
            tbl.m_tblMain.ReadRows(strSearch, true);
            tbl.m_tblMain.LoadColumns();
            tbl.m_tblMain.LoadRows(tbl.m_iRowPerPage);
            LoadTabText(tbl);
        }

        private void exportToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The active table's name is offered as the default file name.
            saveFileDialog1.FileName = m_ActiveTable.m_tblMain.m_strTableName;

            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                // Only a non-empty path is passed to ExportToExcel.
                if (saveFileDialog1.FileName.Length != 0)
                {
                    m_ActiveTable.m_tblMain.ExportToExcel(saveFileDialog1.FileName);
                }
            }
        }

        #region Idisposable

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// The main grid has 20 px margins, a 76 px toolbar row, a 49 px search row and a tab area
        /// that fills the rest. Its left column of 143 px holds the paging panel and the
        /// foreign-key panel. comboBox1's selection handler is not wired here but in
        /// LoadArchiveTables, and the combo stays visible until that method hides it. The rows box
        /// starts at 50, the same fallback txtBoxRowsShow_Leave uses.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tblLPnlMain = new System.Windows.Forms.TableLayoutPanel();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.tabCtrlTable = new System.Windows.Forms.TabControl();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.closeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtBoxRowsShow = new System.Windows.Forms.TextBox();
            this.btnOldest = new System.Windows.Forms.Button();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.btnNewest = new System.Windows.Forms.Button();
            this.pnlFKButtons = new System.Windows.Forms.Panel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.toolStripTbl = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonRefresh = new System.Windows.Forms.ToolStripButton();
            this.toolStripDropDownButtonShowColumns = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripDropDownButtonExcel = new System.Windows.Forms.ToolStripDropDownButton();
            this.exportToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.importToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripButtonPrintPreview = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonSearch = new System.Windows.Forms.ToolStripButton();
            this.pnlSearch = new System.Windows.Forms.Panel();
            this.btnSearch = new System.Windows.Forms.Button();
            this.txtBoxSearch = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.tblLPnlMain.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel4.SuspendLayout();
            this.toolStripTbl.SuspendLayout();
            this.pnlSearch.SuspendLayout();
            this.SuspendLayout();
            // 
            // tblLPnlMain
            // 
            this.tblLPnlMain.ColumnCount = 3;
            this.tblLPnlMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblLPnlMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblLPnlMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblLPnlMain.Controls.Add(this.tableLayoutPanel1, 1, 3);
            this.tblLPnlMain.Controls.Add(this.panel4, 1, 1);
            this.tblLPnlMain.Controls.Add(this.pnlSearch, 1, 2);
            this.tblLPnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblLPnlMain.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.tblLPnlMain.Location = new System.Drawing.Point(0, 0);
            this.tblLPnlMain.Name = "tblLPnlMain";
            this.tblLPnlMain.RowCount = 5;
            this.tblLPnlMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblLPnlMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76F));
            this.tblLPnlMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49F));
            this.tblLPnlMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblLPnlMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblLPnlMain.Size = new System.Drawing.Size(648, 393);
            this.tblLPnlMain.TabIndex = 1;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 2;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 143F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.tabCtrlTable, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.tableLayoutPanel2, 0, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(23, 148);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(602, 222);
            this.tableLayoutPanel1.TabIndex = 3;
            // 
            // tabCtrlTable
            // 
            this.tabCtrlTable.ContextMenuStrip = this.contextMenuStrip1;
            this.tabCtrlTable.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCtrlTable.Location = new System.Drawing.Point(146, 3);
            this.tabCtrlTable.Name = "tabCtrlTable";
            this.tabCtrlTable.SelectedIndex = 0;
            this.tabCtrlTable.Size = new System.Drawing.Size(453, 216);
            this.tabCtrlTable.TabIndex = 2;
            this.tabCtrlTable.SelectedIndexChanged += new System.EventHandler(this.tabCtrlTable_SelectedIndexChanged);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.closeToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(104, 26);
            this.contextMenuStrip1.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStrip1_Opening);
            // 
            // closeToolStripMenuItem
            // 
            this.closeToolStripMenuItem.Name = "closeToolStripMenuItem";
            this.closeToolStripMenuItem.Size = new System.Drawing.Size(103, 22);
            this.closeToolStripMenuItem.Text = "Close";
            this.closeToolStripMenuItem.Click += new System.EventHandler(this.closeToolStripMenuItem_Click);
            // 
            // tableLayoutPanel2
            // 
            this.tableLayoutPanel2.ColumnCount = 1;
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.Controls.Add(this.panel1, 0, 0);
            this.tableLayoutPanel2.Controls.Add(this.pnlFKButtons, 0, 1);
            this.tableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel2.Location = new System.Drawing.Point(3, 3);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            this.tableLayoutPanel2.RowCount = 2;
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 179F));
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.Size = new System.Drawing.Size(137, 216);
            this.tableLayoutPanel2.TabIndex = 2;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.comboBox1);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.txtBoxRowsShow);
            this.panel1.Controls.Add(this.btnOldest);
            this.panel1.Controls.Add(this.btnPrevious);
            this.panel1.Controls.Add(this.btnNext);
            this.panel1.Controls.Add(this.btnNewest);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(131, 173);
            this.panel1.TabIndex = 0;
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(3, 149);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(125, 21);
            this.comboBox1.TabIndex = 8;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(35, 129);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(60, 13);
            this.label2.TabIndex = 7;
            this.label2.Text = "لیست فعال";
            // 
            // txtBoxRowsShow
            // 
            this.txtBoxRowsShow.Location = new System.Drawing.Point(3, 54);
            this.txtBoxRowsShow.Name = "txtBoxRowsShow";
            this.txtBoxRowsShow.Size = new System.Drawing.Size(125, 21);
            this.txtBoxRowsShow.TabIndex = 6;
            this.txtBoxRowsShow.Text = "50";
            this.txtBoxRowsShow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.txtBoxRowsShow.Leave += new System.EventHandler(this.txtBoxRowsShow_Leave);
            // 
            // btnOldest
            // 
            this.btnOldest.Location = new System.Drawing.Point(3, 103);
            this.btnOldest.Name = "btnOldest";
            this.btnOldest.Size = new System.Drawing.Size(125, 23);
            this.btnOldest.TabIndex = 5;
            this.btnOldest.Text = "قدیمی ترین";
            this.btnOldest.UseVisualStyleBackColor = true;
            this.btnOldest.Click += new System.EventHandler(this.btnOldest_Click);
            // 
            // btnPrevious
            // 
            this.btnPrevious.Location = new System.Drawing.Point(3, 78);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(125, 23);
            this.btnPrevious.TabIndex = 4;
            this.btnPrevious.Text = "قبلی";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(3, 28);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(125, 23);
            this.btnNext.TabIndex = 3;
            this.btnNext.Text = "بعدی";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnNewest
            // 
            this.btnNewest.Location = new System.Drawing.Point(3, 3);
            this.btnNewest.Name = "btnNewest";
            this.btnNewest.Size = new System.Drawing.Size(125, 23);
            this.btnNewest.TabIndex = 2;
            this.btnNewest.Text = "جدیدترین";
            this.btnNewest.UseVisualStyleBackColor = true;
            this.btnNewest.Click += new System.EventHandler(this.btnNewest_Click);
            // 
            // pnlFKButtons
            // 
            this.pnlFKButtons.AutoScroll = true;
            this.pnlFKButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlFKButtons.Location = new System.Drawing.Point(3, 182);
            this.pnlFKButtons.Name = "pnlFKButtons";
            this.pnlFKButtons.Size = new System.Drawing.Size(131, 31);
            this.pnlFKButtons.TabIndex = 1;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.toolStripTbl);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Location = new System.Drawing.Point(23, 23);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(602, 70);
            this.panel4.TabIndex = 6;
            // 
            // toolStripTbl
            // 
            this.toolStripTbl.AutoSize = false;
            this.toolStripTbl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.toolStripTbl.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.toolStripTbl.ImeMode = System.Windows.Forms.ImeMode.On;
            this.toolStripTbl.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonRefresh,
            this.toolStripDropDownButtonShowColumns,
            this.toolStripDropDownButtonExcel,
            this.toolStripButtonPrintPreview,
            this.toolStripButtonSearch});
            this.toolStripTbl.Location = new System.Drawing.Point(0, 0);
            this.toolStripTbl.Name = "toolStripTbl";
            this.toolStripTbl.Size = new System.Drawing.Size(602, 70);
            this.toolStripTbl.TabIndex = 7;
            // 
            // toolStripButtonRefresh
            // 
            this.toolStripButtonRefresh.AutoSize = false;
            this.toolStripButtonRefresh.Image = global::TFUITable.Properties.Resources.Tick;
            this.toolStripButtonRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonRefresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonRefresh.Name = "toolStripButtonRefresh";
            this.toolStripButtonRefresh.Size = new System.Drawing.Size(45, 70);
            this.toolStripButtonRefresh.Text = "بازیابی";
            this.toolStripButtonRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolStripButtonRefresh.Click += new System.EventHandler(this.toolStripButtonRefresh_Click);
            // 
            // toolStripDropDownButtonShowColumns
            // 
            this.toolStripDropDownButtonShowColumns.AutoSize = false;
            this.toolStripDropDownButtonShowColumns.Image = global::TFUITable.Properties.Resources.Xpsp2res_065;
            this.toolStripDropDownButtonShowColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripDropDownButtonShowColumns.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripDropDownButtonShowColumns.Name = "toolStripDropDownButtonShowColumns";
            this.toolStripDropDownButtonShowColumns.Size = new System.Drawing.Size(136, 70);
            this.toolStripDropDownButtonShowColumns.Text = "نمایش ستون های جدول";
            this.toolStripDropDownButtonShowColumns.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            // 
            // toolStripDropDownButtonExcel
            // 
            this.toolStripDropDownButtonExcel.AutoSize = false;
            this.toolStripDropDownButtonExcel.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.exportToolStripMenuItem,
            this.importToolStripMenuItem});
            this.toolStripDropDownButtonExcel.Image = global::TFUITable.Properties.Resources.xl;
            this.toolStripDropDownButtonExcel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripDropDownButtonExcel.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripDropDownButtonExcel.Name = "toolStripDropDownButtonExcel";
            this.toolStripDropDownButtonExcel.Size = new System.Drawing.Size(83, 70);
            this.toolStripDropDownButtonExcel.Text = "اکسل";
            this.toolStripDropDownButtonExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            // 
            // exportToolStripMenuItem
            // 
            this.exportToolStripMenuItem.Name = "exportToolStripMenuItem";
            this.exportToolStripMenuItem.Size = new System.Drawing.Size(111, 22);
            this.exportToolStripMenuItem.Text = "Export";
            this.exportToolStripMenuItem.Click += new System.EventHandler(this.exportToolStripMenuItem_Click);
            // 
            // importToolStripMenuItem
            // 
            this.importToolStripMenuItem.Name = "importToolStripMenuItem";
            this.importToolStripMenuItem.Size = new System.Drawing.Size(111, 22);
            this.importToolStripMenuItem.Text = "Import";
            // 
            // toolStripButtonPrintPreview
            // 
            this.toolStripButtonPrintPreview.AutoSize = false;
            this.toolStripButtonPrintPreview.Image = global::TFUITable.Properties.Resources.Explorer_003;
            this.toolStripButtonPrintPreview.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonPrintPreview.Name = "toolStripButtonPrintPreview";
            this.toolStripButtonPrintPreview.Size = new System.Drawing.Size(92, 70);
            this.toolStripButtonPrintPreview.Text = "پیش نمایش چاپ";
            this.toolStripButtonPrintPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolStripButtonPrintPreview.Click += new System.EventHandler(this.toolStripButtonPrintPreview_Click);
            // 
            // toolStripButtonSearch
            // 
            this.toolStripButtonSearch.AutoSize = false;
            this.toolStripButtonSearch.Image = global::TFUITable.Properties.Resources.Shell32_023;
            this.toolStripButtonSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonSearch.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonSearch.Name = "toolStripButtonSearch";
            this.toolStripButtonSearch.Size = new System.Drawing.Size(100, 70);
            this.toolStripButtonSearch.Text = "جستجوی پیشرفته";
            this.toolStripButtonSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolStripButtonSearch.Click += new System.EventHandler(this.toolStripButtonSearch_Click);
            // 
            // pnlSearch
            // 
            this.pnlSearch.Controls.Add(this.btnSearch);
            this.pnlSearch.Controls.Add(this.txtBoxSearch);
            this.pnlSearch.Controls.Add(this.label1);
            this.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSearch.Location = new System.Drawing.Point(23, 99);
            this.pnlSearch.Name = "pnlSearch";
            this.pnlSearch.Size = new System.Drawing.Size(602, 43);
            this.pnlSearch.TabIndex = 7;
            // 
            // btnSearch
            // 
            this.btnSearch.Image = global::TFUITable.Properties.Resources.ZoomHS;
            this.btnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSearch.Location = new System.Drawing.Point(158, 11);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(75, 23);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.Text = "جستجو";
            this.btnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // txtBoxSearch
            // 
            this.txtBoxSearch.Location = new System.Drawing.Point(52, 11);
            this.txtBoxSearch.Name = "txtBoxSearch";
            this.txtBoxSearch.Size = new System.Drawing.Size(100, 21);
            this.txtBoxSearch.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(11, 14);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(42, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "جستجو";
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "*.xlsx, *.xls";
            this.saveFileDialog1.Filter = "Excel Files|*.xls;*.xlsx;*.xlsm;*.csv";
            // 
            // ucTableManager
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tblLPnlMain);
            this.Name = "ucTableManager";
            this.Size = new System.Drawing.Size(648, 393);
            this.tblLPnlMain.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.contextMenuStrip1.ResumeLayout(false);
            this.tableLayoutPanel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.toolStripTbl.ResumeLayout(false);
            this.toolStripTbl.PerformLayout();
            this.pnlSearch.ResumeLayout(false);
            this.pnlSearch.PerformLayout();
            this.ResumeLayout(false);

        }
    }
}
