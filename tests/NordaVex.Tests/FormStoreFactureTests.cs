// 021 NordaVex's store voucher on the SQL stand-in: the user check of its constructor and a voucher saved with its
// lines picked and typed in the grid's cells, as 022's product totals read them.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using MSITelsaCoDBMng.Tests;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Each test gets a fresh instance. The constructor resets user 1's password and Dispose closes
/// every open form, so the forms and the password check start from the same state each time.
/// </summary>
public class FormStoreFactureTests : IClassFixture<clsSqlServerFixture>, IDisposable
{
    readonly clsSqlServerFixture m_Sql;
    readonly string m_strCs;

    public FormStoreFactureTests(clsSqlServerFixture sql)
    {
        m_Sql = sql;
        m_strCs = sql.ConnectionString("TelsaCo");
        // Both tests rely on user 1's password being exactly 'pw': the refusal test passes "x",
        // and the save test passes "pw".
        sql.Execute(m_strCs, "UPDATE [User] SET Password = 'pw' WHERE Id = 1");
    }

    public void Dispose()
    {
        // ToList copies the open forms first, because disposing a form changes
        // Application.OpenForms while it is being enumerated. Leftover forms would also show up in
        // the next test's Dialogs scan.
        foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) f.Dispose();
        Application.DoEvents();
    }

    /// <summary>Runs the call while a timer closes every modal window it opens; returns their captions.</summary>
    static List<string> Dialogs(Action call)
    {
        var seen = new List<string>();
        // A Windows Forms timer ticks through the message loop, and a modal dialog pumps that
        // loop. So the tick can close the dialog that call() is blocked on, checking every 100 ms.
        using (var t = new Timer { Interval = 100 })
        {
            t.Tick += (s, e) =>
            {
                // Only visible modal forms are counted and closed. The form opened with Show is
                // not modal, so it stays open.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    if (f.Visible && f.Modal) { seen.Add(f.Text); f.Close(); }
            };
            t.Start();
            call();
        }
        return seen;
    }

    /// <summary>
    /// Searches nested child controls too and takes the first match. A missing name throws instead
    /// of returning null.
    /// </summary>
    static T Find<T>(Form f, string name) where T : Control => (T)f.Controls.Find(name, true)[0];

    /// <summary>Fills a line as the user does: picks the product (by its place in the list) in the cell's combo box, then types the rest.</summary>
    static void Type(DataGridView dg, int iRow, string strFirst, int iProduct, params string[] arrTexts)
    {
        // Each further text goes one column to the right of the previous cell, so arrTexts must
        // follow the grid's column order after strFirst.
        dg.CurrentCell = dg.Rows[iRow].Cells[strFirst];
        dg.BeginEdit(true);
        ((ComboBox)dg.EditingControl).SelectedIndex = iProduct;
        foreach (string s in arrTexts)
        {
            dg.CurrentCell = dg.Rows[iRow].Cells[dg.CurrentCell.ColumnIndex + 1];
            dg.BeginEdit(true);
            dg.EditingControl.Text = s;
        }
        // Moving back to column 0 ends the edit of the last cell, so its typed text is committed
        // to the row before Save reads it.
        dg.CurrentCell = dg.Rows[iRow].Cells[0];
    }

    [Fact]
    public void WrongPassword_IsRefused_AndTheFormDisposesItself()
    {
        NordaVex.FormStoreFacture frm = null;
        // Constructing with the wrong password shows exactly one modal dialog, and the form is
        // already disposed when the constructor returns.
        Assert.Single(Dialogs(() => frm = new NordaVex.FormStoreFacture(m_strCs, 1, "x")));
        Assert.True(frm.IsDisposed);
    }

    [Fact]
    public void Save_WritesTheVoucherWithItsTypesDirectionAndTwoLines_ThenOffersTheNextNumber()
    {
        m_Sql.Execute(m_strCs, "INSERT INTO tblSTORE_DynamicStoreIO (FType, IO, IsRelated) VALUES (N'خروج برای تعمیر', 1, 0)");
        m_Sql.Execute(m_strCs, "INSERT INTO tblIMS_GroupComponentProduct (iId, iType, chName) VALUES (10, 3, N'دستگاه'), (11, 1, N'برد')");
        var frm = new NordaVex.FormStoreFacture(m_strCs, 1, "pw");
        frm.Show();
        // With no vouchers saved yet, the first number offered is 1.
        Assert.Equal("1", Find<TextBox>(frm, "txtFactureNO").Text);
        Find<TextBox>(frm, "txtCompanyPerson").Text = "شرکت نمونه";
        var dg = Find<DataGridView>(frm, "dgDetails");
        // Judging by the detail rows checked below, list index 1 is the product with iId 10 and
        // index 0 is iId 11. Row 0 gets count 2 and serial S1; row 1 gets count 5 and an empty
        // serial.
        Type(dg, 0, "ColStuff", 1, "2", "S1");
        Type(dg, 1, "ColStuff", 0, "5", "");
        Assert.Single(Dialogs(() => Find<Button>(frm, "btnSave").PerformClick()));

        // The columns are joined into one string with '|'. Expected: voucher 1, direction 1, type
        // id 1 (the row inserted above), the typed company, that type's title as Title, IsDone 0
        // and IsPre 0.
        Assert.Equal("1|1|1|شرکت نمونه|خروج برای تعمیر|0|0", m_Sql.Scalar(m_strCs,
            "SELECT CAST(FactureNO AS nvarchar(10)) + '|' + CAST(IO AS nvarchar(5)) + '|' + CAST(IOTypeID AS nvarchar(5)) + '|' + CompanyPersonName + '|' + Title + '|' + CAST(IsDone AS nvarchar(5)) + '|' + CAST(IsPre AS nvarchar(5)) FROM tblSTORE_StoreIOFacture"));
        Assert.Equal(2, m_Sql.Scalar(m_strCs, "SELECT COUNT(*) FROM tblSTORE_StoreIOFactureDetails D JOIN tblSTORE_StoreIOFacture F ON F.FormID = D.ParentFormID"));
        Assert.Equal(new object[] { "دستگاه:2:S1", "برد:5:" }, new[] { 10, 11 }.Select(id => m_Sql.Scalar(m_strCs,
            "SELECT StuffName + ':' + CAST(StuffCount AS nvarchar(5)) + ':' + StuffSerialNO FROM tblSTORE_StoreIOFactureDetails WHERE StuffID = " + id)));
        Assert.Equal("2", Find<TextBox>(frm, "txtFactureNO").Text);
        // After saving, the grid holds only its new-row placeholder.
        Assert.Equal(0, dg.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
    }
}
