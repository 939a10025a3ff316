// 024 GarveRen's I/O types and 039 TorriNia's windows, opened from its main window as Program.Main starts it, on the
// SQL stand-in's NorvivexCo catalog.
using System;
using System.Configuration;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace TorriNia.Tests
{
    public class StoreTests : IClassFixture<clsSqlFixture>, IDisposable
    {
        readonly clsSqlFixture m_Sql;

        public StoreTests(clsSqlFixture sql)
        {
            m_Sql = sql;
            SettingsBase settings = (SettingsBase)typeof(FormMain).Assembly.GetType("TorriNia.Properties.Settings").GetProperty("Default").GetValue(null);
            settings["Norvivex_StoreConnectionString"] = m_Sql.Connect;
            settings["Norvivex_ForeignConnectionString"] = m_Sql.Connect;
        }

        public void Dispose()
        {
            // ToList copies the open forms first, because disposing a form takes it out of
            // Application.OpenForms while the loop would still be walking that collection.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                f.Dispose();
            // Pumps the messages the disposals queued, so no window of this test is still counted
            // by Opened or OnDialog in the next test.
            Application.DoEvents();
        }

        FormMain NewMain()
        {
            // Show plus one pump lets the main window's Load run before any menu item is clicked.
            FormMain frm = new FormMain();
            frm.Show();
            Application.DoEvents();
            return frm;
        }

        static T Opened<T>(FormMain main, string strMenu) where T : Form
        {
            // The windows of type T that are already open are noted first, so Except can single
            // out the one the click opens. Single fails the test if the click opens none or more
            // than one.
            T[] before = Application.OpenForms.OfType<T>().ToArray();
            clsReflect.Field<ToolStripMenuItem>(main, strMenu).PerformClick();
            // Five pumps give the menu's handler and the new window's Load time to run before the
            // window is looked up.
            for (int i = 0; i < 5; i++) Application.DoEvents();
            return Application.OpenForms.OfType<T>().Except(before).Single();
        }

        /// <summary>Runs act on the first shown window of type T that the call opens (a modal dialog).</summary>
        static void OnDialog<T>(Action<T> act, Action call) where T : Form
        {
            // The timer ticks on this thread, so it can only fire while call is pumping messages,
            // as a modal ShowDialog does. It checks every 100 ms until a visible T exists.
            System.Windows.Forms.Timer t = new System.Windows.Forms.Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                T f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
                // The timer is stopped before act runs, so a dialog that act leaves open is not
                // handled a second time.
                if (f != null) { t.Stop(); act(f); }
            };
            t.Start();
            // The timer is disposed even when call throws. If no T ever became visible, act never
            // ran and the caller's own asserts catch it.
            try { call(); } finally { t.Dispose(); }
        }

        [Fact]
        public void GarveRen_AddsAType_AndDeletesItOnlyAfterYes()
        {
            // User 24 with password pw. The window checks the pair it is given against this row,
            // as the wrong password at the end of the test shows.
            m_Sql.Execute("INSERT INTO [User] (Id, NickName, Password) VALUES (24, 'store', 'pw')");
            GarveRen.FormStoreIOTypes frm = new GarveRen.FormStoreIOTypes(m_Sql.Connect, 24, "pw");
            // Not disposed means the constructor accepted the user and password.
            Assert.False(frm.IsDisposed);
            // Reading Handle creates the window's handle without showing the window.
            IntPtr h1 = frm.Handle;
            DataGridView grid = clsReflect.Field<DataGridView>(frm, "dataGridViewXIOType");
            // Cells in grid order: no ID (a new type), the name, IO true, IsRelated false, and an
            // empty last cell.
            grid.Rows.Add(null, "رسید", true, false, null);
            // The answerer closes the message box the save shows, so the call returns.
            using (clsAnswerer ans = new clsAnswerer())
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
            Assert.Equal("True False", m_Sql.Scalar("SELECT [IO] FROM tblSTORE_DynamicStoreIO WHERE FType = N'رسيد'") + " " + m_Sql.Scalar("SELECT IsRelated FROM tblSTORE_DynamicStoreIO"));
            // The stored row's ID, used below to rebuild the grid line that points at it.
            int iId = Convert.ToInt32(m_Sql.Scalar("SELECT ID FROM tblSTORE_DynamicStoreIO WHERE FType = N'رسيد'"));

            // The list as Load shows it behind the licence check.
            GarveRen.FormStoreIOTypes frm2 = new GarveRen.FormStoreIOTypes(m_Sql.Connect, 24, "pw");
            IntPtr h = frm2.Handle;
            int iClosed = 0;
            frm2.FormClosed += (s, e) => iClosed++;
            grid = clsReflect.Field<DataGridView>(frm2, "dataGridViewXIOType");
            grid.Rows.Add(iId, "رسيد", true, false, null);
            // The delete acts on the selected row.
            grid.Rows[0].Selected = true;
            // Answering No keeps both the row and the window, as the two asserts after it check.
            using (new clsAnswerer(DialogResult.No))
                clsReflect.Call(frm2, "buttonXDelete_Click", null, EventArgs.Empty);
            Assert.Equal(0, iClosed);
            Assert.Equal(1, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicStoreIO")));
            // Answering Yes deletes the row and closes the window, so FormClosed fires once and
            // the table ends empty.
            using (new clsAnswerer(DialogResult.Yes))
                clsReflect.Call(frm2, "buttonXDelete_Click", null, EventArgs.Empty);
            Assert.Equal(1, iClosed);
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicStoreIO")));

            using (clsAnswerer ans = new clsAnswerer())
            {
                // With the wrong password the constructor shows one message containing Incorrect
                // and disposes the window itself.
                Assert.True(new GarveRen.FormStoreIOTypes(m_Sql.Connect, 24, "wrong").IsDisposed);
                Assert.Contains("Incorrect", ans.m_listTexts.Single());
            }
        }

        [Fact]
        public void GarveRen_SavesEveryNewTypeOnce_AndKeepsTheOldOne()
        {
            // Empties the table, since the first test's rows may still be in the shared catalog.
            m_Sql.Execute("DELETE FROM tblSTORE_DynamicStoreIO");
            m_Sql.Execute("INSERT INTO [User] (Id, NickName, Password) VALUES (25, 'store2', 'pw')");
            // A type stored before the window opens. Its ID is kept to check that the saves update
            // this row in place.
            m_Sql.Execute("INSERT INTO tblSTORE_DynamicStoreIO (FType, IO, IsRelated) VALUES (N'ورود', 0, 0)");
            int iId = Convert.ToInt32(m_Sql.Scalar("SELECT ID FROM tblSTORE_DynamicStoreIO WHERE FType = N'ورود'"));
            GarveRen.FormStoreIOTypes frm = new GarveRen.FormStoreIOTypes(m_Sql.Connect, 25, "pw");
            IntPtr h = frm.Handle;
            DataGridView grid = clsReflect.Field<DataGridView>(frm, "dataGridViewXIOType");
            // The stored type as Load lists it, then two types typed on new lines.
            grid.Rows.Add(iId, "ورود", false, false, null);
            // New lines carry no ID. This one has IO true, and the next one has IsRelated true.
            grid.Rows.Add(null, "خروج", true, false, null);
            grid.Rows.Add(null, "امانت", false, true, null);
            // Saved twice: the second save of the same grid adds nothing.
            for (int i = 0; i < 2; i++)
            {
                using (clsAnswerer ans = new clsAnswerer())
                {
                    clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
                    // Single also checks that each save shows exactly one message.
                    Assert.Contains("Save Finished", ans.m_listTexts.Single());
                }
                // Each name is read back with its IO and IsRelated values. For example, the second
                // type must give True for IO and False for IsRelated.
                Assert.Equal("ورود:False:False|خروج:True:False|امانت:False:True", string.Join("|", new[] { "ورود", "خروج", "امانت" }.Select(n => n + ":" +
                    m_Sql.Scalar("SELECT [IO] FROM tblSTORE_DynamicStoreIO WHERE FType = N'" + n + "'") + ":" + m_Sql.Scalar("SELECT IsRelated FROM tblSTORE_DynamicStoreIO WHERE FType = N'" + n + "'"))));
                // Three rows after both passes: the first save inserts the two new types, and the
                // second inserts nothing more.
                Assert.Equal(3, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicStoreIO")));
            }
            // The old type keeps its ID, so the saves updated it rather than deleting it and
            // inserting it again.
            Assert.Equal(iId, Convert.ToInt32(m_Sql.Scalar("SELECT ID FROM tblSTORE_DynamicStoreIO WHERE FType = N'ورود'")));
        }

        [Fact]
        public void BankEditor_SavesANewBank_AndDeletesIt()
        {
            FormMain main = NewMain();
            // The bank window, opened from the main window's menu as a user opens it.
            BasicInfo.FormDynamicBank frm = Opened<BasicInfo.FormDynamicBank>(main, "menuBank");
            DataGridView grid = clsReflect.Field<DataGridView>(frm, "dataGridViewXBank");
            DataTable dt = clsReflect.Field<DataSet>(frm, "norvivex_StoreDataSet").Tables["tblSTORE_DynamicBank"];
            // The row goes straight into the dataset table behind the grid, with no ID and the
            // bank's name.
            dt.Rows.Add(null, "ملت");
            using (clsAnswerer ans = new clsAnswerer())
            {
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
                // Exactly one message, and it contains Save Finished.
                Assert.Contains("Save Finished", ans.m_listTexts.Single());
            }
            Assert.Equal("ملت", m_Sql.Scalar("SELECT BankName FROM tblSTORE_DynamicBank"));

            // Making the first row's name cell current chooses the row that the delete acts on.
            grid.CurrentCell = grid.Rows[0].Cells[1];
            using (new clsAnswerer(DialogResult.Yes))
                clsReflect.Call(frm, "buttonXDelete_Click", null, EventArgs.Empty);
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicBank")));
        }

        /// <summary>Picks a store in the window's store list as the user does; returns the texts of the grid's column, new-row line left out.</summary>
        static string[] PickStore(Form frm, string strStore, DataGridView grid, string strColumn)
        {
            // The items are rows of the store list. The store's position among their StoreName
            // values becomes the selected index, and selecting it refills the grid with that
            // store's rows.
            ComboBox cb = clsReflect.Field<ComboBox>(frm, "comboBoxExStoreName");
            // A name that is not in the list gives -1, which leaves no store picked.
            cb.SelectedIndex = cb.Items.Cast<DataRowView>().Select(r => r["StoreName"]).ToList().IndexOf(strStore);
            // The new-row line is skipped, so a store with no rows gives an empty array.
            return grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => Convert.ToString(r.Cells[strColumn].Value)).ToArray();
        }

        /// <summary>A click on the cell, through the grid's mouse handling as Mono's control passes it on: down, click, up.</summary>
        static void Click(DataGridView grid, int iRow, string strColumn)
        {
            // The click lands in the middle of the cell's shown rectangle.
            System.Drawing.Rectangle r = grid.GetCellDisplayRectangle(grid.Columns[strColumn].Index, iRow, false);
            MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width / 2, r.Y + r.Height / 2, 0);
            // The grid's protected mouse handlers are called by reflection in the order down,
            // click, up.
            clsReflect.Call(grid, "OnMouseDown", e);
            clsReflect.Call(grid, "OnMouseClick", e);
            clsReflect.Call(grid, "OnMouseUp", e);
        }

        /// <summary>strText typed in the current cell: its first key goes through the grid's key handling, which begins the edit, and the editing control takes the text.</summary>
        static void Type(DataGridView grid, string strText)
        {
            // A key-down message carrying Keys.A on the grid's handle. Handling it starts editing
            // the current cell, and the next line replaces whatever the key put in the editor with
            // the wanted text.
            Message m = Message.Create(grid.Handle, 0x100, (IntPtr)Keys.A, IntPtr.Zero);
            clsReflect.Call(grid, "ProcessKeyEventArgs", m);
            grid.EditingControl.Text = strText;
        }

        /// <summary>Tab or Return pressed while the grid edits, through its key handling.</summary>
        static void Key(DataGridView grid, Keys key)
        {
            // The grid's protected dialog-key handling: Return ends the edit, and Tab moves the
            // edit to the next column.
            clsReflect.Call(grid, "ProcessDialogKey", key);
        }

        /// <summary>A row typed on the new-row line's strColumn cell and ended with Return.</summary>
        static void TypeOnNewRow(DataGridView grid, string strColumn, string strText)
        {
            // The new-row line is clicked first, so the typing starts a new row there.
            Click(grid, grid.NewRowIndex, strColumn);
            Type(grid, strText);
            Key(grid, Keys.Return);
        }

        /// <summary>Two rows typed on the new-row line: one ended with Return, one with Tab into the next column and Return there; then a click on the next line.</summary>
        static void TypeTwoRows(DataGridView grid, string strColumn, string strFirst, string strSecond, string strSecondNext)
        {
            TypeOnNewRow(grid, strColumn, strFirst);
            // After Return the second row is typed on the new-row line again.
            Click(grid, grid.NewRowIndex, strColumn);
            Type(grid, strSecond);
            // Tab moves the edit into the next column, where strSecondNext is typed.
            Key(grid, Keys.Tab);
            Type(grid, strSecondNext);
            Key(grid, Keys.Return);
            // The final click on the new-row line moves off the second row, which ends its edit
            // before any save.
            Click(grid, grid.NewRowIndex, strColumn);
        }

        [Fact]
        public void ShelfEditor_ListsThePickedStoresShelves_SavesAnEditAndARowAddedInTheGrid_AndDeletesOne()
        {
            // Three stores are added, and S3 gets no shelf.
            m_Sql.Execute("INSERT INTO tblSTORE_DynamicStores (StoreName) VALUES (N'S1'), (N'S2'), (N'S3')");
            // Each entry splits on the quote into the shelf name at index 0 and its store's name
            // at index 2, for example A1 and S1. The insert copies that store's ID and name.
            foreach (string s in new[] { "A1', N'S1", "B1', N'S2", "B2', N'S2" })
                m_Sql.Execute("INSERT INTO tblSTORE_DynamicShelf (ShelfName, StoreID, StoreName) SELECT N'" + s.Split('\'')[0] + "', StoreID, StoreName FROM tblSTORE_DynamicStores WHERE StoreName = N'" + s.Split('\'')[2]);
            BasicInfo.FormDynamicShelf frm = Opened<BasicInfo.FormDynamicShelf>(NewMain(), "menuShelf");
            DataGridView grid = clsReflect.Field<DataGridView>(frm, "dataGridViewXShelf");
            // A shelf typed before a store is picked goes to the store shown, the first.
            TypeOnNewRow(grid, "shelfNameDataGridViewTextBoxColumn", "X1");
            // Picking S2 shows only its two shelves, B1 and B2, in the store-name column.
            Assert.Equal(new[] { "S2", "S2" }, PickStore(frm, "S2", grid, "storeNameDataGridViewTextBoxColumn"));
            // X1 is listed with S1's shelves, because S1 was the store shown when X1 was typed.
            Assert.Equal(new[] { "A1", "X1" }, PickStore(frm, "S1", grid, "shelfNameDataGridViewTextBoxColumn"));
            Assert.Equal(new[] { "B1", "B2" }, PickStore(frm, "S2", grid, "shelfNameDataGridViewTextBoxColumn"));

            // Row 0 of S2's list is B1, which is renamed B1x.
            Click(grid, 0, "shelfNameDataGridViewTextBoxColumn");
            Type(grid, "B1x");
            // A shelf typed on the new-row line and ended with Return, another with Tab into its comment and Return there.
            TypeTwoRows(grid, "shelfNameDataGridViewTextBoxColumn", "C1", "C2", "c2");
            // Row 1 is B2, so B2 is the row deleted with Yes after the save.
            Click(grid, 1, "shelfNameDataGridViewTextBoxColumn");
            using (new clsAnswerer())
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
            using (new clsAnswerer(DialogResult.Yes))
                clsReflect.Call(frm, "buttonXDelete_Click", null, EventArgs.Empty);
            // Each LIKE prefix finds a single shelf: A1 under S1 and B1x under S2, since B2 is
            // gone.
            Assert.Equal("A1:S1 B1x:S2", string.Join(" ", Enumerable.Range(0, 2).Select(i => m_Sql.Scalar(
                "SELECT ShelfName + ':' + S.StoreName FROM tblSTORE_DynamicShelf F JOIN tblSTORE_DynamicStores S ON S.StoreID = F.StoreID WHERE ShelfName LIKE N'" + "AB"[i] + "%'"))));
            // C1 and C2 keep S2 in the shelf's own StoreName column. Only C2, typed with Tab, has
            // a comment.
            Assert.Equal("C1:S2: C2:S2:c2", string.Join(" ", Enumerable.Range(1, 2).Select(i => m_Sql.Scalar(
                "SELECT ShelfName + ':' + F.StoreName + ':' + ISNULL(F.Comments, '') FROM tblSTORE_DynamicShelf F JOIN tblSTORE_DynamicStores S ON S.StoreID = F.StoreID AND S.StoreName = N'S2' WHERE ShelfName = N'C" + i + "'"))));
            // X1's own StoreName column and its store ID both point at S1.
            Assert.Equal("S1:S1", m_Sql.Scalar("SELECT F.StoreName + ':' + S.StoreName FROM tblSTORE_DynamicShelf F JOIN tblSTORE_DynamicStores S ON S.StoreID = F.StoreID WHERE ShelfName = N'X1'"));
            // Five rows remain: A1, X1, B1x, C1 and C2, that is, the six after the save less the
            // deleted B2.
            Assert.Equal(5, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicShelf")));
            // A shelf ended with Return leaves the cell on the next new-row line; another store is then picked.
            TypeOnNewRow(grid, "shelfNameDataGridViewTextBoxColumn", "B3");
            Assert.Equal(new[] { "A1", "X1" }, PickStore(frm, "S1", grid, "shelfNameDataGridViewTextBoxColumn"));
            // B3 comes after S2's saved shelves.
            Assert.Equal(new[] { "B1x", "C1", "C2", "B3" }, PickStore(frm, "S2", grid, "shelfNameDataGridViewTextBoxColumn"));
            // The first shelf of a store that has none.
            Assert.Empty(PickStore(frm, "S3", grid, "shelfNameDataGridViewTextBoxColumn"));
            // D1 is typed while S3, which has no shelves, is picked.
            TypeOnNewRow(grid, "shelfNameDataGridViewTextBoxColumn", "D1");
            using (new clsAnswerer())
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
            // D1 was saved under S3's ID.
            Assert.Equal("S3", m_Sql.Scalar("SELECT S.StoreName FROM tblSTORE_DynamicShelf F JOIN tblSTORE_DynamicStores S ON S.StoreID = F.StoreID WHERE ShelfName = N'D1'"));
            // Removes the shelves and stores, so later tests in the shared catalog start without
            // them.
            m_Sql.Execute("DELETE FROM tblSTORE_DynamicShelf; DELETE FROM tblSTORE_DynamicStores");
        }

        [Fact]
        public void StoreOperatorEditor_ListsThePickedStoresOperators_AddsOneOnTheNewRowLine_AndDeletesOne()
        {
            m_Sql.Execute("INSERT INTO tblSTORE_DynamicStores (StoreName) VALUES (N'O1'), (N'O2')");
            // As in the shelf test, index 0 is the first name and index 2 the store; every last
            // name is x.
            foreach (string s in new[] { "Ali', N'O1", "Sara', N'O2" })
                m_Sql.Execute("INSERT INTO tblSTORE_DynamicStoreOperator (OpFName, OpLName, StoreID) SELECT N'" + s.Split('\'')[0] + "', N'x', StoreID FROM tblSTORE_DynamicStores WHERE StoreName = N'" + s.Split('\'')[2]);
            BasicInfo.FormStoreOperator frm = Opened<BasicInfo.FormStoreOperator>(NewMain(), "menuStoreOperator");
            DataGridView grid = clsReflect.Field<DataGridView>(frm, "dataGridViewXOperator");
            Assert.Equal(new[] { "Ali" }, PickStore(frm, "O1", grid, "opFNameDataGridViewTextBoxColumn"));
            // O2 stays picked, so the two operators typed next belong to O2.
            Assert.Equal(new[] { "Sara" }, PickStore(frm, "O2", grid, "opFNameDataGridViewTextBoxColumn"));
            // An operator typed on the new-row line and ended with Return, another with Tab into the comment and Return there.
            TypeTwoRows(grid, "opFNameDataGridViewTextBoxColumn", "Reza", "Mina", "m");
            // Row 0 of O2's list is its seeded operator, the row deleted after the save.
            Click(grid, 0, "opFNameDataGridViewTextBoxColumn");
            using (new clsAnswerer())
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
            using (new clsAnswerer(DialogResult.Yes))
                clsReflect.Call(frm, "buttonXDelete_Click", null, EventArgs.Empty);
            // O1's operator stays under O1, and the first operator typed was saved under O2.
            Assert.Equal("Ali:O1 Reza:O2", string.Join(" ", Enumerable.Range(0, 2).Select(i => m_Sql.Scalar(
                "SELECT OpFName + ':' + S.StoreName FROM tblSTORE_DynamicStoreOperator O JOIN tblSTORE_DynamicStores S ON S.StoreID = O.StoreID WHERE OpFName = N'" + new[] { "Ali", "Reza" }[i] + "'"))));
            // The comment typed after Tab was saved with the second new operator.
            Assert.Equal("m", m_Sql.Scalar("SELECT Comments FROM tblSTORE_DynamicStoreOperator WHERE OpFName = N'Mina'"));
            // Three rows remain: the O1 operator and the two new ones, with O2's seeded operator
            // deleted.
            Assert.Equal(3, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_DynamicStoreOperator")));
            // Removes the operators and stores for the tests that follow.
            m_Sql.Execute("DELETE FROM tblSTORE_DynamicStoreOperator; DELETE FROM tblSTORE_DynamicStores");
        }

        [Fact]
        public void Packing_SavesTwoPickedItemsInOneForm_FindsItByNumber_AndDeletesItWithItsItems()
        {
            // The one store whose name the picked items carry.
            m_Sql.Execute("INSERT INTO tblSTORE_DynamicStores (StoreName) VALUES (N'مرکزی')");
            // Products 31 and 32 are the IDs the picked items name.
            m_Sql.Execute("INSERT INTO tblIMS_GroupComponentProduct (iId, chName, iType, iMaxDiscount) VALUES (31, N'مودم', 3, 0)");
            m_Sql.Execute("INSERT INTO tblIMS_GroupComponentProduct (iId, chName, iType, iMaxDiscount) VALUES (32, N'کابل', 1, 0)");
            FormMain main = NewMain();
            // The user name that the save writes as CreatorName.
            main.userName = "anbar";
            Pack.FormPacking frm = Opened<Pack.FormPacking>(main, "menuPacking");
            // With no Pack counter stored, the first form number offered is 1.
            Assert.Equal("1", clsReflect.Field<TextBox>(frm, "textBoxXFactureNO").Text);

            // The serial picker opens modally from the grid-edit button, and OnDialog fills it
            // from inside the dialog's message loop.
            OnDialog<Common.FormGetSerials>(gs =>
            {
                foreach (string[] item in new[] { new[] { "مودم", "31", "SN-1" }, new[] { "کابل", "32", "SN-2" } })
                {
                    // Rows.Add(1) adds one row and returns its index.
                    DataGridViewRow r = gs.dataGridViewXStuffs.Rows[gs.dataGridViewXStuffs.Rows.Add(1)];
                    r.Cells["ColumnXStuffName"].Value = item[0];
                    r.Cells["ColumnXStuffID"].Value = item[1];
                    r.Cells["ColumnXSerialNO"].Value = item[2];
                    r.Cells["ColumnXHasSerial"].Value = true;
                    r.Cells["ColumnXCount"].Value = "1";
                    r.Cells["ColumnXStoreName"].Value = "مرکزی";
                }
                // OK hands the two rows back to the packing window, whose grid then holds them.
                clsReflect.Call(gs, "buttonXOK_Click", null, EventArgs.Empty);
            }, () => clsReflect.Call(frm, "buttonXGridEdit_Click", null, EventArgs.Empty));
            Assert.Equal(2, clsReflect.Field<DataGridView>(frm, "dataGridViewXStuffs").Rows.Count);

            clsReflect.Field<TextBox>(frm, "textBoxXBoxSerialNO").Text = "BOX-1";
            using (clsAnswerer ans = new clsAnswerer())
            {
                clsReflect.Call(frm, "buttonXSave_Click", null, EventArgs.Empty);
                // The save may show more than one message, and one of them must contain Success.
                Assert.Contains("Success", string.Join("|", ans.m_listTexts));
            }
            // The form's row, found by number 1, the box serial and the creator.
            object oFormId = m_Sql.Scalar("SELECT FormID FROM tblSTORE_PackForm WHERE FactureNO = 1 AND PackSerialNO = 'BOX-1' AND CreatorName = 'anbar'");
            // Both items were saved as details of that form, looked up by product IDs 31 and 32.
            Assert.Equal("مودم,کابل", string.Join(",", Enumerable.Range(0, 2).Select(i => m_Sql.Scalar("SELECT StuffName FROM tblSTORE_PackFormDetails WHERE ParentFormID = " + oFormId + " AND StuffID = " + (31 + i)))));
            // The Pack counter now holds 1.
            Assert.Equal(1m, Convert.ToDecimal(m_Sql.Scalar("SELECT LastNO FROM tblSTORE_iniFactures WHERE FactureName = 'Pack'")));

            Pack.FormPacking frm2 = Opened<Pack.FormPacking>(main, "menuPacking");
            // A second packing window offers 2, one past the stored counter.
            Assert.Equal("2", clsReflect.Field<TextBox>(frm2, "textBoxXFactureNO").Text);
            clsReflect.Field<TextBox>(frm2, "textBoxXFactureNO").Text = "1";
            // Searching for number 1 loads the saved form back.
            frm2.buttonXFactureNOSearch_Click(null, EventArgs.Empty);
            DataGridView grid = clsReflect.Field<DataGridView>(frm2, "dataGridViewXStuffs");
            // The serials are sorted because the order of the loaded rows is not part of the
            // check.
            Assert.Equal(new[] { "SN-1", "SN-2" }, grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["ColumnXSerialNO"].Value.ToString()).OrderBy(s => s));
            Assert.Equal("BOX-1", clsReflect.Field<TextBox>(frm2, "textBoxXBoxSerialNO").Text);

            // Yes deletes the form together with its items, leaving both tables empty.
            using (new clsAnswerer(DialogResult.Yes))
                clsReflect.Call(frm2, "buttonXDelete_Click", null, EventArgs.Empty);
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_PackForm")));
            Assert.Equal(0, Convert.ToInt32(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_PackFormDetails")));
        }

        [Fact]
        public void FinanceHistory_FiltersByAPersonWithASecondName_AndByDate()
        {
            // Person 7 has a second name, and person 8 an empty one.
            m_Sql.Execute("INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName) VALUES (7, N'رضا', N'احمدی')");
            m_Sql.Execute("INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName) VALUES (8, N'رضا', N'')");
            // Rows 11 and 12 belong to person 7, and row 13 to person 8. Only 11 and 13 fall
            // inside the date range picked below.
            m_Sql.Execute("INSERT INTO tblSTORE_FinancialTransacts (FactureNO, Type, Date, CPID, Debtor) VALUES (11, N'فروش', '2024-03-10', 7, 500)");
            m_Sql.Execute("INSERT INTO tblSTORE_FinancialTransacts (FactureNO, Type, Date, CPID, Debtor) VALUES (12, N'فروش', '2024-06-01', 7, 600)");
            m_Sql.Execute("INSERT INTO tblSTORE_FinancialTransacts (FactureNO, Type, Date, CPID, Debtor) VALUES (13, N'فروش', '2024-03-12', 8, 700)");
            FormMain main = NewMain();
            Reports.FormFinanceHistoryReport frm = Opened<Reports.FormFinanceHistoryReport>(main, "menuFinanceHistory");
            ComboBox cp = clsReflect.Field<ComboBox>(frm, "comboBoxExCP");
            // The list joins a person's name and second name with a separator.
            Assert.Contains("رضا ، احمدی", cp.Items.Cast<string>());

            cp.Text = "رضا ، احمدی";
            clsReflect.Field<FarsiLibrary.Win.Controls.FADatePicker>(frm, "faDatePickerFrom").SelectedDateTime = new DateTime(2024, 3, 1);
            clsReflect.Field<FarsiLibrary.Win.Controls.FADatePicker>(frm, "faDatePickerTo").SelectedDateTime = new DateTime(2024, 4, 1);
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            // The search runs under the fa-IR culture. The thread's culture is put back in
            // finally, so later tests keep their own.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fa-IR");
            try { clsReflect.Call(frm, "buttonXSearch_Click", null, EventArgs.Empty); }
            finally { Thread.CurrentThread.CurrentCulture = culture; }
            BindingSource bs = clsReflect.Field<BindingSource>(frm, "tblSTOREFinancialTransactsBindingSource");
            // Only row 11 is left: row 12 is outside the date range, and row 13 belongs to person
            // 8.
            Assert.Equal(new[] { 11m }, bs.Cast<DataRowView>().Select(r => (decimal)r["FactureNO"]));
        }
    }
}
