/*
 * Records a packing document: a document number, a package serial, a store and shelf, comments and
 * a grid of items edited in a separate serials dialog. On save, a header row goes to
 * tblSTORE_PackForm and one detail row per grid row goes to tblSTORE_PackFormDetails, all on one
 * SQL transaction. A new save also writes the document number to the 'Pack' row of
 * tblSTORE_iniFactures, which Shown reads to propose the next number. Looking up a number through
 * IsFactureExist fills the form and switches it to edit mode through IsFactureLoaded and
 * thisFormID. In edit mode, save rewrites the header and replaces its details, and delete removes
 * the header. parentForm must be a FormMain and be set before the form loads.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;


namespace TorriNia.Pack
{
    public partial class FormPacking : DevComponents.DotNetBar.Office2007Form
    {
        /// <summary>
        /// Cast to FormMain in Load, which reads myForeignDataset, and in SaveFactue, which reads
        /// userName, so it must be assigned before Show or the cast throws.
        /// </summary>
        public Form parentForm;

        /// <summary>
        /// Chooses between insert and update in IsValidate and buttonXSave_Click; only
        /// IsFactureExist with fillform true sets it to true.
        /// </summary>
        private bool IsFactureLoaded = false;

        /// <summary>
        /// Header row from the last lookup that found exactly one match; its FormID is copied into
        /// thisFormID.
        /// </summary>
        Norvivex_StoreDataSet.tblSTORE_PackFormRow loadedPackFormRow;

        /// <summary>
        /// Number proposed in Shown when tblSTORE_iniFactures has no 'Pack' row yet.
        /// </summary>
        decimal initialFactureNO = 1;

        /// <summary>
        /// FormID of the found document, used by the update, the duplicate-number check and delete;
        /// set even on a silent lookup, which is how a just-inserted document gets its ID.
        /// </summary>
        decimal thisFormID;

        /// <summary>
        /// Carries the verdict from KeyDown to KeyPress, because KeyDown sees the key code but only
        /// KeyPress can suppress the typed character.
        /// </summary>
        bool NonNumericEntered = false;

        //دیتاست خارجی جدول کالاها و قطعات اسمبل در آن ذخیره شده است
        DataSet myForeignDataset;


        //دیتای سازند
        public FormPacking()
        {
            // Builds the controls and wires the Load, Shown, button, key and grid handlers
            // declared in this class.
            InitializeComponent();
        }
        //Initialize
        private void FormPacking_Load(object sender, EventArgs e)
        {
            //پر کردن اطلاعات مربوط به انبارها و قفسه ها
            this.tblSTORE_DynamicShelfTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicShelf);
            // The shelf combo is bound through the store binding source's relation, so after both
            // tables are filled it lists only the shelves of the selected store.
            this.tblSTORE_DynamicStoresTableAdapter.Fill(this.norvivex_StoreDataSet.tblSTORE_DynamicStores);

            // Default date is today; loading a document replaces it with the stored FormDate.
            faDatePickerDate.SelectedDateTime = DateTime.Now;

            //get foreign dataset
            myForeignDataset = ((FormMain)parentForm).myForeignDataset;
            
            // Forces a normal window regardless of the state the form was opened with.
            WindowState = FormWindowState.Normal;
        }

        private void FormPacking_Shown(object sender, EventArgs e)
        {
            // Lets the freshly shown form paint before the synchronous database query below blocks
            // the UI thread.
            Application.DoEvents();

            // Reads the counter row for 'Pack' documents; SaveINITable writes the same row after
            // each new save.
            DataTable tblINI = new DataTable("tblSTORE_iniFactures");
            SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM [tblSTORE_iniFactures] WHERE [FactureName] = 'Pack'", Properties.Settings.Default.Norvivex_StoreConnectionString);
            da.Fill(tblINI);

            // No counter row yet, as on the first ever pack document, so the form proposes
            // initialFactureNO, which is 1.
            if (tblINI.Rows.Count == 0)
            {
                textBoxXFactureNO.Text = initialFactureNO.ToString();
            }
            else
            {
                // The third column of the counter row is read as a decimal and incremented, so a
                // stored value of 41 proposes 42.
                textBoxXFactureNO.Text = Convert.ToString((decimal)tblINI.Rows[0].ItemArray[2] + 1);
            }
            // Without any store the document cannot pass IsValidate, so the form closes; the
            // return skips focusing a control on a closing form.
            if (comboBoxExStoreName.Items.Count == 0)
            {
                MessageBox.Show("هیچ انباری تعریف نشده است");
                this.Close();
                return;
            }
            // Focus goes to the number box so the user can accept the proposal or type a number
            // and search it.
            textBoxXFactureNO.Select();
        }

        #region Buttons and keys

        /// <summary>
        /// Closes without saving; nothing pending is written.
        /// </summary>
        private void buttonXExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Shared by the package serial box; it decides per key whether the following KeyPress may
        /// insert its character.
        /// </summary>
        private void TextBox_keyDown(object sender, KeyEventArgs e)
        {
            // Reset on every key so a blocked key does not also block the next one.
            NonNumericEntered = false;
            // Only top-row digits, keypad digits and Backspace pass; everything else is marked for
            // blocking.
            if ((e.KeyCode < Keys.D0 || e.KeyCode > Keys.D9) &&
                (e.KeyCode < Keys.NumPad0 || e.KeyCode > Keys.NumPad9) &&
                e.KeyCode != Keys.Back)
            {
                // KeyPress fires only for character keys, so arrows, Delete and Tab still work;
                // letters, punctuation and Space are dropped.
                NonNumericEntered = true;
            }

        }

        /// <summary>
        /// Runs after TextBox_keyDown for the same keystroke and reads the flag it set.
        /// </summary>
        private void TextBox_keyPress(object sender, KeyPressEventArgs e)
        {
            if (NonNumericEntered == true)
            {
                // Marking the event handled stops the character from reaching the text box.
                e.Handled = true;
            }
        }
        #endregion

        #region Save

        //ثبت آخرین شمارۀ فاکتور
        private void SaveINITable()
        {
            // Re-reads the counter row to decide whether to insert it or update it.
            DataTable tblINI = new DataTable("tblSTORE_iniFactures");
            SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM [tblSTORE_iniFactures] WHERE [FactureName] = 'Pack'", Properties.Settings.Default.Norvivex_StoreConnectionString);
            da.Fill(tblINI);
            //Create a new tblINI IF NOT EXIST
            if (tblINI.Rows.Count == 0)
            {
                //ثبت ردیف تازه
                System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(Properties.Settings.Default.Norvivex_StoreConnectionString);

                System.Data.SqlClient.SqlCommand sqlCommand = new System.Data.SqlClient.SqlCommand();
                sqlCommand.CommandType = System.Data.CommandType.Text;
                // SellerName is stored empty for the 'Pack' row; LastNO receives the number just
                // saved, so saving 42 makes Shown propose 43 next time.
                sqlCommand.CommandText = "INSERT INTO [dbo].[tblSTORE_iniFactures] ([FactureName], [SellerName], [LastNO]) VALUES ('Pack', '' , @LastNO)";
                // The text is passed as the parameter value as typed.
                sqlCommand.Parameters.AddWithValue("@LastNO", textBoxXFactureNO.Text);
                sqlCommand.Connection = sqlConnection;
                // Opens its own connection rather than using the save transaction's connection.
                sqlConnection.Open();
                sqlCommand.ExecuteNonQuery();
                sqlConnection.Close();
            }
            else
            {
                //ویرایش ردیف قبلی
                System.Data.SqlClient.SqlConnection sqlConnection1 = new System.Data.SqlClient.SqlConnection(Properties.Settings.Default.Norvivex_StoreConnectionString);

                System.Data.SqlClient.SqlCommand sqlCommand1 = new System.Data.SqlClient.SqlCommand();
                sqlCommand1.CommandType = System.Data.CommandType.Text;
                sqlCommand1.CommandText = "UPDATE [dbo].[tblSTORE_iniFactures] SET [LastNO]= @LastNO WHERE [FactureName]='Pack'";
                // Same value as the insert branch; only the existing 'Pack' row is changed.
                sqlCommand1.Parameters.AddWithValue("@LastNO", textBoxXFactureNO.Text);
                sqlCommand1.Connection = sqlConnection1;
                sqlConnection1.Open();
                sqlCommand1.ExecuteNonQuery();
                sqlConnection1.Close();
            }
        }

        //جستجوی فاکتور برای ویرایش
        public void buttonXFactureNOSearch_Click(object sender, EventArgs e)
        {
            // fillform true makes the lookup show messages when nothing or several documents match
            // and, on a single match, fill the form and enter edit mode.
            IsFactureExist(true);
        }

        //بررسی صحت فیلدها
        private bool IsValidate()
        {
            // Checks run in order and the first failure shows a message and returns false.
            if (textBoxXFactureNO.Text == "")
            {
                MessageBox.Show("فیلد شمارۀ سند را تکمیل کنید");
                return false;
            }

            // An empty package serial is rejected before the database is queried.
            if (textBoxXBoxSerialNO.Text == "")
            {
                MessageBox.Show("لطفا فیلد شماره سریال بسته را تکمیل کنید", "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // The package serial must not already exist in tblStore_StoreSerials; any matching row
            // rejects it.
            DataTable dt = new DataTable("Serials");
            SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM [tblStore_StoreSerials] WHERE SerialNO = @SerialNO", Properties.Settings.Default.Norvivex_StoreConnectionString);
            da.SelectCommand.Parameters.AddWithValue("@SerialNO", textBoxXBoxSerialNO.Text);
            da.Fill(dt);
            if (dt.Rows.Count > 0)
            {
                MessageBox.Show("شماره سریال وارد شده برای بسته، در انبار موجود است", "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }


            //اگر نام انبار انتخاب نشده باشد
            try
            {
                // The combo index is used as a row index into the stores table, so an index of -1
                // or one past the rows throws and is reported as an invalid store.
                int storeID = (int)norvivex_StoreDataSet.tblSTORE_DynamicStores.Rows[comboBoxExStoreName.SelectedIndex].ItemArray[0];
            }
            catch
            {
                MessageBox.Show("نام انبار نا معتبر است");
                return false;
            }

            //در حالت ذخیره فاکتور جدید باید شمارۀ آن تکراری نباشد
            if (IsFactureLoaded == false && textBoxXFactureNO.Text != "")
            {
                // New document: any existing header with the same FactureNO rejects the save.
                Norvivex_StoreDataSet.tblSTORE_PackFormDataTable loaded_tblSTORE_PackForm = new Norvivex_StoreDataSet.tblSTORE_PackFormDataTable();
                SqlDataAdapter loaded_tblSTORE_PackFormAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackForm] WHERE [FactureNO] = @FactureNO", Properties.Settings.Default.Norvivex_StoreConnectionString);
                loaded_tblSTORE_PackFormAdapter.SelectCommand.Parameters.AddWithValue("@FactureNO", textBoxXFactureNO.Text);
                loaded_tblSTORE_PackFormAdapter.Fill(loaded_tblSTORE_PackForm);
                if (loaded_tblSTORE_PackForm.Rows.Count > 0)
                {
                    MessageBox.Show("یک سند با این شماره موجود است", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                    return false;
                }
            }
            //در حالت ذخیره فاکتور ویرایش شده
            //((و فاکتور دیگری با این شماره ذخیره نشده باشد
            if (IsFactureLoaded)
            {
                // Edit mode: rows with the same number are allowed only if they are the loaded
                // document itself.
                Norvivex_StoreDataSet.tblSTORE_PackFormDataTable loaded_tblSTORE_PackForm = new Norvivex_StoreDataSet.tblSTORE_PackFormDataTable();
                SqlDataAdapter loaded_tblSTORE_PackFormAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackForm] WHERE [FactureNO] = @FactureNO", Properties.Settings.Default.Norvivex_StoreConnectionString);
                loaded_tblSTORE_PackFormAdapter.SelectCommand.Parameters.AddWithValue("@FactureNO", textBoxXFactureNO.Text);
                loaded_tblSTORE_PackFormAdapter.Fill(loaded_tblSTORE_PackForm);
                if (loaded_tblSTORE_PackForm.Rows.Count > 0)
                {
                    foreach (DataRow rw in loaded_tblSTORE_PackForm.Rows)
                    {
                        // For example, with FormID 7 loaded as number 42, a second header with
                        // FormID 9 and number 42 rejects the save.
                        if ((decimal)rw["FormID"] != this.thisFormID)
                        {
                            MessageBox.Show("سند دیگری با این شماره ثبت شده است", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                            return false;
                        }
                    }
                }
            }
            // All checks passed; the save transaction may start.
            return true;
        }

        //ثبت و ویرایش سند
        private void buttonXSave_Click(object sender, EventArgs e)
        {
            //بررسی صحت فیلدها
            if (IsValidate() == false)
                return;
            //شروع تراکنش
            SqlConnection sqlConnection = new SqlConnection(Properties.Settings.Default.Norvivex_StoreConnectionString);
            // One connection and transaction carry the constraint toggles, the header and every
            // detail row, so one commit or rollback covers them together.
            sqlConnection.Open();
            SqlTransaction sqlTran = sqlConnection.BeginTransaction();
            SqlCommand sqlCommand = sqlConnection.CreateCommand();
            sqlCommand.Transaction = sqlTran;

            //Since Foreign Keys Are Established Between the tblSTORE_PackForm and it's children,
            //We have to Dissable Foreign key constants before Deleting the Details.
            sqlCommand.CommandText = "ALTER TABLE [tblSTORE_PackFormDetails] NOCHECK CONSTRAINT FK_tblSTORE_PackFormDetails_tblSTORE_PackForm;";
            // This runs inside the transaction before the edit confirmation, so even the No answer
            // below must roll back to undo it.
            sqlCommand.ExecuteNonQuery();

            //اگر در حالت ویرایش است
            if (IsFactureLoaded)
            {
                //سوال برای تاکید
                DialogResult dlgResult = MessageBox.Show("آیا مایل به اصلاح فاکتور هستید؟", "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                // Only Yes continues to the update; any other answer ends in rollback.
                if (dlgResult == DialogResult.Yes)
                {
                    //ذخیره فاکتور ویرایش شده
                    try
                    {
                        // Rewrites the loaded header and replaces its details through SaveFactue.
                        SaveFactue("rowUpdate", sqlCommand);
                        //تاثیرپایان
                        sqlCommand.CommandText = "ALTER TABLE [tblSTORE_PackFormDetails] CHECK CONSTRAINT FK_tblSTORE_PackFormDetails_tblSTORE_PackForm;";
                        sqlCommand.ExecuteNonQuery();
                        sqlTran.Commit();
                        MessageBox.Show("ثبت با موفقیت انجام شد", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, System.Windows.Forms.MessageBoxOptions.RightAlign);
                    }
                    catch (Exception ex)
                    {
                        // The constraint is switched back on before rollback in the failure path,
                        // matching the success path.
                        sqlCommand.CommandText = "ALTER TABLE [tblSTORE_PackFormDetails] CHECK CONSTRAINT FK_tblSTORE_PackFormDetails_tblSTORE_PackForm;";
                        sqlCommand.ExecuteNonQuery();
                        sqlTran.Rollback();
                        MessageBox.Show("ثبت انجام نشد\n" + ex.Message, "Rollback", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                    }
                }
                else
                {
                    // Rolls back the NOCHECK issued above; nothing else has been written at this
                    // point.
                    sqlTran.Rollback();
                    MessageBox.Show("لطفا شمارۀ فاکتور را تغییر دهید");
                }
            }
            //در حالت ثبت جدید سند
            else
            {
                //ثبت فاکتور جدید
                try
                {   //ذخیرۀ فاکتور جدید
                    // Inserts the header, reads its new identity and inserts one detail row per
                    // grid row.
                    SaveFactue("rowInsert", sqlCommand);
                    //ویرایش شمارۀ فاکتور فعلی
                    SaveINITable();
                    //تاثیرپایان
                    sqlCommand.CommandText = "ALTER TABLE [tblSTORE_PackFormDetails] CHECK CONSTRAINT FK_tblSTORE_PackFormDetails_tblSTORE_PackForm;";
                    sqlCommand.ExecuteNonQuery();
                    sqlTran.Commit();
                    // Search and save are disabled after success so the same document cannot be
                    // inserted a second time from this form.
                    buttonXFactureNOSearch.Enabled = false;
                    MessageBox.Show("ثبت با موفقیت انجام شد", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, System.Windows.Forms.MessageBoxOptions.RightAlign);
                    buttonXSave.Enabled = false;
                    //بارگذاری فاکتور ثبت شده
                    IsFactureExist(false);
                }
                catch (Exception ex)
                {
                    sqlCommand.CommandText = "ALTER TABLE [tblSTORE_PackFormDetails] CHECK CONSTRAINT FK_tblSTORE_PackFormDetails_tblSTORE_PackForm;";
                    sqlCommand.ExecuteNonQuery();
                    // Undoes the header and any detail rows inserted before the failure.
                    sqlTran.Rollback();
                    MessageBox.Show("ثبت انجام نشد\n" + ex.Message, "Rollback", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                }
            }
        }

        //ثبت فاکتور
        private void SaveFactue(string command, SqlCommand sqlcommand)
        {
            // Only the strings rowInsert and rowUpdate do anything; any other value returns
            // without writing.
            if (command == "rowInsert")
            {
                //فرم سازند
                Norvivex_StoreDataSet.tblSTORE_PackFormRow packFormRow = (Norvivex_StoreDataSet.tblSTORE_PackFormRow)norvivex_StoreDataSet.tblSTORE_PackForm.NewRow();

                // A new document starts as not done and not deleted, with the current user as both
                // creator and last editor.
                packFormRow.IsDone = false;
                packFormRow.IsDeleted = false;
                packFormRow.FactureNO = Convert.ToDecimal(textBoxXFactureNO.Text);

                packFormRow.FormDate = this.faDatePickerDate.SelectedDateTime;
                packFormRow.CreatorName = ((FormMain)parentForm).userName;
                packFormRow.CreationDate = System.DateTime.Now;
                packFormRow.LastEditorName = ((FormMain)parentForm).userName;
                packFormRow.LastEditDate = System.DateTime.Now;

                packFormRow.PackSerialNO = textBoxXBoxSerialNO.Text;
                // Store fields come from the stores table row at the combo's index, the same
                // mapping IsValidate checked.
                packFormRow.PackStoreID = (int)norvivex_StoreDataSet.tblSTORE_DynamicStores.Rows[comboBoxExStoreName.SelectedIndex]["StoreID"];
                packFormRow.PackStoreName = norvivex_StoreDataSet.tblSTORE_DynamicStores.Rows[comboBoxExStoreName.SelectedIndex]["StoreName"].ToString();
                //ممکن است نام قفسه انتخاب نشده باشد
                //در این صورت خالی میگذاریم
                try
                {
                    // When no shelf is selected the index is -1, this line throws, and the empty
                    // catch leaves both shelf fields unset.
                    packFormRow.PackShelfID = (int)norvivex_StoreDataSet.tblSTORE_DynamicShelf.Rows[comboBoxExShelfName.SelectedIndex]["ShelfID"];
                    packFormRow.PackShelfName = norvivex_StoreDataSet.tblSTORE_DynamicShelf.Rows[comboBoxExShelfName.SelectedIndex]["ShelfName"].ToString();
                }
                catch { }

                packFormRow.Comments = textBoxXComments.Text;

                //ثبت رکورد در دیتابیس
                SqlCommand sqlcommand1 = Evrirel.GenerateSQL.CreateInsertCommand(packFormRow);
                CommonClasses.CommonCommands.ExecuteTCommand(sqlcommand, sqlcommand1);

                //دستور زیر کلید رکورد جدید را باز میگرداند
                System.Data.SqlClient.SqlCommand sqlCommand = new System.Data.SqlClient.SqlCommand();
                sqlCommand.CommandType = System.Data.CommandType.Text;
                // @@IDENTITY returns the last identity value generated in this session, read on
                // the connection holding the transaction. The details
                // below are linked to this value as their ParentFormID.
                sqlCommand.CommandText = "SELECT @@IDENTITY AS Expr1";
                sqlCommand.Connection = sqlcommand.Connection;
                sqlCommand.Transaction = sqlcommand.Transaction;
                // @@IDENTITY comes back as a numeric SQL value, which is converted to decimal here,
                // matching the decimal FormID and ParentFormID.
                decimal NewFormID = Convert.ToDecimal(sqlCommand.ExecuteScalar());

                //مشخصات
                SaveFactureDetails("Insert", NewFormID, sqlcommand);
            }

            if (command == "rowUpdate")
            {
                // The stored header is re-read by FormID so fields not set below, such as
                // CreatorName and CreationDate, keep their saved values.
                Norvivex_StoreDataSet.tblSTORE_PackFormDataTable loaded_tblSTORE_PackForm = new Norvivex_StoreDataSet.tblSTORE_PackFormDataTable();
                SqlDataAdapter loaded_tblSTORE_PackFormAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackForm] WHERE [FormID] = " + this.thisFormID.ToString(), Properties.Settings.Default.Norvivex_StoreConnectionString);
                loaded_tblSTORE_PackFormAdapter.Fill(loaded_tblSTORE_PackForm);

                // If no row has this FormID, Rows[0] throws and the caller's catch rolls the whole
                // save back.
                Norvivex_StoreDataSet.tblSTORE_PackFormRow packFormRow = (Norvivex_StoreDataSet.tblSTORE_PackFormRow)loaded_tblSTORE_PackForm.Rows[0];

                //ویرایش فرم سازند
                packFormRow.IsDone = false;
                packFormRow.IsDeleted = false;
                packFormRow.FactureNO = Convert.ToDecimal(textBoxXFactureNO.Text);

                packFormRow.FormDate = this.faDatePickerDate.SelectedDateTime;
                packFormRow.LastEditorName = ((FormMain)parentForm).userName;
                packFormRow.LastEditDate = System.DateTime.Now;

                packFormRow.PackSerialNO = textBoxXBoxSerialNO.Text;
                // Store and shelf are re-read from the combos exactly as in the insert branch.
                packFormRow.PackStoreID = (int)norvivex_StoreDataSet.tblSTORE_DynamicStores.Rows[comboBoxExStoreName.SelectedIndex]["StoreID"];
                packFormRow.PackStoreName = norvivex_StoreDataSet.tblSTORE_DynamicStores.Rows[comboBoxExStoreName.SelectedIndex]["StoreName"].ToString();
                //ممکن است نام قفسه انتخاب نشده باشد
                //در این صورت خالی میگذاریم
                try
                {
                    packFormRow.PackShelfID = (int)norvivex_StoreDataSet.tblSTORE_DynamicShelf.Rows[comboBoxExShelfName.SelectedIndex]["ShelfID"];
                    packFormRow.PackShelfName = norvivex_StoreDataSet.tblSTORE_DynamicShelf.Rows[comboBoxExShelfName.SelectedIndex]["ShelfName"].ToString();
                }
                catch { }


                packFormRow.Comments = textBoxXComments.Text;

                //ثبت رکورد در دیتابیس
                SqlCommand sqlcommand1 = Evrirel.GenerateSQL.CreateUpdateCommand(packFormRow);
                CommonClasses.CommonCommands.ExecuteTCommand(sqlcommand, sqlcommand1);

                //مشخصات
                SaveFactureDetails("Update", packFormRow.FormID, sqlcommand);
            }
        }

        //ثبت جدول مشخصات فاکتور
        private void SaveFactureDetails(string command, decimal PID, SqlCommand sqlcommand)
        {
            // Each grid row becomes one detail row; an empty grid writes none.
            if (command == "Insert")
            {
                foreach (DataGridViewRow DGVR in dataGridViewXStuffs.Rows)
                {
                    //مشخصات فرم سازند
                    Norvivex_StoreDataSet.tblSTORE_PackFormDetailsRow packFormDetailRow = (Norvivex_StoreDataSet.tblSTORE_PackFormDetailsRow)norvivex_StoreDataSet.tblSTORE_PackFormDetails.NewRow();

                    // Links the row to its header, the new identity on insert or the loaded FormID
                    // on update.
                    packFormDetailRow.ParentFormID = PID;

                    //خصوصیات قطعه یا محصول
                    packFormDetailRow.HasSerial = false;
                    // Missing HasSerial values default to false.
                    if (DGVR.Cells["ColumnXHasSerial"].Value != null)
                    {
                        packFormDetailRow.HasSerial = Convert.ToBoolean(DGVR.Cells["ColumnXHasSerial"].Value);
                    }

                    // The item is looked up by name in GroupComponentProduct; single quotes are
                    // doubled for the filter syntax, so O'Ring becomes 'O''Ring'.
                    DataRow[] drs = myForeignDataset.Tables["GroupComponentProduct"].Select("chName = '" + Convert.ToString(DGVR.Cells["ColumnXStuffName"].Value).Replace("'", "''") + "'");

                    // When no product matches, the message is shown and the next line then throws
                    // on drs[0], which sends the save into its catch and rolls everything back.
                    if (drs.Length < 1)
                        MessageBox.Show(DGVR.Cells["ColumnXStuffName"].Value.ToString() + 
                            " در جدول معرفی محصولات سیستم هوشمند یافت نشد.");

                    // The first column of the first matching product is taken as StuffID; with
                    // duplicate names, later matches are ignored.
                    packFormDetailRow.StuffID = (int)drs[0].ItemArray[0];
                    if (DGVR.Cells["ColumnXSerialNO"].Value != null)
                    {
                        packFormDetailRow.StuffSerialNO = DGVR.Cells["ColumnXSerialNO"].Value.ToString();
                    }
                    packFormDetailRow.StuffName = DGVR.Cells["ColumnXStuffName"].Value.ToString();
                    // Count is stored only when the cell has a value; an empty cell leaves
                    // StuffCount unset.
                    if (DGVR.Cells["ColumnXCount"].Value != null)
                    {
                        packFormDetailRow.StuffCount = Convert.ToInt32(DGVR.Cells["ColumnXCount"].Value);
                    }
                    packFormDetailRow.StuffDamaged = false;
                    if (DGVR.Cells["ColumnXStuffDamaged"].Value != null)
                    {
                        packFormDetailRow.StuffDamaged = Convert.ToBoolean(DGVR.Cells["ColumnXStuffDamaged"].Value);
                    }
                    if (DGVR.Cells["ColumnXComment"].Value != null)
                    {
                        packFormDetailRow.StuffComments = DGVR.Cells["ColumnXComment"].Value.ToString();
                    }
                    // Shelf and store are stored only when their ID cells are non-empty; rows
                    // loaded from the database carry an empty string for null IDs and skip these
                    // fields.
                    if (DGVR.Cells["ColumnXShelfID"].Value != null && DGVR.Cells["ColumnXShelfID"].Value.ToString() != "")
                    {
                        packFormDetailRow.ShelfID = Convert.ToInt32(DGVR.Cells["ColumnXShelfID"].Value);
                        packFormDetailRow.ShelfName = DGVR.Cells["ColumnXShelf"].Value.ToString();
                    }
                    if (DGVR.Cells["ColumnXStoreID"].Value != null && DGVR.Cells["ColumnXStoreID"].Value.ToString() != "")
                    {
                        packFormDetailRow.StoreID = Convert.ToInt32(DGVR.Cells["ColumnXStoreID"].Value);
                        packFormDetailRow.StoreName = DGVR.Cells["ColumnXStoreName"].Value.ToString();
                    }


                    //ثبت رکورد در دیتابیس
                    SqlCommand sqlcommand1 = Evrirel.GenerateSQL.CreateInsertCommand(packFormDetailRow);
                    // One insert per grid row, each on the same transaction command.
                    CommonClasses.CommonCommands.ExecuteTCommand(sqlcommand, sqlcommand1);
                }
            }

            if (command == "Update")
            {

                //پاک کردن مشخصات فاکتور
                SqlCommand sqlcommand1 = new SqlCommand("DELETE FROM [tblSTORE_PackFormDetails] WHERE [ParentFormID] = " + PID.ToString());
                CommonClasses.CommonCommands.ExecuteTCommand(sqlcommand, sqlcommand1);

                //دوباره ذخیره مجدد مشخصات فاکتور
                SaveFactureDetails("Insert", PID, sqlcommand);
            }
        }
        #endregion

        //جستجوی سند
        private bool IsFactureExist(bool fillform)
        {
            // Any failure during lookup or filling shows the error and closes the form.
            try
            {
                // An empty number skips the lookup and still returns true.
                if (textBoxXFactureNO.Text != "")
                {
                    Norvivex_StoreDataSet.tblSTORE_PackFormDataTable loaded_tblSTORE_PackForm = new Norvivex_StoreDataSet.tblSTORE_PackFormDataTable();
                    SqlDataAdapter loaded_tblSTORE_PackFormAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackForm] WHERE [FactureNO] = @FactureNO", Properties.Settings.Default.Norvivex_StoreConnectionString);
                    loaded_tblSTORE_PackFormAdapter.SelectCommand.Parameters.AddWithValue("@FactureNO", textBoxXFactureNO.Text);
                    loaded_tblSTORE_PackFormAdapter.Fill(loaded_tblSTORE_PackForm);
                    //بررسی وضعیت داشتن نتیجۀ جستجو
                    //دو شاخه
                    if (loaded_tblSTORE_PackForm.Rows.Count != 1)
                    {
                        if (fillform)
                        {
                            if (loaded_tblSTORE_PackForm.Rows.Count == 0)
                                MessageBox.Show("هیچ موردی یافت نشد", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                            if (loaded_tblSTORE_PackForm.Rows.Count > 1)
                                MessageBox.Show("بیش از یک فاکتور با این شماره موجود است", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                        }
                        return false;
                    }

                    // Kept even when fillform is false, so the insert path can learn the new
                    // FormID.
                    loadedPackFormRow = (Norvivex_StoreDataSet.tblSTORE_PackFormRow)loaded_tblSTORE_PackForm.Rows[0];
                    this.thisFormID = loadedPackFormRow.FormID;

                    //بررسی وضعیت فولگردن فرم
                    if (fillform)
                    {
                        faDatePickerDate.SelectedDateTime = loadedPackFormRow.FormDate;
                        textBoxXBoxSerialNO.Text = loadedPackFormRow.PackSerialNO;
                        // FindString matches the start of an item's text; no match gives -1 and
                        // clears the selection.
                        comboBoxExStoreName.SelectedIndex =  comboBoxExStoreName.FindString(loadedPackFormRow.PackStoreName);

                        try
                        {
                            // Set after the store so the shelf list already belongs to the loaded
                            // store; failures leave the shelf unselected.
                            comboBoxExShelfName.SelectedIndex = comboBoxExShelfName.FindString(loadedPackFormRow.PackShelfName);
                        }
                        catch { }
                        textBoxXComments.Text = loadedPackFormRow.Comments;

                        Norvivex_StoreDataSet.tblSTORE_PackFormDetailsDataTable loaded_tblSTORE_PackFormDetails = new Norvivex_StoreDataSet.tblSTORE_PackFormDetailsDataTable();
                        // Details are read by the loaded FormID.
                        SqlDataAdapter loaded_tblSTORE_PackFormDetailsAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackFormDetails] WHERE [ParentFormID] = " + loadedPackFormRow.FormID, Properties.Settings.Default.Norvivex_StoreConnectionString);
                        loaded_tblSTORE_PackFormDetailsAdapter.Fill(loaded_tblSTORE_PackFormDetails);

                        foreach (Norvivex_StoreDataSet.tblSTORE_PackFormDetailsRow dr in loaded_tblSTORE_PackFormDetails.Rows)
                        {
                            // Copies each detail value and turns database nulls into empty strings
                            // so the ToString calls below cannot fail.
                            object[] objRow = new object[dr.ItemArray.Length];
                            int Idx = 0;
                            foreach (object o in dr.ItemArray)
                            {
                                if (o != System.DBNull.Value)
                                {
                                    objRow[Idx] = o;
                                }
                                else
                                {
                                    objRow[Idx] = "";
                                }
                                Idx++;
                            }
                            try
                            {
                                // The value at position 8 is shown in the damaged check box
                                // column; anything not convertible to a boolean, including an
                                // empty string, becomes false.
                                Convert.ToBoolean(objRow[8]);
                            }
                            catch { objRow[8] = false; }

                            // The array follows the grid's fourteen column order, from stuff name
                            // to shelf ID; price, discount and warranty are left blank.
                            object[] rowInfo = new object[14];
                            rowInfo[0] = objRow[5].ToString();
                            rowInfo[1] = objRow[4].ToString();
                            rowInfo[2] = objRow[6].ToString();
                            rowInfo[3] = "";
                            rowInfo[4] = "";
                            rowInfo[5] = objRow[10].ToString();
                            rowInfo[6] = objRow[12].ToString();
                            rowInfo[7] = objRow[8].ToString();
                            rowInfo[8] = "";
                            rowInfo[9] = objRow[7].ToString();
                            rowInfo[10] = objRow[3].ToString();
                            rowInfo[11] = objRow[2].ToString();
                            rowInfo[12] = objRow[9].ToString();
                            rowInfo[13] = objRow[11].ToString();


                            // Rows are appended without clearing the grid; search is disabled
                            // afterwards, so a document is loaded only once per form.
                            this.dataGridViewXStuffs.Rows.Add(rowInfo);

                        }

                        // Switches the form to edit mode: no further search, delete enabled, and
                        // save runs as an update.
                        buttonXFactureNOSearch.Enabled = false;
                        buttonXDelete.Enabled = true;
                        IsFactureLoaded = true;
                    }
                }
                return true;
            }
            catch (Exception e)
            {
                MessageBox.Show("Error loading facture\n" + e.Message);
                this.Close();
            }
            return false;
        }

        //ویرایش گرید 
        private void buttonXGridEdit_Click(object sender, EventArgs e)
        {
            // InOut and CallFrom are set on the serials dialog before it is shown; their meaning
            // lies in that dialog.
            TorriNia.Common.FormGetSerials formGS = new TorriNia.Common.FormGetSerials();
            formGS.InOut = true;
            formGS.CallFrom = "PackForm";

            foreach (DataGridViewRow dr in this.dataGridViewXStuffs.Rows)
            {
                // Copies each current row into the dialog by column index, so the dialog's grid
                // must not have more columns than this grid's fourteen.
                formGS.dataGridViewXStuffs.Rows.Add(1);
                DataGridViewRow newDr = formGS.dataGridViewXStuffs.Rows[formGS.dataGridViewXStuffs.Rows.Count - 1];
                foreach (DataGridViewCell cell in newDr.Cells)
                {
                    newDr.Cells[cell.ColumnIndex].Value = dr.Cells[cell.ColumnIndex].Value;
                }
            }

            // Modal; the grid is replaced only when the dialog reports OK.
            formGS.ShowDialog();
            if (formGS.result == "OK")
            {
                // The whole list is rebuilt from the dialog's Stuffs, copied cell by cell by
                // column index into this grid's columns.
                this.dataGridViewXStuffs.Rows.Clear();
                foreach (DataGridViewRow dr in formGS.Stuffs)
                {
                    this.dataGridViewXStuffs.Rows.Add(1);
                    DataGridViewRow newDr = this.dataGridViewXStuffs.Rows[this.dataGridViewXStuffs.Rows.Count - 1];
                    foreach (DataGridViewCell cell in newDr.Cells)
                    {
                        newDr.Cells[cell.ColumnIndex].Value = dr.Cells[cell.ColumnIndex].Value;
                    }
                }
            }
        }

        private void dataGridViewXStuffs_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-clicking any cell opens the same edit dialog; the sender and event data are
            // not used.
            buttonXGridEdit_Click(null,null);
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            // No is the default button, so pressing Enter does not delete.
            DialogResult dlgResult = MessageBox.Show("فاکتور حذف خواهد شد\nآیا مطمئن هستید؟", "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2, MessageBoxOptions.RightAlign);
            if (dlgResult == DialogResult.Yes)
            {
                UndoFacture("Delete");
            }
        }

        //باطل کردن فاکتور و حذف رکورد
        private void UndoFacture(string opType)
        {
            // Undo does nothing and returns.
            if (opType == "Undo")
                //در حال حاضر فقط حذف موجودی انبار انجام میشود
                return;
            #region Delete
            if (opType == "Delete")
            {
                // Only a document loaded through the search can be deleted, since thisFormID is
                // needed.
                if (IsFactureLoaded == false)
                    return;
                //شروع تراکنش
                SqlConnection sqlConnection = new SqlConnection(Properties.Settings.Default.Norvivex_StoreConnectionString);
                sqlConnection.Open();
                SqlTransaction sqlTran = sqlConnection.BeginTransaction();
                SqlCommand sqlCommand = sqlConnection.CreateCommand();
                sqlCommand.Transaction = sqlTran;

                //Now We must delete the parent record (the master table)
                //The Details record is automatically deleted due to active Cascading on Foreign Keys between the two tables
                try
                {
                    Norvivex_StoreDataSet.tblSTORE_PackFormDataTable loaded_tblSTORE_PackForm = new Norvivex_StoreDataSet.tblSTORE_PackFormDataTable();
                    SqlDataAdapter loaded_tblSTORE_PackFormAdapter = new SqlDataAdapter("SELECT * FROM [tblSTORE_PackForm] WHERE [FormID] = " + this.thisFormID.ToString(), Properties.Settings.Default.Norvivex_StoreConnectionString);
                    loaded_tblSTORE_PackFormAdapter.Fill(loaded_tblSTORE_PackForm);

                    // Deletes the header by thisFormID inside the transaction.
                    sqlCommand.CommandText = "DELETE FROM [tblSTORE_PackForm] WHERE [FormID] = " + this.thisFormID.ToString();
                    sqlCommand.ExecuteNonQuery();

                    sqlTran.Commit();
                    MessageBox.Show("فاکتور باطل گردید");
                    // After a successful delete the form closes, since it no longer matches any
                    // stored document.
                    this.Close();
                }
                catch (Exception ex)
                {
                    // On failure nothing is deleted and the form stays open with the document
                    // still loaded.
                    sqlTran.Rollback();
                    MessageBox.Show("فاکتور باطل نشد!!!\n" + ex.Message);
                }
            }

            #endregion
        }
    }
}
