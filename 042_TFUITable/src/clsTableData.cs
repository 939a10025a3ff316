/*
 * Describes table columns and their foreign-key display chains, and sends a range of DataTable
 * rows to an .xlsx file or to a printer. clsColumn holds a column's metadata and walks its FKShow
 * links to find which column is shown and which column is joined on. clsExportToExcel and clsPrint
 * take the same inputs: a column list, a DataTable, a start index and a count. Both output only
 * columns whose m_bShowInTableByUser is true, and they read each cell by the column's m_strName.
 * Export runs on a new thread and reports progress to a wait window, while printing keeps its page
 * position in fields that carry over between PrintPage calls.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Norvivex4FrameworkLib;
using TFUITools;
using System.Windows.Forms;
using System.Drawing;
using ExpandableGridView;
using System.Windows.Forms.VisualStyles;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Threading;

namespace TFUITable
{
    /// <summary>
    /// Pairs a table id with an optional filter string, which defaults to empty when the caller
    /// omits it.
    /// </summary>
    public class clsInput
    {
        public string m_strTableId = "";
        public string m_strWhere = "";

        public clsInput(string strTableId, string strWhere="")
        {
            m_strTableId = strTableId;
            m_strWhere = strWhere;
        }
    }

    public class clsColumn
    {
        /// <summary>
        /// One static logger is shared by every clsColumn instance, and the Get* methods below
        /// write their trace lines to it.
        /// </summary>
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFUITable", false, 0);
        /// <summary>
        /// Editor kind for the column's grid cell; a new column starts as eTextBox.
        /// </summary>
        public enum eColumnType
        {
            eTextBox,
            eComboBox,
            eCheckBox
        }

        public string m_strTableId;
        public string m_strTableName;
        public string m_strTableUIName;
        public string m_strTableQueryName;
        public string m_strId;
        public string m_strName;
        public string m_strUIName;
        public string m_strDefaultValue;
        public bool m_bPK;
        public bool m_bIdentity;
        public bool m_bNullable;
        public bool m_bOrderByDesc;
        public bool m_bOrderByAsc;
        public bool m_bValueNeedSemiColon;
        public bool m_bIsTextType;
        public bool m_bIsDateTime;
        public bool m_bValueEditable;
        public bool m_bShowInTableByTF;
        public bool m_bShowInTableByUser;
        public bool m_bFk;
        /// <summary>
        /// m_FKRef is the column this foreign key references, and m_FKShow is the column whose
        /// value is displayed in its place. m_FKShow may itself be a foreign key, which forms a
        /// chain that the Get* methods walk.
        /// </summary>
        public clsColumn m_FKRef;
        public clsColumn m_FKShow;
        public clsColumn m_IntermediateFKRef;
        public bool m_bTreePointer;
        public int m_iIndexInDgv = 0;
        public eColumnType m_eColumnType = eColumnType.eTextBox;
        public List<clsColumn> m_listAllFKFromThisColumn = new List<clsColumn>();

        public clsColumn()
        { 
        }

        /// <summary>
        /// Stores each argument in its matching field. m_strTableQueryName, m_IntermediateFKRef,
        /// m_bOrderByDesc and m_bOrderByAsc have no parameter here, so they keep their defaults
        /// after this constructor.
        /// </summary>
        public clsColumn( string strTableId, string strTableName, string strtableUIName, string strQueryName, string strId, string strName, string strUIName, 
                          string strDefaultVal, bool bIdentity, bool bPK, bool bNeedSemiColon, bool bIsTextType, bool bIsDateTime, bool bNullable,bool bEditable, bool bShowInTabeByTF, bool bShowInTableByUser,
                          bool bFK, clsColumn FKRef, clsColumn FKShow, List<clsColumn> listAllFKFromThisColumn, bool bTreePointer)
        {
            m_strTableId = strTableId;
            m_strTableName = strTableName;
            m_strTableUIName = strtableUIName;
            m_strId = strId;
            m_strName = strName;
            m_strUIName = strUIName;
            m_strDefaultValue = strDefaultVal;
            m_bIdentity = bIdentity;
            m_bPK = bPK;
            m_bNullable = bNullable;
            m_bValueNeedSemiColon = bNeedSemiColon;
            m_bIsTextType = bIsTextType;
            m_bIsDateTime= bIsDateTime;
            m_bValueEditable = bEditable;
            m_bShowInTableByTF = bShowInTabeByTF;
            m_bShowInTableByUser = bShowInTableByUser;
            m_bFk = bFK;
            // m_FKRef and m_FKShow refer to the caller's objects, not to copies.
            if (FKRef != null)
            {
                m_FKRef = FKRef;
            }
            if (FKShow != null)
            {
                m_FKShow = FKShow;
            }
            // Replaces the empty list from the field initializer with the caller's list. A null
            // argument leaves the field null, and the caller's later changes to the list are seen
            // here.
            m_listAllFKFromThisColumn = listAllFKFromThisColumn;
            m_bTreePointer = bTreePointer;
        }

        /// <summary>
        /// Walks the FKShow chain: while the shown column is itself a FK with both FKRef and FKShow
        /// set, the call moves on to that column. Example: A.m_FKShow is B, B is a FK with m_FKRef
        /// R and m_FKShow C, and C has no FKShow. A returns B.GetFinalFKShow(), which returns C.
        /// The chain must end, because links that loop back would recurse until the stack runs out.
        /// </summary>
        public clsColumn GetFinalFKShow()
        {
            // Start from the current column and follow the chain to the end
            m_logger.AddReportLog($"GetFinalFKShow: Starting for column: {m_strName}", 1, 3);
            
            if (m_FKShow == null)
            {
                m_logger.AddReportLog($"GetFinalFKShow: m_FKShow is null, returning null", 1, 3);
                return null; // No FKShow, can't determine final
            }
            
            m_logger.AddReportLog($"GetFinalFKShow: m_FKShow.m_strName = {m_FKShow.m_strName}", 1, 3);
            m_logger.AddReportLog($"GetFinalFKShow: m_FKShow.m_bFk = {m_FKShow.m_bFk}", 1, 3);
            m_logger.AddReportLog($"GetFinalFKShow: m_FKShow.m_FKRef = {(m_FKShow.m_FKRef != null ? "not null" : "null")}", 1, 3);
            
            // If the FKShow is also a FK, recursively follow the chain
            if (m_FKShow.m_FKRef != null && m_FKShow.m_bFk && m_FKShow.m_FKShow != null)
            {
                m_logger.AddReportLog($"GetFinalFKShow: FKShow is FK with FKShow, recursing...", 1, 3);
                // Recursive call on the FKShow to get its FinalFKShow
                return m_FKShow.GetFinalFKShow();
            }
            
            m_logger.AddReportLog($"GetFinalFKShow: Returning m_FKShow (no recursion needed)", 1, 3);
            // Otherwise, the FKShow is the final column
            return m_FKShow;
        }
        
        /// <summary>
        /// Uses the same stop test as GetFinalFKShow, so both methods end at the same link, but
        /// this one returns that link's FKRef. In the A, B, C example it returns R, while
        /// GetFinalFKShow returns C. With no FKShow at all, the column's own FKRef is returned,
        /// which may be null.
        /// </summary>
        public clsColumn GetFinalFKRef()
        {
            // Start from the current column and follow the chain to the end
            m_logger.AddReportLog($"GetFinalFKRef: Starting for column: {m_strName}", 1, 3);
            
            if (m_FKShow == null)
            {
                m_logger.AddReportLog($"GetFinalFKRef: m_FKShow is null, returning m_FKRef", 1, 3);
                return m_FKRef; // No FKShow, use FKRef as is
            }
            
            // If the FKShow is also a FK, recursively follow the chain
            if (m_FKShow.m_FKRef != null && m_FKShow.m_bFk && m_FKShow.m_FKShow != null)
            {
                m_logger.AddReportLog($"GetFinalFKRef: FKShow is FK with FKShow, recursing...", 1, 3);
                // Recursive call on the FKShow to get its FinalFKRef
                return m_FKShow.GetFinalFKRef();
            }
            
            m_logger.AddReportLog($"GetFinalFKRef: Returning m_FKRef (no recursion needed)", 1, 3);
            // Otherwise, use the current FKRef
            return m_FKRef;
        }
        
        /// <summary>
        /// Looks one step only and never recurses. It needs the FKShow to be a FK with a FKRef but
        /// does not require a further FKShow. In the A, B example it returns R, and if B is an
        /// ordinary column it returns null.
        /// </summary>
        public clsColumn GetIntermediateFKRef()
        {
            // Returns the intermediate table's reference column when there's a chain
            m_logger.AddReportLog($"GetIntermediateFKRef: Starting for column: {m_strName}", 1, 3);
            
            if (m_FKShow == null)
            {
                m_logger.AddReportLog($"GetIntermediateFKRef: m_FKShow is null, returning null", 1, 3);
                return null;
            }
            
            m_logger.AddReportLog($"GetIntermediateFKRef: m_FKShow.m_bFk = {m_FKShow.m_bFk}", 1, 3);
            
            // If the FKShow is also a FK, return its FKRef (which is what we need for JOIN)
            if (m_FKShow.m_bFk && m_FKShow.m_FKRef != null)
            {
                m_logger.AddReportLog($"GetIntermediateFKRef: FKShow is FK, returning m_FKShow.m_FKRef: {m_FKShow.m_FKRef.m_strName}", 1, 3);
                return m_FKShow.m_FKRef;
            }
            
            m_logger.AddReportLog($"GetIntermediateFKRef: FKShow is not FK, returning null", 1, 3);
            return null;
        }
    }

    /// <summary>
    /// Writes chosen DataTable rows to an .xlsx file on a background thread. Meanwhile a wait
    /// window, created and shown by the constructor, lists each progress or error message.
    /// </summary>
    public class clsExportToExcel
    {
        frmWaitAndReport m_frmWait;
        /// <summary>
        /// Every log message goes through this private event, and the constructor wires it to
        /// clsExportToExcel_m_eventLog, which writes to the wait window.
        /// </summary>
        private delegate void m_delLogHandler(string strLog, bool bSuccess);
        private event m_delLogHandler m_eventLog;

        /// <summary>
        /// each time this class used there are an event executed to update inforamtion plabel in form
        /// you can get information text and write it any where
        /// </summary>
        /// <param name="strLog">text log unformation</param>
        /// <param name="bSuccess">tell you if this text success or not to customize color to text label</param>
        private void SetLogEvent(string strLog, bool bSuccess)
        {
            // With no handler attached, the message is dropped.
            if (m_eventLog != null)
                m_eventLog(strLog, bSuccess);
        }

        /// <summary>
        /// constructor
        /// it create event then create frmWaitAndport to view text log progress
        /// </summary>
        public clsExportToExcel()
        {
            // The form is shown on the thread that constructs the object. The export thread later
            // calls Start, AddItemToListView and Finish on that same form.
            m_eventLog += new m_delLogHandler(clsExportToExcel_m_eventLog);
            m_frmWait = new frmWaitAndReport();
            m_frmWait.Show();
        }

        ~clsExportToExcel()
        {
            // The finaliser runs on its own thread: the window is closed on its own.
            if (m_frmWait.IsHandleCreated)
                m_frmWait.BeginInvoke(new MethodInvoker(m_frmWait.Close));
        }

        /// <param name="listColumn">list of columns to export to excel</param>
        /// <param name="dt">data table to export to excel</param>
        /// <param name="strExcelPath">excel path</param>
        /// <param name="iStartIndex">from which row to start count</param>
        /// <param name="iCount">number of rows to count from the start index</param>
        public void ExportDataTable(List<clsColumn> listColumn, DataTable dt, string strExcelPath, int iStartIndex, int iCount)
        {
            // Returns at once, and the success flag of the job is not passed back to the caller,
            // only reported in the wait window. The lambda captures the arguments, so the
            // DataTable is read while the thread runs.
            Thread th = new Thread(() => th_ExportDataTable(listColumn, dt, strExcelPath, iStartIndex, iCount));
            th.Start();
        }

        private void th_ExportDataTable(List<clsColumn> listColumn, DataTable dt, string strExcelPath, int iStartIndex, int iCount)
        {
            // Finish runs after both success and failure, because thJob_ExportDataTable catches
            // its own exceptions.
            m_frmWait.Start("Create Horizontal Table in TF");
            thJob_ExportDataTable(listColumn, dt, strExcelPath, iStartIndex, iCount);
            m_frmWait.Finish();
        }

        /// <summary>
        /// this function to export data to excel
        /// </summary>
        /// <param name="dt">data table include all data from table</param>
        /// <param name="strExcelPath">path of excel that will be create to export data</param>
        /// <param name="iStartIndex">the starting row we will export from data table, index in data table column</param>
        /// <param name="iCount">how many rows we will export from data table</param>
        private bool thJob_ExportDataTable(List<clsColumn> listColumn, DataTable dt, string strExcelPath, int iStartIndex, int iCount)
        {
            try
            {
                // The workbook is written with ClosedXML (Excel itself can't be had here) as the .xlsx at strExcelPath.
                using (ClosedXML.Excel.XLWorkbook excelWorkBook = new ClosedXML.Excel.XLWorkbook())
                {
                    ClosedXML.Excel.IXLWorksheet excelWorkSheet = excelWorkBook.Worksheets.Add("Sheet1");
                    SetLogEvent("Rows count : " + iCount.ToString(), true);

                    // ClosedXML cell coordinates are 1-based, so sheet columns start at 1 and row
                    // 1 holds the headers.
                    int iColumnIndex = 1;

                    //add columns to excel work sheet
                    //i used for loop to access columns from datatable
                    //j used for loop to access all rows inside each column from data table
                    for (int i = 0; i < listColumn.Count; i++)
                    {
                        // Hidden columns are skipped without using up a sheet column, so the sheet
                        // columns stay contiguous. The header text is m_strName, the same key that
                        // is used to read the DataTable.
                        if (listColumn[i].m_bShowInTableByUser)
                        {
                            excelWorkSheet.Cell(1, iColumnIndex).SetValue(listColumn[i].m_strName);
                            excelWorkSheet.Cell(1, iColumnIndex).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.Green;
                            excelWorkSheet.Cell(1, iColumnIndex).Style.Font.FontColor = ClosedXML.Excel.XLColor.White;
                            iColumnIndex++;
                        }
                    }

                    //add rows to work sheet
                    int iRowIndex = 2;
                    // Copies rows iStartIndex through iStartIndex+iCount-1. For example, start 10
                    // and count 5 put DataTable rows 10 to 14 on sheet rows 2 to 6 and log Export
                    // Row 11 to 15. A range past the table's end throws, the exception is caught
                    // below, and no file is saved.
                    for (int j = iStartIndex; j < iStartIndex + iCount; j++)
                    {
                        iColumnIndex = 1;
                        for (int i = 0; i < listColumn.Count; i++)
                        {
                            if (listColumn[i].m_bShowInTableByUser)
                            {
                                // DBNull becomes an empty cell. Every value is written as the text
                                // from ToString, so numbers and dates appear as strings in the
                                // sheet. A column name missing from dt throws and ends the export.
                                string strCellValue = dt.Rows[j][listColumn[i].m_strName] == DBNull.Value ? "" : dt.Rows[j][listColumn[i].m_strName].ToString();
                                excelWorkSheet.Cell(iRowIndex, iColumnIndex).SetValue(strCellValue);
                                iColumnIndex++;
                            }
                        }
                        iRowIndex++;
                        SetLogEvent("Export Row " + (j + 1).ToString(), true);
                    }

                    // Saving happens only after all rows are written, so a failure in the loops
                    // leaves no file.
                    excelWorkBook.SaveAs(strExcelPath);
                    SetLogEvent("Save excel file in " + strExcelPath, true);
                }
            }
            catch (Exception ex)
            {
                // Any failure, including one while saving, is listed as an error entry, and the
                // method returns false.
                SetLogEvent("Exception : " + ex.Message, false);
                return false;
            }
            return true;
        }

        /// <summary>
        /// release memory heap manual
        /// </summary>
        /// <param name="obj">object need to reelase from memory</param>
        private bool ReleaseObject(object obj)
        {
            try
            {
                Marshal.ReleaseComObject(obj);
                obj = null;
            }
            catch (Exception ex)
            {
                obj = null;
                SetLogEvent("Unable to release the object " + ex.Message, false);
                return false;
            }
            finally
            {
                GC.Collect();
            }
            return true;
        }

        /// <summary>
        /// Adds each message to the wait window's list, marked as a success or an error by the
        /// flag.
        /// </summary>
        private void clsExportToExcel_m_eventLog(string strLog, bool bSuccess)
        {
            if (bSuccess)
            {
                m_frmWait.AddItemToListView(frmWaitAndReport.eReport.eSuccess, strLog);
            }
            else
            {
                m_frmWait.AddItemToListView(frmWaitAndReport.eReport.eError, strLog);
            }
        }
    }

    /// <summary>
    /// Prints chosen DataTable rows as a grid of equal-width columns over as many pages as needed.
    /// Print stores the inputs and shows the dialog, and BeginPrint resets the paging state. Each
    /// PrintPage call then draws rows from iRow until the page is full and leaves iRow at the first
    /// row that did not fit.
    /// </summary>
    class clsPrint
    {
        Font m_Font;
        PrintDocument m_PrintDocument;
        string m_strTableName = "";
        List<clsColumn> m_listColumn = new List<clsColumn>();
        DataTable m_dt = new DataTable();
        int m_iSatrtIndex = 0;
        int m_iCount = 0;

        /// <summary>
        /// Left edge and width of each visible column, in the order of the visible columns. They
        /// are filled on the first page and reused by every later page.
        /// </summary>
        ArrayList arrColumnLefts = new ArrayList();
        ArrayList arrColumnWidths = new ArrayList();
        int iCellHeight = 0;
        int iTotalWidth = 0;
        /// <summary>
        /// Next DataTable row to print; it carries over from one PrintPage call to the next.
        /// </summary>
        int iRow = 0;
        bool bFirstPage = false;
        /// <summary>
        /// When set, the title, date and header row are drawn before the next data row.
        /// </summary>
        bool bNewPage = false;
        int iHeaderHeight = 0;

        StringFormat strFormat;

        public clsPrint()
        {
            m_PrintDocument = new PrintDocument();
            m_PrintDocument.BeginPrint += new System.Drawing.Printing.PrintEventHandler(m_PrintDocument_BeginPrint);
            m_PrintDocument.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(m_PrintDocument_PrintPage);
        }

        /// <summary>
        /// Runs once per print job before the first page, so every job starts again at
        /// m_iSatrtIndex with fresh column positions.
        /// </summary>
        private void m_PrintDocument_BeginPrint(object sender, PrintEventArgs e)
        {
            try
            {
                strFormat = new StringFormat();
                strFormat.Alignment = StringAlignment.Near;
                strFormat.LineAlignment = StringAlignment.Center;
                strFormat.Trimming = StringTrimming.EllipsisCharacter;
                
                arrColumnLefts.Clear();
                arrColumnWidths.Clear();
                iCellHeight = 0;
                iRow = m_iSatrtIndex;
                bFirstPage = true;
                bNewPage = true;

                iTotalWidth = 0;
                foreach (clsColumn col in m_listColumn)
                {
                    if (col.m_bShowInTableByUser)
                    {
                        // Each visible column counts 100 units, so iTotalWidth is 100 times the
                        // number of visible columns, and 0 when none are visible.
                        iTotalWidth += 100;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void m_PrintDocument_PrintPage(object sender, PrintPageEventArgs e)
        {
            try
            {
                int iLeft = e.MarginBounds.Left;
                int iTop = e.MarginBounds.Top;
                bool bMore = false;
                int iWidth = 0;
                if (bFirstPage)
                {
                    foreach (clsColumn col in m_listColumn)
                    {
                        if (col.m_bShowInTableByUser)
                        {
                            // The expression reduces to MarginBounds.Width * 100 / iTotalWidth,
                            // which is one equal share per visible column. For example, three
                            // visible columns (300 units) on a 650-pixel margin width give
                            // floor(216.67) = 216 pixels each.
                            iWidth = (int)Math.Floor((double)(((double)100 / iTotalWidth) * iTotalWidth * ((double)e.MarginBounds.Width / iTotalWidth)));
                            // Measures the table's UI name, not the column's name, and is
                            // overwritten for each column. The value kept is the one for the last
                            // visible column plus 11 pixels.
                            iHeaderHeight = (int)e.Graphics.MeasureString(col.m_strTableUIName, m_Font, iWidth).Height + 11;
                            arrColumnLefts.Add(iLeft);
                            arrColumnWidths.Add(iWidth);
                            iLeft += iWidth;
                        }
                    }
                }

                // Starts from iRow rather than the start index, so each page resumes where the
                // previous one stopped. After each drawn row, iTop grows by the row height.
                for (; iRow < m_iSatrtIndex+m_iCount; iRow++, iTop += iCellHeight)
                {
                    DataRow row = m_dt.Rows[iRow];

                    iCellHeight = 35;
                    int iCount = 0;
                    // A row that would reach the bottom margin is not drawn. The break comes
                    // before iRow increments, so this row opens the next page, and because
                    // bFirstPage becomes false the stored column positions are reused.
                    if (iTop + iCellHeight >= e.MarginBounds.Height + e.MarginBounds.Top)
                    {
                        bNewPage = true;
                        bFirstPage = false;
                        bMore = true;
                        break;
                    }

                    // The title is drawn at the left and the current date and time at the right,
                    // both placed above the top margin. After them, the header row fills the top
                    // of the margin area.
                    if (bNewPage)
                    {
                        e.Graphics.DrawString(m_strTableName, new Font(m_Font, FontStyle.Bold), Brushes.Black,
                        e.MarginBounds.Left ,  e.MarginBounds.Top - e.Graphics.MeasureString(m_strTableName, new Font(m_Font, FontStyle.Bold), e.MarginBounds.Width).Height- 13);

                        String strDate = DateTime.Now.ToLongDateString() + " " + DateTime.Now.ToShortTimeString();

                        e.Graphics.DrawString(strDate, new Font(m_Font, FontStyle.Bold), Brushes.Black,
                            e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(strDate, new Font(m_Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - e.Graphics.MeasureString(m_strTableName, new Font(new Font(m_Font, FontStyle.Bold),FontStyle.Bold), e.MarginBounds.Width).Height - 13);

                        iTop = e.MarginBounds.Top;
                        foreach (clsColumn col in m_listColumn)
                        {
                            if (col.m_bShowInTableByUser)
                            {
                                e.Graphics.FillRectangle(new SolidBrush(Color.LightGray), new Rectangle((int)arrColumnLefts[iCount], iTop, (int)arrColumnWidths[iCount], iHeaderHeight));
                                e.Graphics.DrawRectangle(Pens.Black, new Rectangle((int)arrColumnLefts[iCount], iTop, (int)arrColumnWidths[iCount], iHeaderHeight));
                                e.Graphics.DrawString(col.m_strUIName, m_Font, new SolidBrush(Color.Black), new RectangleF((int)arrColumnLefts[iCount], iTop, (int)arrColumnWidths[iCount], iHeaderHeight), strFormat);
                                iCount++;
                            }
                        }
                        bNewPage = false;
                        iTop += iHeaderHeight;
                    }
                    iCount = 0;
                    for (int i=0;i< m_listColumn.Count; i++)
                    {
                        if (m_listColumn[i].m_bShowInTableByUser)
                        {
                            // A null cell leaves its box empty but still gets a border, so the
                            // grid has no gaps.
                            if (row[m_listColumn[i].m_strName] != DBNull.Value)
                            {
                                e.Graphics.DrawString(row[m_listColumn[i].m_strName].ToString(), m_Font, new SolidBrush(Color.Black), new RectangleF((int)arrColumnLefts[iCount], iTop, (int)arrColumnWidths[iCount], iCellHeight), strFormat);
                            }
                            e.Graphics.DrawRectangle(Pens.Black, new Rectangle((int)arrColumnLefts[iCount], iTop, (int)arrColumnWidths[iCount], iCellHeight));
                            iCount++;
                        }
                    }
                }

                // Only a break for lack of space asks for another page. When the loop reaches the
                // last row, the job ends.
                if (bMore)
                    e.HasMorePages = true;
                else
                    e.HasMorePages = false;
            }
            catch (Exception ex)
            {
                // After an error, a message box is shown and HasMorePages keeps its default of
                // false, so printing stops.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Sets every field that BeginPrint and PrintPage read before the dialog starts the job. If
        /// the dialog is cancelled, nothing is printed. The given font is used for all text, with
        /// bold copies of it for the title and date.
        /// </summary>
        public void Print(List<clsColumn> listColumn, DataTable dt, int iStartIndex, int iCount, string strTableName, Font font)
        {
            m_listColumn = listColumn;
            m_Font = font;
            m_strTableName = strTableName;
            m_dt = dt;
            m_iSatrtIndex = iStartIndex;
            m_iCount = iCount;
            iRow = m_iSatrtIndex;

            PrintDialog dlg = new PrintDialog();
            dlg.Document = m_PrintDocument;
            dlg.UseEXDialog = true;
            
            if (DialogResult.OK == dlg.ShowDialog())
            {
                // The table name becomes the document name of the print job.
                m_PrintDocument.DocumentName = strTableName;
                m_PrintDocument.Print();
            }
        }

    }

}
