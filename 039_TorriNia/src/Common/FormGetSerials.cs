/*
 * Collects a list of goods rows in an editable grid, with a serial number, count, price, store and
 * shelf for each, and validates it before handing the rows back to the caller. The caller sets
 * CallFrom, InOut and IsPreFactureCallFrom before showing the form. Load then hides columns to
 * suit CallFrom and fills the store combo from the dynamic stores table. Double-clicking the name
 * cell picks a product; double-clicking the shelf cell picks a shelf for the row's store. OK
 * validates every row against the database, resolves store IDs and publishes the grid rows through
 * Stuffs with result set to "OK"; a narrow side grid keeps row numbers in step with the main grid.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Data.SqlClient;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar.SuperGrid;
using DevComponents.DotNetBar.Rendering;

namespace TorriNia.Common
{
    public partial class FormGetSerials : DevComponents.DotNetBar.Office2007Form
    {
        /// <summary>
        /// Set to "Cancel" on load and to "OK" only after every row passes validation, so callers
        /// read this rather than the dialog result alone.
        /// </summary>
        public string result;
        /// <summary>
        /// When true, the shelf column is hidden and a picked product's comment field is copied
        /// into the row.
        /// </summary>
        public bool InOut;
        /// <summary>
        /// Set in PackForm once a product without serial is picked; while true, further product
        /// picks and the Add and Copy buttons are blocked until that row is removed.
        /// </summary>
        public bool withoutSerialEntered;
        /// <summary>
        /// When true, serials are neither required, limited to a count of one, nor checked for
        /// duplicates.
        /// </summary>
        public bool IsPreFactureCallFrom;
        /// <summary>
        /// Compared against fixed form names in Load, in the product-pick handler and in OK
        /// validation to switch columns, buttons and checks.
        /// </summary>
        public String CallFrom;
        /// <summary>
        /// Assigned the grid's own row collection on OK, not a separate list, so it reflects the
        /// grid's rows as they are then.
        /// </summary>
        public DataGridViewRowCollection Stuffs;
        /// <summary>
        /// Row order matches the order of ColumnXStoreName items, so a combo item's index is also
        /// the row index of its store; column 0 supplies the store ID and column 1 the shown name.
        /// </summary>
        DataTable myDynamicStoresTbl;
        /// <summary>
        /// Created once in Load and reused for every product pick, so each pick reuses the same
        /// dialog instance.
        /// </summary>
        Sell.FormInput myFormInput;

        public FormGetSerials()
        {
            InitializeComponent();
        }

        private void FormGetSerials_Load(object sender, EventArgs e)
        {
            // Default outcome, kept when the user cancels.
            result = "Cancel";
            myFormInput = new Sell.FormInput();
            if (InOut)
            {
                dataGridViewXStuffs.Columns["ColumnXShelf"].Visible = false;
            }

            #region Form Option
            // Each CallFrom block only changes column visibility or button state; an unknown value
            // leaves the designer defaults.
            if (CallFrom == "SellForm")
            {
                dataGridViewXStuffs.Columns["ColumnXDiscount"].Visible = true;
            }

            if(CallFrom == "BuyForm")
            {
                dataGridViewXStuffs.Columns["ColumnXDiscount"].Visible = true;
                dataGridViewXStuffs.Columns["ColumnXWarranty"].Visible = false;
            }

            if (CallFrom == "StoreForm")
            {
                dataGridViewXStuffs.Columns["ColumnXPrice"].Visible = false;
                dataGridViewXStuffs.Columns["ColumnXWarranty"].Visible = false;
            }

            if (CallFrom == "PackForm")
            {
                dataGridViewXStuffs.Columns["ColumnXPrice"].Visible = false;
                dataGridViewXStuffs.Columns["ColumnXWarranty"].Visible = false;
            }

            // Production rows are fixed by the caller: rows cannot be added, removed or copied,
            // and name and count are read-only.
            if (CallFrom == "ProduceForm")
            {
                dataGridViewXStuffs.Columns["ColumnXPrice"].Visible = false;
                dataGridViewXStuffs.Columns["ColumnXWarranty"].Visible = false;
                buttonXAdd.Enabled = false;
                buttonXRemove.Enabled = false;
                buttonXCopy.Enabled = false;
                ColumnXCount.ReadOnly = true;
                ColumnXStuffName.ReadOnly = true;
            }

            #endregion

            myDynamicStoresTbl = new DataTable("DynamicStoresTbl");
            // Reads every dynamic store so the combo list and myDynamicStoresTbl share one order,
            // which store lookups by index rely on.
            SqlDataAdapter dt = new SqlDataAdapter("SELECT * FROM [tblSTORE_DynamicStores]", Properties.Settings.Default.Norvivex_StoreConnectionString);
            dt.Fill(myDynamicStoresTbl);
            ColumnXStoreName.Items.Clear();

            foreach (DataRow myasrow in myDynamicStoresTbl.Rows)
            {
                // Adding in table order keeps item index i matched to row i of myDynamicStoresTbl.
                ColumnXStoreName.Items.Add(myasrow.ItemArray[1].ToString());
            }
        }

        private void dataGridViewXSerials_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Header cells report -1 indexes; ignoring them keeps Rows[e.RowIndex] valid below.
            if (e.ColumnIndex < 0 || e.RowIndex < 0)
                return;

            if (dataGridViewXStuffs.Columns[e.ColumnIndex].Name == "ColumnXStuffName")
            {
                if (CallFrom == "ProduceForm")
                    return ;
                // Once a product without serial has been picked in PackForm, no other product may
                // be chosen.
                if (CallFrom == "PackForm" && withoutSerialEntered)
                    return;

                myFormInput.CallFrom = this.CallFrom;
                myFormInput.ShowDialog();
                // On OK the product row fills the grid row by position: 0 is the ID, 1 the name, 6
                // the price, 5 the warranty and 8 the comment; discount starts at "0" and count at
                // "1".
                if (myFormInput.dialogResult == "OK")
                {
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXStuffName"].Value = myFormInput.returnRow.ItemArray[1].ToString();
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXStuffID"].Value = myFormInput.returnRow.ItemArray[0].ToString();
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXPrice"].Value = myFormInput.returnRow.ItemArray[6].ToString();
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXDiscount"].Value = "0";
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXWarranty"].Value = myFormInput.returnRow.ItemArray[5].ToString();
                    dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXCount"].Value = "1";
                    if (InOut)
                    {
                        dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXComment"].Value = myFormInput.returnRow.ItemArray[8].ToString();
                    }
                    // A null has-serial flag is stored as false so Convert.ToBoolean on this cell
                    // never meets DBNull later.
                    if (myFormInput.returnRow.ItemArray[10] == DBNull.Value)
                    {
                        dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXHasSerial"].Value = false;
                    }
                    else
                    {
                        dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXHasSerial"].Value = (bool)myFormInput.returnRow.ItemArray[10];
                    }

                    // Picking a product without serial in PackForm locks Add and Copy;
                    // buttonXRemove_Click unlocks them when such a row is removed.
                    if (CallFrom == "PackForm" && !Convert.ToBoolean(dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXHasSerial"].Value))
                    {
                        buttonXAdd.Enabled = false;
                        buttonXCopy.Enabled = false;
                        withoutSerialEntered = true;
                    }
                }
            }
            #region Shelve Choosing
            if (dataGridViewXStuffs.Columns[e.ColumnIndex].Name == "ColumnXShelf")
            {

                try
                {
                    FormGetShelf myFormGetShelf = new FormGetShelf();
                    // The combo index of the row's store name is also its row in
                    // myDynamicStoresTbl; with no store chosen IndexOf gives -1, Rows[-1] throws
                    // and the catch below leaves the row unchanged.
                    int x = ColumnXStoreName.Items.IndexOf((dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXStoreName"].Value));
                    myFormGetShelf.StoreID = (int)myDynamicStoresTbl.Rows[x].ItemArray[0];
                    // Places the shelf dialog 80 pixels left of and 50 pixels above the clicked
                    // cell's screen position.
                    myFormGetShelf.Location = new Point(this.RectangleToScreen(dataGridViewXStuffs.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, true)).Left - 80, this.RectangleToScreen(dataGridViewXStuffs.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, true)).Top - 50);

                    DialogResult dr = myFormGetShelf.ShowDialog();
                    if (dr == DialogResult.OK && e.RowIndex > -1)
                    {
                        dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXShelf"].Value = myFormGetShelf.ShelfName;
                        dataGridViewXStuffs.Rows[e.RowIndex].Cells["ColumnXShelfID"].Value = Convert.ToString(myFormGetShelf.ShelfID);
                        // Commits the new shelf values so they are not left in a pending edit when
                        // OK reads them.
                        dataGridViewXStuffs.EndEdit();
                    }
                }
                catch
                {

                }
            }
            #endregion

        }

        private void buttonXOK_Click(object sender, EventArgs e)
        {
            // Lets pending UI work, such as a cell edit in progress, complete before the rows are
            // read.
            Application.DoEvents();
            int index = 0;

            // First pass drops rows whose product name is null or empty; i-- re-checks the index
            // that the next row slides into after RemoveAt.
            int count = dataGridViewXStuffs.Rows.Count;
            for (int i = 0; i < count; i++)
            {
                try
                {
                    if (dataGridViewXStuffs.Rows[i].Cells["ColumnXStuffName"].Value == null || dataGridViewXStuffs.Rows[i].Cells["ColumnXStuffName"].Value.ToString() == "")
                    {
                        dataGridViewXStuffs.Rows.RemoveAt(i);
                        i--;
                    }
                }
                catch
                {
                }

            }
            Application.DoEvents();
            // Second pass: index tracks the same row as the foreach variable, and any failing
            // check shows a message naming row index+1 and returns, leaving result as "Cancel" and
            // the form open.
            foreach (DataGridViewRow row in dataGridViewXStuffs.Rows)
            {
                #region Is Exsit Row
                if (dataGridViewXStuffs.Rows[index].Cells["ColumnXStuffName"].Value == null)
                {
                    MessageBox.Show("لطفا فیلد نام کالای ردیف " + Convert.ToString(index + 1) + " را تکمیل کنید");
                    return;
                }

                bool is_remain = false;
                DataTable GCPTbl = new DataTable("GCPTbl");
                // The name is passed as a parameter, and exactly one matching product row is
                // required; zero or several matches both stop validation.
                SqlDataAdapter GCPda = new SqlDataAdapter("SELECT * FROM [tblIMS_GroupComponentProduct] WHERE chName = @chName", Properties.Settings.Default.Norvivex_ForeignConnectionString);
                GCPda.SelectCommand.Parameters.AddWithValue("@chName", dataGridViewXStuffs.Rows[index].Cells["ColumnXStuffName"].Value.ToString());
                GCPda.Fill(GCPTbl);
                if (GCPTbl.Rows.Count != 1)
                {
                    MessageBox.Show(" نام کالای ردیف " + Convert.ToString(index + 1) + " در جداول سیستم هوشمند یافت نشد ");
                    return;
                }
                // Sell rows accept a discount as a plain integer or with a "%" suffix; a value
                // that fails integer parsing, or a null cell, is reported as invalid.
                if (CallFrom == "SellForm")
                {
                    int MaximumDiscount = 0;
                    string DiscountString = "0";
                    try
                    {
                        if (dataGridViewXStuffs.Rows[index].Cells["ColumnXDiscount"].Value.ToString().Contains("%"))
                        {
                            DiscountString = dataGridViewXStuffs.Rows[index].Cells["ColumnXDiscount"].Value.ToString().Trim('%');
                            Convert.ToInt32(DiscountString);
                        }
                        else
                        {
                            Convert.ToInt32(dataGridViewXStuffs.Rows[index].Cells["ColumnXDiscount"].Value);
                        }
                        MaximumDiscount = (int)GCPTbl.Rows[0].ItemArray[7];
                    }
                    catch
                    {
                        MessageBox.Show(" فیلد تخفیف ردیف " + Convert.ToString(index + 1) + " نا معتبر است ");
                        return;
                    }
                    // For a "%" value such as "15%", DiscountString is "15" and must not exceed
                    // the product's maximum discount from column 7.
                    if (Convert.ToInt32(DiscountString) > MaximumDiscount)
                    {
                        MessageBox.Show(" فیلد تخفیف ردیف " + Convert.ToString(index + 1) + " نمیتواند بیشتر از " + (MaximumDiscount).ToString() + " درصد باشد");
                        return;
                    }
                }
                // Products whose column 3 holds 2 skip all row validation below; their store is
                // forced to the first combo item and FillNullValues is not applied.
                if ((int)GCPTbl.Rows[0].ItemArray[3] == 2)
                {
                    is_remain = true;
                }
                #endregion

                if (is_remain == true)
                {
                    dataGridViewXStuffs.Rows[index].Cells["ColumnXStoreName"].Value = ColumnXStoreName.Items[0].ToString();
                    index++;
                }
                else
                {
                    #region validation
                    // Serial rules are relaxed for pre-facture callers; otherwise a serialised
                    // product needs a serial and a count of one.
                    if (dataGridViewXStuffs.Rows[index].Cells["ColumnXSerialNO"].Value == null && Convert.ToBoolean(dataGridViewXStuffs.Rows[index].Cells["ColumnXHasSerial"].Value) && IsPreFactureCallFrom == false)
                    {
                        MessageBox.Show("لطفا فیلد شماره سریال ردیف " + Convert.ToString(index + 1) + " را تکمیل کنید");
                        return;
                    }

                    if (dataGridViewXStuffs.Rows[index].Cells["ColumnXStoreName"].Value == null)
                    {
                        MessageBox.Show("لطفا فیلد نام انبار ردیف " + Convert.ToString(index + 1) + " را تکمیل کنید");
                        return;
                    }

                    if (dataGridViewXStuffs.Rows[index].Cells["ColumnXCount"].Value == null)
                    {
                        MessageBox.Show("لطفا فیلد تعداد ردیف " + Convert.ToString(index + 1) + " را تکمیل کنید");
                        return;
                    }


                    try
                    {
                        // Count must parse as an integer other than zero; text such as "abc" fails
                        // in the catch with the same message.
                        int count3 = Convert.ToInt32(dataGridViewXStuffs.Rows[index].Cells["ColumnXCount"].Value);
                        if (count3 == 0)
                        {
                            MessageBox.Show("لطفا فیلد تعداد ردیف " + Convert.ToString(index + 1) + " را تصحبح کنید");
                            return;
                        }
                    }
                    catch
                    {
                        MessageBox.Show("لطفا فیلد تعداد ردیف " + Convert.ToString(index + 1) + " را تصحبح کنید");
                        return;
                    }

                    try
                    {
                        // Price is checked only when set, shown and not on the store form; a
                        // non-integer price stops validation.
                        if (dataGridViewXStuffs.Rows[index].Cells["ColumnXPrice"].Value != null && CallFrom != "StoreForm" && dataGridViewXStuffs.Columns["ColumnXPrice"].Visible == true)
                            Convert.ToInt32(dataGridViewXStuffs.Rows[index].Cells["ColumnXPrice"].Value);
                    }
                    catch
                    {
                        MessageBox.Show("لطفا فیلد قیمت ردیف " + Convert.ToString(index + 1) + " را تصحبح کنید");
                        return;
                    }

                    if (Convert.ToInt32(dataGridViewXStuffs.Rows[index].Cells["ColumnXCount"].Value) > 1 && Convert.ToBoolean(dataGridViewXStuffs.Rows[index].Cells["ColumnXHasSerial"].Value) && IsPreFactureCallFrom == false)
                    {
                        MessageBox.Show("فیلد تعداد ردیف " + Convert.ToString(index + 1) + " نمیتواند بیشتر از یک باشد");
                        return;
                    }

                    #endregion

                    if (row.Cells["ColumnXStoreName"].Value != null)
                    {
                        // Converts the chosen store name to its ID through the shared index
                        // between combo items and myDynamicStoresTbl.
                        row.Cells["ColumnXStoreID"].Value = myDynamicStoresTbl.Rows[ColumnXStoreName.Items.IndexOf(row.Cells["ColumnXStoreName"].Value)].ItemArray[0].ToString();
                    }

                    if (Convert.ToBoolean(row.Cells["ColumnXHasSerial"].Value))
                    {
                        // Compares this row's serial with every other serialised row that has a
                        // serial; the first equal pair stops OK.
                        foreach (DataGridViewRow rowd in dataGridViewXStuffs.Rows)
                        {
                            if (rowd.Cells["ColumnXStuffName"].Value != null)
                            {
                                if (Convert.ToBoolean(rowd.Cells["ColumnXHasSerial"].Value))
                                {
                                    if (rowd.Cells["ColumnXSerialNO"].Value != null && rowd.Cells["ColumnXSerialNO"].Value.ToString() != "")
                                    {
                                        if (IsPreFactureCallFrom == false && row.Index != rowd.Index && row.Cells["ColumnXSerialNO"].Value.ToString() == rowd.Cells["ColumnXSerialNO"].Value.ToString())
                                        {
                                            MessageBox.Show("سریال " + row.Cells["ColumnXSerialNO"].Value.ToString() + " تکراری است");
                                            return;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    index++;
                    // Cleans the row only after all its checks pass, so a failing row is left as
                    // the user typed it.
                    FillNullValues(row);
                }

            }
            Stuffs = dataGridViewXStuffs.Rows;
            Application.DoEvents();
            result = "OK";
            // Ends ShowDialog by its DialogResult, which hides the form (Mono leaves the other windows disabled when a
            // modal form is only hidden).
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Normalises two optional cells so readers of Stuffs can convert them directly: a damaged
        /// flag that fails boolean conversion becomes false, and a null comment, whose ToString
        /// throws, becomes an empty string.
        /// </summary>
        private void FillNullValues(DataGridViewRow row)
        {
            foreach (DataGridViewCell cell in row.Cells)
            {
                if (cell.ColumnIndex == dataGridViewXStuffs.Columns["ColumnXStuffDamaged"].Index)
                {
                    try
                    {
                        Convert.ToBoolean(cell.Value);
                    }
                    catch
                    {
                        cell.Value = false;
                    }
                }

                if (cell.ColumnIndex == dataGridViewXStuffs.Columns["ColumnXComment"].Index)
                {
                    try
                    {
                        cell.Value = cell.Value.ToString();
                    }
                    catch
                    {
                        cell.Value = "";
                    }
                }
            }
        }

        private void buttonXCancel_Click(object sender, EventArgs e)
        {
            // Closes without touching result, so the caller still sees "Cancel".
            this.Close();
        }

        private void buttonXAdd_Click(object sender, EventArgs e)
        {
            // New rows start with the first store selected; this needs at least one store loaded
            // in Load.
            dataGridViewXStuffs.Rows.Add(1);
            dataGridViewXStuffs.Rows[dataGridViewXStuffs.Rows.Count - 1].Cells["ColumnXStoreName"].Value = ColumnXStoreName.Items[0].ToString();
        }

        private void buttonXCopy_Click(object sender, EventArgs e)
        {
            // Copies the single selected row; every cell is duplicated except the serial, which
            // gets the next free number.
            if (dataGridViewXStuffs.Rows.Count > 0 && dataGridViewXStuffs.SelectedRows.Count == 1)
            {
                object[] myrow = new object[dataGridViewXStuffs.SelectedRows[0].Cells.Count];
                for (int i = 0; i < dataGridViewXStuffs.SelectedRows[0].Cells.Count; i++)
                {
                    if (dataGridViewXStuffs.Columns[dataGridViewXStuffs.SelectedRows[0].Cells[i].ColumnIndex].Name == "ColumnXSerialNO")
                    {
                        try
                        {
                            string num = "";
                            string myBase = "";
                            string oldSerial = dataGridViewXStuffs.SelectedRows[0].Cells[i].Value.ToString();
                            // Collects the trailing digit run of the serial; character codes 48 to
                            // 57 are the ASCII digits, and any other character restarts the run.
                            foreach (char c in oldSerial.ToCharArray())
                            {
                                try
                                {
                                    if (Convert.ToInt16(c) < 58 && Convert.ToInt16(c) > 47)
                                    {
                                        num += c;
                                    }
                                    else
                                    {
                                        num = "";
                                    }
                                }
                                catch
                                {
                                    num = "";
                                }
                            }
                            if (num == "")
                            {
                                num = "0";
                            }
                            // Trims the digits off the end to get the prefix; for "AB12", num is
                            // "12" and myBase is "AB", and with no trailing digits num is "0".
                            myBase = oldSerial.TrimEnd(num.ToCharArray());
                            // Raises num to the largest suffix among rows whose serial contains
                            // the prefix; rows with a null serial or a non-numeric suffix are
                            // skipped by the catch.
                            foreach (DataGridViewRow row in dataGridViewXStuffs.Rows)
                            {
                                try
                                {
                                    string nw = row.Cells["ColumnXSerialNO"].Value.ToString();

                                    if (nw.Contains(myBase))
                                    {
                                        if (Convert.ToDecimal(num) < Convert.ToDecimal(nw.TrimStart(myBase.ToCharArray())))
                                        {
                                            num = nw.TrimStart(myBase.ToCharArray());
                                        }
                                    }
                                }
                                catch
                                {
                                }
                            }
                            // With rows "AB12" and "AB15", num ends as "15" and the copy gets
                            // "AB16"; if any step throws, the copy keeps the old serial.
                            oldSerial = myBase + (Convert.ToString(Convert.ToDecimal(num) + 1));
                            myrow[i] = oldSerial;
                        }
                        catch
                        {
                            myrow[i] = dataGridViewXStuffs.SelectedRows[0].Cells[i].Value;
                        }
                    }
                    else
                    {
                        myrow[i] = dataGridViewXStuffs.SelectedRows[0].Cells[i].Value;
                    }

                }
                
                
                dataGridViewXStuffs.Rows.Add(myrow);
            }
        }

        private void buttonXRemove_Click(object sender, EventArgs e)
        {
            if (dataGridViewXStuffs.Rows.Count > 0 && dataGridViewXStuffs.SelectedCells.Count > 0)
            {
                // Removing a row without serial undoes the PackForm lock set when such a product
                // was picked.
                if (dataGridViewXStuffs.SelectedCells.Count > 0 && dataGridViewXStuffs.Rows[dataGridViewXStuffs.SelectedCells[0].RowIndex].Cells["ColumnXHasSerial"].Value != null && !Convert.ToBoolean(dataGridViewXStuffs.Rows[dataGridViewXStuffs.SelectedCells[0].RowIndex].Cells["ColumnXHasSerial"].Value))
                {
                    buttonXAdd.Enabled = true;
                    buttonXCopy.Enabled = true;
                    withoutSerialEntered = false;
                }
                dataGridViewXStuffs.Rows.RemoveAt(dataGridViewXStuffs.SelectedCells[0].RowIndex);
            }

        }

        /// <summary>
        /// Each added row appends the new row count to the side grid, so it always shows 1 to n.
        /// </summary>
        private void dataGridViewXStuffs_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            Application.DoEvents();
            dataGridViewRowIndex.Rows.Add(dataGridViewXStuffs.Rows.Count.ToString());
            dataGridViewRowIndex.Refresh();
        }

        private void dataGridViewXStuffs_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            // Removing always drops the last number, keeping the side grid's count equal to the
            // main grid's.
            dataGridViewRowIndex.Rows.RemoveAt(dataGridViewRowIndex.Rows.Count - 1);
            dataGridViewRowIndex.Refresh();
        }

        private void dataGridViewXStuffs_Scroll(object sender, ScrollEventArgs e)
        {
            // Keeps the side grid's numbers aligned with the rows shown in the main grid.
            dataGridViewRowIndex.FirstDisplayedScrollingRowIndex = dataGridViewXStuffs.FirstDisplayedScrollingRowIndex;
        }
    }
}
