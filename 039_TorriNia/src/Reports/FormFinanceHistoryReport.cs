/*
 * Lists rows of the transactions table in a read-only grid and narrows them with a BindingSource
 * filter built from the search panel. Load fills that table through the table adapter and adds a
 * "CompanyPerson" table of at most 50 rows to a separate DataSet, listing each row in the combo
 * box. The find and refresh buttons reload that same table by name search or in full. The search
 * button rebuilds the filter, and the key handlers keep non-digit keys out of the invoice number
 * box.
 */
namespace TorriNia.Reports
{
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;

    public partial class FormFinanceHistoryReport : DevComponents.DotNetBar.Office2007Form
    {
        /// <summary>
        /// Shown while Load fills the tables and closed when Load finishes.
        /// </summary>
        private TorriNia.Common.FormWait myFormWait = new TorriNia.Common.FormWait();
        /// <summary>
        /// Holds the "CompanyPerson" table only after Load adds it; the find and refresh handlers
        /// index that table by name, so they rely on Load having run first.
        /// </summary>
        private DataSet MyForeignDataSet = new DataSet();
        /// <summary>
        /// Set by KeyDown and read by the KeyPress of the same keystroke.
        /// </summary>
        private bool NonNumericEntered;

        public FormFinanceHistoryReport()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Reloads the company/person list with rows whose chName or chPFName contains the combo's
        /// current text; an empty text makes the pattern '%%', which matches any non-null value.
        /// </summary>
        private void buttonXFindCP_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.AppStarting;
            this.comboBoxExCP.Items.Clear();
            this.MyForeignDataSet.Tables["CompanyPerson"].Rows.Clear();
            SqlDataAdapter searchAdapter = new SqlDataAdapter("SELECT * FROM [tblIMS_CompanyPerson] WHERE ((chName LIKE '%' + @search + '%') OR ([chPFName] LIKE '%' + @search + '%'))", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString);
            searchAdapter.SelectCommand.Parameters.AddWithValue("@search", this.comboBoxExCP.Text);
            searchAdapter.Fill(this.MyForeignDataSet.Tables["CompanyPerson"]);
            foreach (DataRow row1 in this.MyForeignDataSet.Tables["CompanyPerson"].Rows)
            {
                // A row becomes one combo entry: column 2 alone, or "column2 ، column3" when
                // column 3 is non-empty. For example, "A" and "B" give "A ، B", which GetCPID splits.
                if ((row1.ItemArray[3].ToString() != ""))
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString() + " ، " + row1.ItemArray[3].ToString());
                }
                else
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString());
                }
                // Lets the form repaint and handle input between rows while the list fills.
                System.Windows.Forms.Application.DoEvents();
            }
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Same listing as the find button, but loads every row, not the first 50 that Load takes.
        /// </summary>
        private void buttonXRefreshCP_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.AppStarting;
            this.comboBoxExCP.Items.Clear();
            this.MyForeignDataSet.Tables["CompanyPerson"].Rows.Clear();
            new SqlDataAdapter("SELECT * FROM [tblIMS_CompanyPerson]", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString).Fill(this.MyForeignDataSet.Tables["CompanyPerson"]);
            foreach (DataRow row1 in this.MyForeignDataSet.Tables["CompanyPerson"].Rows)
            {
                if ((row1.ItemArray[3].ToString() != ""))
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString() + " ، " + row1.ItemArray[3].ToString());
                }
                else
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString());
                }
                System.Windows.Forms.Application.DoEvents();
            }
            this.Cursor = Cursors.Default;
        }

        private void buttonXSearch_Click(object sender, EventArgs e)
        {
            this.FilterChanged(null, null);
        }

        /// <summary>
        /// Always starts with the Type clause, so every other clause can be appended with a leading
        /// AND; an empty type box gives LIKE '%%'. Single quotes are doubled so the text stays
        /// inside the literal, e.g. a'b gives (Type LIKE '%a''b%').
        /// </summary>
        private void FilterChanged(object sender, EventArgs e)
        {
            try
            {
                this.tblSTOREFinancialTransactsBindingSource.Filter = "(Type LIKE '%" + this.textBoxXType.Text.Replace("'", "''") + "%')";
                try
                {
                    // Used only as a test: when the box is empty or not a number the conversion
                    // throws and the invoice clause is skipped. Otherwise the raw text is
                    // appended, e.g. 120 gives AND (FactureNO = 120).
                    Convert.ToDecimal(this.textBoxXFactureNO.Text);
                    this.tblSTOREFinancialTransactsBindingSource.Filter = this.tblSTOREFinancialTransactsBindingSource.Filter + " AND (FactureNO = " + this.textBoxXFactureNO.Text + ")";
                }
                catch
                {
                }
                if (!this.faDatePickerFrom.IsNull)
                {
                    // The comparison is strict, so a row whose Date equals the chosen moment is
                    // left out; the invariant MM/dd/yyyy form is what the # date literal of the
                    // filter expression reads.
                    this.tblSTOREFinancialTransactsBindingSource.Filter = this.tblSTOREFinancialTransactsBindingSource.Filter + " AND (Date > #" + this.faDatePickerFrom.SelectedDateTime.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) + "#)";
                }
                if (!this.faDatePickerTo.IsNull)
                {
                    this.tblSTOREFinancialTransactsBindingSource.Filter = this.tblSTOREFinancialTransactsBindingSource.Filter + " AND (Date < #" + this.faDatePickerTo.SelectedDateTime.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) + "#)";
                }
                if (this.comboBoxExCP.Text != "")
                {
                    try
                    {
                        // If the name cannot be turned into an id and the call throws, the CPID
                        // clause is dropped and the filter built so far stays in force.
                        this.tblSTOREFinancialTransactsBindingSource.Filter = this.tblSTOREFinancialTransactsBindingSource.Filter + " AND (CPID = " + Convert.ToString(CommonClasses.CommonOperations.GetCPID(this.comboBoxExCP.Text, "chName", "chPFName", "tblIMS_CompanyPerson", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString)) + ")";
                    }
                    catch
                    {
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// DoEvents lets the wait form paint before the fills block the UI thread.
        /// </summary>
        private void FormFinanceHistoryReport_Load(object sender, EventArgs e)
        {
            this.myFormWait.Show();
            Application.DoEvents();
            this.tblSTORE_FinancialTransactsTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_FinancialTransacts);
            DataTable searchResultsTable = new DataTable("CompanyPerson");
            new SqlDataAdapter("SELECT TOP 50 * FROM [tblIMS_CompanyPerson]", TorriNia.Properties.Settings.Default.Norvivex_ForeignConnectionString).Fill(searchResultsTable);
            // Adding the table here is what lets the find and refresh handlers find
            // "CompanyPerson" later.
            this.MyForeignDataSet.Tables.Add(searchResultsTable);
            foreach (DataRow row1 in searchResultsTable.Rows)
            {
                if ((row1.ItemArray[3].ToString() != ""))
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString() + " ، " + row1.ItemArray[3].ToString());
                }
                else
                {
                    this.comboBoxExCP.Items.Add(row1.ItemArray[2].ToString());
                }
                System.Windows.Forms.Application.DoEvents();
            }
            this.myFormWait.Close();
        }

        /// <summary>
        /// KeyDown fires before KeyPress, so the flag is ready when KeyPress decides; top-row
        /// digits, keypad digits and Backspace clear it, and any other key sets it.
        /// </summary>
        private void TextBox_keyDown(object sender, KeyEventArgs e)
        {
            this.NonNumericEntered = false;
            if ((((e.KeyCode < Keys.D0) || (e.KeyCode > Keys.D9)) && ((e.KeyCode < Keys.NumPad0) || (e.KeyCode > Keys.NumPad9))) && (e.KeyCode != Keys.Back))
            {
                this.NonNumericEntered = true;
            }
        }

        /// <summary>
        /// Marking the event handled keeps the character out of the text box.
        /// </summary>
        private void TextBox_keyPress(object sender, KeyPressEventArgs e)
        {
            if (this.NonNumericEntered)
            {
                e.Handled = true;
            }
        }
    }
}
