' The office client's own windows (007, 010 with 005's account history, 020, 022) on the SQL stand-in's NorvivexCo
' catalog, behind their licence checks: their jobs are run as the code runs them once the check has passed.
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds one clsSqlFixture for the whole class and a new instance of this class for each
''' test. The database is therefore never reset between tests, which is why each test uses its own
''' invoice numbers and stuff ids (10, 11, 12, 40, 44, 53, 58, 62, 48).
''' </summary>
Public Class OfficeFormsTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    ''' <summary>
    ''' This is shared by every test in the class. Rows a test inserts stay for the tests that run
    ''' after it.
    ''' </summary>
    Private ReadOnly m_Sql As clsSqlFixture

    ''' <summary>
    ''' Runs before every test, so all seeding here must be repeatable. The inserts are guarded with
    ''' IF NOT EXISTS and the updates set fixed values.
    ''' </summary>
    Public Sub New(ByVal sql As clsSqlFixture)
        m_Sql = sql
        ' Each string is a whole VALUES list. Split(",")(0) takes its first field as the id for
        ' the existence check: "5, N'..', N'..', 1, 0" gives "5". Rows 5 and 6 get bC = 1; row 2
        ' gets bC = 0.
        For Each s As String In {"2, N'سارا', N'کریمی', 0, 0", "5, N'شرکت', N'نمونه', 1, 0", "6, N'فروشگاه', N'آلفا', 1, 0"}
            m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_CompanyPerson WHERE iId = " & s.Split(","c)(0) & ") INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, bC, bDelete) VALUES (" & s & ")")
        Next
        ' Person 2 gets card 7, which owns the lone clock record for card 7 in the attendance
        ' test.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Personnel WHERE iUserId = 2) INSERT INTO tblIMS_Personnel (iUserId, chUserName, bActive, iKartNo) VALUES (2, NULL, 1, 7)")
        ' User 1 gets card 5, so the clock records with card 5 are user 1's. The attendance test
        ' reads this back as "5".
        m_Sql.Execute("UPDATE tblIMS_Personnel SET iKartNo = 5 WHERE iUserId = 1")
        ' 'pw' is the same password string the tests pass to the forms' constructors and store in
        ' the module's sUserPasswordDll.
        m_Sql.Execute("UPDATE [User] SET Password = 'pw' WHERE Id = 1")
    End Sub

    ''' <summary>
    ''' Runs after each test. It disposes every open form, including Shown's host forms and windows
    ''' opened from menu items, so a later test's OpenForms.Single finds only its own window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the collection first, because disposing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A member of the window: a control (a WithEvents property) or a field.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        ' Instance members of any visibility, so private designer fields can be reached.
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' The property is tried first because a VB WithEvents variable is exposed as a property
        ' over a hidden backing field.
        Dim p As PropertyInfo = o.GetType().GetProperty(sName, f)
        ' With neither a property nor a field of that name, GetField returns Nothing and the
        ' GetValue call fails with a NullReferenceException.
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(sName, f).GetValue(o))
    End Function

    Private Shared Sub Run(ByVal o As Object, ByVal sName As String, ParamArray args() As Object)
        ' Picks the first method with that name and the given parameter count. Event handlers are
        ' called with (Nothing, EventArgs.Empty). Any exception the method throws arrives wrapped
        ' in a TargetInvocationException, and its return value is dropped.
        o.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(m) m.Name = sName AndAlso m.GetParameters().Length = args.Length).Invoke(o, args)
    End Sub

    <Fact>
    Public Sub PersonnelStrap_TheThreeSelectors_RefillTheAttendanceForAnotherMonthAndEmployee()
        ' Gives year 1403 a calendar row, so the year selector filled below can offer "1403".
        m_Sql.Execute("INSERT INTO tblIMS_Calendar (iYear, chDate) VALUES (1403, '1403/01/01')")
        ' Card 5 has an in and out pair on 01/05, a pair on 02/03 and a single punch on 02/04.
        ' Card 7 has one punch on 02/03.
        For Each s As String In {"5, '1403/01/05', '08:00'", "5, '1403/01/05', '16:30'", "5, '1403/02/03', '09:15'", "5, '1403/02/03', '17:00'", "5, '1403/02/04', '08:00'", "7, '1403/02/03', '07:45'"}
            m_Sql.Execute("INSERT INTO tblIMS_ClockRecord (iKartNo, chDate, chTime) VALUES (" & s & ")")
        Next
        ' The window is never shown, so its Load does not run; the year list is filled by invoking
        ' Fill_cmbYear directly.
        Dim frm As New EvlaNix.frmPersonnelStrap(m_Sql.Connect, 1, "~bFullAccess|3")
        Run(frm, "Fill_cmbYear")
        Dim cmbYear As ComboBox = Field(frm, "cmbYear"), cmbMonth As ComboBox = Field(frm, "cmbMonth"), cmbPSelect As ComboBox = Field(frm, "cmbPSelect")
        Dim cmbU As ComboBox = Field(frm, "cmbU"), dgTime As DataGridView = Field(frm, "dgTime")
        ' The selectors are set in order: year, month (index 0 is month 1), list (index 1), then
        ' user code "1". Each change refills the dependent controls.
        cmbYear.SelectedItem = "1403"
        cmbMonth.SelectedIndex = 0
        cmbPSelect.SelectedIndex = 1
        CType(Field(frm, "cmbUCd"), ComboBox).SelectedItem = "1"
        ' User 1's entry keeps a trailing space.
        Assert.Equal("ADMIN ", cmbU.SelectedItem)
        Assert.Equal("5", CType(Field(frm, "txtKartNumber"), TextBox).Text)
        Assert.Equal(1, dgTime.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        ' One day in month 1. The difference 8:30 is 16:30 minus 08:00, and it is written without
        ' a leading zero on the hour.
        Assert.Equal({"1403/01/05", "08:00", "16:30", "8:30"}, {"chDate", "chIn", "chOut", "chDef"}.Select(Function(c) dgTime.Rows(0).Cells(c).Value.ToString()))

        cmbMonth.SelectedIndex = 1
        ' Switching to month 2 lists only card 5's days. The 02/03 punch of card 7 belongs to
        ' another person.
        Assert.Equal({"1403/02/03", "1403/02/04"}, dgTime.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("chDate").Value.ToString()))
        ' 17:00 minus 09:15 gives 7:45.
        Assert.Equal("7:45", dgTime.Rows(0).Cells("chDef").Value)
        ' 02/04 has a single punch, so it fills only the in-time and leaves the out-time empty.
        Assert.Null(dgTime.Rows(1).Cells("chOut").Value)

        cmbPSelect.SelectedIndex = 0
        ' List index 0 holds only contact 2's full name, the person seeded with card 7.
        Assert.Equal({"سارا کریمی"}, cmbU.Items.Cast(Of String))
        cmbU.SelectedIndex = 0
        Assert.Equal("7", CType(Field(frm, "txtKartNumber"), TextBox).Text)
        ' Card 7's single punch appears as the in-time of the first row.
        Assert.Equal("07:45", dgTime.Rows(0).Cells("chIn").Value)

        ' 1404 has no calendar row, so it is added to the list by hand. It has no clock records,
        ' which leaves the grid with no data rows.
        cmbYear.Items.Add("1404")
        cmbYear.SelectedItem = "1404"
        Assert.Equal(0, dgTime.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
    End Sub

    ''' <summary>
    ''' Shows the window's control c as the shown window has it (a grid selects its first row), without the window's Load.
    ''' </summary>
    Private Shared Function Shown(Of T As Control)(ByVal c As T) As T
        ' Adding c to the host takes it out of the window's own controls, because a control has
        ' one parent. Only the control is shown, never the window.
        Dim host As New Form
        host.Controls.Add(c)
        ' The host stays open until the class's Dispose disposes every open form.
        host.Show()
        Return c
    End Function

    Private Shared Function Balances(ByVal frm As RenraLix.frmAccountMng) As Dictionary(Of String, String)
        ' Keyed by the name column. Two rows with the same name would make ToDictionary throw.
        Return CType(Field(frm, "dGViewTotalAccount"), DataGridView).Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) r.Cells("ColCPName").Value.ToString(), Function(r) r.Cells("ColTotalAcount").Value.ToString())
    End Function

    <Fact>
    Public Sub AccountMng_Rebuild_GivesTheBalanceOfSalesLessPayments_AndTheHistoryListsThem()
        m_Sql.Execute("INSERT INTO tblIMS_Quarantine (iQ, iCPId, iPId) VALUES (1, 5, 1)")
        ' A 1000 sale to contact 5, less a 300 payment of type Input, gives the balance 700.
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, PurchaserCPID, TotalPrice, IsDone, IsDeleted, IsPre) VALUES (11, '2024-03-01', 5, 1000, 0, 0, 0)")
        m_Sql.Execute("INSERT INTO tblSTORE_FinanceForm (FactureNO, FormDate, CPID, TotalCash, IsDone, IsDeleted, CallType) VALUES (12, '2024-03-02', 5, 300, 0, 0, 'Input')")
        Dim frm As New RenraLix.frmAccountMng(m_Sql.Connect, 1, "pw")
        Shown(CType(Field(frm, "dGViewTotalAccount"), DataGridView))
        ' All three filters are ticked so the row shows whatever the sign of its balance.
        For Each c As String In {"chBoxTasfeh", "chBoxBedehkar", "chBoxBestankar"}
            CType(Field(frm, c), CheckBox).Checked = True
        Next
        Run(frm, "GetCPIDOftblTotalAcount")
        Assert.Equal("700", Balances(frm)("شرکت"))
        ' A second rebuild must give the same 700, not add the invoices again.
        Run(frm, "GetCPIDOftblTotalAcount")
        Assert.Equal("700", Balances(frm)("شرکت"))

        Dim dg As DataGridView = Field(frm, "dGViewTotalAccount")
        dg.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ColCPName").Value = "شرکت").Selected = True
        ' The history handler opens the account history for the selected row.
        Run(frm, "historyToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim h As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) TypeOf f Is ObraRix.frmAccountHistory)
        ' Column 3 holds each line's signed amount: the sale as +1000 and the payment as -300.
        Dim rows = CType(h.Controls.Find("dgReport", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(3).Value)).ToArray()
        Assert.Equal({1000, -300}, rows)
        Assert.Contains("شرکت نمونه", h.Text)
        ' For a contact id with no row, the title is the plain caption with no name in it.
        Assert.Equal("گردش حساب", New ObraRix.frmAccountHistory(m_Sql.Connect, 1, "pw", "999").Text)
    End Sub

    <Fact>
    Public Sub AccountMng_Load_CountsSalesUpAndPurchasesDown_AndTheFiltersSplitDebtorsFromCreditors()
        m_Sql.Execute("INSERT INTO tblIMS_Quarantine (iQ, iCPId, iPId) VALUES (1, 6, 1)")
        m_Sql.Execute("INSERT INTO tblIMS_Quarantine (iQ, iCPId, iPId) VALUES (1, 2, 1)")
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, PurchaserCPID, TotalPrice, IsDone, IsDeleted, IsPre) VALUES (21, '2024-03-01', 2, 900, 0, 0, 0)")
        ' IsPre = 1 marks a pre-invoice, so this 5000 is left out and contact 2's balance stays at
        ' the 900 sale.
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, PurchaserCPID, TotalPrice, IsDone, IsDeleted, IsPre) VALUES (22, '2024-03-01', 2, 5000, 0, 0, 1)")
        ' A purchase from contact 6 counts down: -400. The Output transfer of 100 below brings it
        ' to -300.
        m_Sql.Execute("INSERT INTO tblSTORE_BuyFacture (FactureNO, FormDate, SellerCPID, TotalPrice, IsDone, IsDeleted, IsPre) VALUES (23, '2024-03-01', 6, 400, 0, 0, 0)")
        m_Sql.Execute("INSERT INTO tblSTORE_FinanceForm (FactureNO, FormDate, CPID, TotalTransfer, IsDone, IsDeleted, CallType) VALUES (24, '2024-03-02', 6, 100, 0, 0, 'Output')")
        Dim frm As New RenraLix.frmAccountMng(m_Sql.Connect, 1, "pw")
        Shown(CType(Field(frm, "dGViewTotalAccount"), DataGridView))
        CType(Field(frm, "TxtBoxMinVal"), TextBox).Text = "0"
        For Each c As String In {"chBoxTasfeh", "chBoxBedehkar", "chBoxBestankar"}
            CType(Field(frm, c), CheckBox).Checked = True
        Next
        ' The window's process step is invoked directly, without showing the window.
        Run(frm, "OnProcess")
        Assert.Equal("900", Balances(frm)("سارا"))
        Assert.Equal("-300", Balances(frm)("فروشگاه"))

        CType(Field(frm, "chBoxBestankar"), CheckBox).Checked = False
        ' Unchecking the box alone does not refilter, so its click handler is run. The negative
        ' row drops and the positive one stays.
        Run(frm, "chBoxBestankar_Click", Nothing, EventArgs.Empty)
        Assert.True(Balances(frm).ContainsKey("سارا"))
        Assert.False(Balances(frm).ContainsKey("فروشگاه"))
    End Sub

    <Fact>
    Public Sub ProductMng_Rebuild_GivesTheTotalsAfterABuyASellAndAPack_ThenAStockCountIsSavedAndShown()
        m_Sql.Execute("INSERT INTO tblIMS_GroupComponentProduct (iId, iType, chName) VALUES (10, 3, N'دستگاه')")
        For Each s As String In {"N'خرید', 5", "N'فروش', 2"}
            ' Purchase and sale lines both go into the sell-invoice table and are told apart by
            ' their title. s.Split(",")(0) is the title, and (1) is the count.
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, Title, IsDone, IsDeleted, IsPre, PurchaserCPID) VALUES (31, '2024-03-01', " & s.Split(","c)(0) & ", 1, 0, 0, 1)")
            ' MAX(FormID) links the detail line to the header just inserted, which relies on
            ' FormID growing with each insert.
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacturesDetails (ParentFactureID, StuffID, StuffName, StuffCount, StuffRetCount, StuffSerialNO, IsDone, IsDeleted) " &
                          "SELECT MAX(FormID), 10, N'دستگاه'," & s.Split(","c)(1) & ", 0, 'A1', 0, 0 FROM tblSTORE_SellFacture")
        Next
        ' Pack 700 holds 2 of stuff 10 under serial A1.
        m_Sql.Execute("INSERT INTO tblSTORE_PackForm (FactureNO, FormDate, IsDone, IsDeleted, PackSerialNO) VALUES (33, '2024-03-02', 0, 0, '700')")
        m_Sql.Execute("INSERT INTO tblSTORE_PackFormDetails (ParentFormID, StuffID, StuffName, StuffCount, StuffSerialNO) SELECT MAX(FormID), 10, N'دستگاه', 2, 'A1' FROM tblSTORE_PackForm")
        Dim frm As New DaldeVo.frmProductMng(m_Sql.Connect, 1, "pw")
        Dim row As DataGridViewRow = TotalRow(frm, 10)
        ' The total is 5 bought less 2 sold, so 3. There is one pack holding 2 items, and 3 minus
        ' 2 leaves 1 outside packs.
        Assert.Equal({3, 1, 2, 1}, {"ColTotalCount", "ColCountOfPack", "ColCountOfTotalInPack", "ColCountOFWithoutPack"}.Select(Function(c) CInt(row.Cells(c).Value)))
        ' The row is marked in this colour while the stuff has no stock count. After the count is
        ' saved, the same row turns white.
        Assert.Equal(Color.LightSalmon, row.DefaultCellStyle.BackColor)

        row.Selected = True
        Run(frm, "CheckStoreToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim chk As DaldeVo.frmChackStore = Application.OpenForms.OfType(Of DaldeVo.frmChackStore).Single()
        ' With the pack box empty, Ok raises one dialog and nothing is saved; the COUNT after the
        ' valid entry is still 1.
        CType(Field(chk, "TxtBoxPack"), TextBox).Text = ""
        Assert.Equal(1, ClosingDialogs(Sub() CType(Field(chk, "btnOk"), Button).PerformClick()).Count)
        CType(Field(chk, "txtBoxWithoutPack"), TextBox).Text = "1"
        CType(Field(chk, "TxtBoxPack"), TextBox).Text = "1"
        CType(Field(chk, "btnOk"), Button).PerformClick()
        ' The saved count records the user id and the name ADMIN.
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblSTORE_CheckStore WHERE StuffID = 10 AND UserID = 1 AND UserName = 'ADMIN'")))
        Assert.Equal(1, CType(Field(chk, "DGViewCheckStoreDetails"), DataGridView).Rows.Count)
        Assert.Equal(Color.White, row.DefaultCellStyle.BackColor)

        Run(frm, "historyToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim hist As DataGridView = Application.OpenForms.OfType(Of DaldeVo.frmProductHistory).Single().Controls.Find("dgViewHistory", True)(0)
        ' Running totals: 5 after the purchase and 3 after the sale. The pack leaves the total at
        ' 3. The stock count line has no total, so it reads "type:".
        Assert.Equal({"فاکتور خرید:5", "فاکتور فروش:3", "فرم بسته بندی:3", "انبار گردانی:"}, hist.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ColTransactType").Value & ":" & r.Cells("ColTotalCount").Value))
        Run(frm, "ShowSNsToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim sns As DaldeVo.frmSerialNumbers = Application.OpenForms.OfType(Of DaldeVo.frmSerialNumbers).Single()
        ' Choosing pack 700 lists the serial packed in it.
        CType(sns.Controls.Find("lstPacks", True)(0), ListBox).SelectedItem = "700"
        Assert.Equal("A1", CType(sns.Controls.Find("dgInPack", True)(0), DataGridView).Rows(0).Cells("StuffSerialNO").Value)
    End Sub

    <Fact>
    Public Sub ProductMng_Rebuild_CountsALineWithAReturnedCount_AsTheCountLessOrPlusTheReturn()
        m_Sql.Execute("INSERT INTO tblIMS_GroupComponentProduct (iId, iType, chName) VALUES (11, 3, N'دستگاه')")
        ' Bought 10 and returned 3, sold 4 and returned 1: 7 - 3 = 4.
        For Each s As String In {"N'خرید', 10, 3", "N'فروش', 4, 1"}
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, Title, IsDone, IsDeleted, IsPre, PurchaserCPID) VALUES (34, '2024-03-01', " & s.Split(","c)(0) & ", 1, 0, 0, 1)")
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacturesDetails (ParentFactureID, StuffID, StuffName, StuffCount, StuffRetCount, StuffSerialNO, IsDone, IsDeleted) " &
                          "SELECT MAX(FormID), 11, N'دستگاه'," & s.Split(","c)(1) & ", " & s.Split(","c)(2) & ", 'B1', 0, 0 FROM tblSTORE_SellFacture")
        Next
        Dim frm As New DaldeVo.frmProductMng(m_Sql.Connect, 1, "pw")
        Dim row As DataGridViewRow = TotalRow(frm, 11)
        ' There are no packs, so the count outside packs equals the total.
        Assert.Equal({4, 4}, {"ColTotalCount", "ColCountOFWithoutPack"}.Select(Function(c) CInt(row.Cells(c).Value)))
    End Sub

    ''' <summary>
    ''' The product list rebuilt with both boxes ticked, and the stuff's row in it.
    ''' </summary>
    Private Shared Function TotalRow(ByVal frm As DaldeVo.frmProductMng, ByVal lStuffID As Long) As DataGridViewRow
        ' Shown first, so the rebuilt grid behaves as on screen.
        Dim dg As DataGridView = Shown(CType(Field(frm, "dGViewTotalProduct"), DataGridView))
        CType(Field(frm, "ChBoxComponent"), CheckBox).Checked = True
        CType(Field(frm, "ChBoxProduct"), CheckBox).Checked = True
        ' Both boxes are ticked before the rebuild so products and components are both listed.
        Run(frm, "GetStuffIdOftblTotalProduct")
        ' Single throws if the stuff has no row or has more than one.
        Return dg.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("ColStuffID").Value) = lStuffID)
    End Function

    ''' <summary>
    ''' Sell-invoice table rows (a title with خر is a purchase) for one stuff, each "FactureNO, FormDate, Title, IsPre,
    ''' IsDeleted, StuffCount", then that stuff's history window as frmProductMng opens it.
    ''' </summary>
    Private Function History(ByVal lStuffID As Long, ByVal ParamArray rows() As String) As DaldeVo.frmProductHistory
        For Each s As String In rows
            Dim v() As String = s.Split(","c)
            ' The first five comma fields are the VALUES list, with IsDone and PurchaserCPID set
            ' to 1. For "41, '2024-04-01', N'..', 0, 0, 2" the count is " 2". Fields must not
            ' contain commas.
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, Title, IsPre, IsDeleted, IsDone, PurchaserCPID) VALUES (" & String.Join(",", v, 0, 5) & ", 1, 1)")
            m_Sql.Execute("INSERT INTO tblSTORE_SellFacturesDetails (ParentFactureID, StuffID, StuffName, StuffCount, StuffRetCount, StuffSerialNO, IsDone, IsDeleted) " &
                          "SELECT MAX(FormID), " & lStuffID & ", N'قطعه', " & v(5) & ", 0, '', 0, 0 FROM tblSTORE_SellFacture")
        Next
        Dim frm As New DaldeVo.frmProductMng(m_Sql.Connect, 1, "pw")
        Dim h As New DaldeVo.frmProductHistory
        ' The stuff id is set before Show, and the grid is already filled when Show returns; the
        ' tests read it without pressing compute.
        h.m_NTPI.lStuffID = lStuffID
        h.Show()
        Return h
    End Function

    Private Shared Function TypesAndTotals(ByVal h As DaldeVo.frmProductHistory) As IEnumerable(Of String)
        ' A null cell joins as an empty string, so a stock count line reads "type:".
        Return CType(Field(h, "dgViewHistory"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ColTransactType").Value & ":" & r.Cells("ColTotalCount").Value)).ToList()
    End Function

    <Fact>
    Public Sub ProductHistory_ListsThePreInvoices_AndUntickingPreSellHidesTheSaleOnes()
        Dim h As DaldeVo.frmProductHistory = History(40, "41, '2024-04-01', N'فروش', 0, 0, 2", "42, '2024-04-02', N'فروش', 1, 0, 3", "43, '2024-04-03', N'خرید', 1, 0, 4")
        ' Every line ends at -2: the sale makes -2, and the two pre-invoices are listed without
        ' changing the running total.
        Assert.Equal({"فاکتور فروش:-2", "پیش فاکتور فروش شماره : 42:-2", "پیش فاکتور خرید شماره : 43:-2"}, TypesAndTotals(h))
        CType(Field(h, "ChBoxPreSell"), CheckBox).Checked = False
        ' The box change takes effect only after recompute, which drops the pre-sale line and
        ' keeps the pre-purchase one.
        Run(h, "btnComputeHistory_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"فاکتور فروش:-2", "پیش فاکتور خرید شماره : 43:-2"}, TypesAndTotals(h))
    End Sub

    <Fact>
    Public Sub ProductHistory_ADeletedInvoiceIsListed_ButLeftOutOfTheRunningAndFinalTotals()
        Dim h As DaldeVo.frmProductHistory = History(44, "45, '2024-04-05', N'خرید', 0, 0, 5", "46, '2024-04-06', N'فروش', 0, 1, 2", "47, '2024-04-07', N'فروش', 0, 0, 1")
        ' The deleted sale of 2 is listed but the total stays at 5. The next sale of 1 brings it
        ' to 4, which the label also shows.
        Assert.Equal({"فاکتور خرید:5", "فاکتور فروش:5", "فاکتور فروش:4"}, TypesAndTotals(h))
        Assert.Equal("4", CType(Field(h, "lblTotalCount"), Label).Text)
    End Sub

    <Fact>
    Public Sub ProductHistory_ALineWithAReturnedCount_CountsTheBoughtLessAndTheSoldPlusTheReturned()
        ' Bought 10 and returned 3 (7), then sold 4 and returned 3 (-1).
        Dim h As DaldeVo.frmProductHistory = History(53, "54, '2024-05-01', N'خرید', 0, 0, 10", "57, '2024-05-02', N'فروش', 0, 0, 4")
        ' The update is made after the window has been filled, so the recompute is what picks up
        ' the returned counts. Both lines share stuff 53 and both get 3.
        m_Sql.Execute("UPDATE tblSTORE_SellFacturesDetails SET StuffRetCount = 3 WHERE StuffID = 53")
        Run(h, "btnComputeHistory_Click", Nothing, EventArgs.Empty)
        ' 7 after the purchase, then 7 minus the net 1 sold gives 6.
        Assert.Equal({"فاکتور خرید:7", "فاکتور فروش:6"}, TypesAndTotals(h))
    End Sub

    <Fact>
    Public Sub ProductHistory_SortsDaysAndMonthsNineAndTenInDateOrder_StockCountsIncluded()
        m_Sql.Execute("INSERT INTO tblSTORE_CheckStore (IsDeleted, UserID, UserName, StuffID, StuffName, CheckDate, CountWithoutPack, CountPack, ECountWithoutPack, ECountPack) " &
                      "VALUES (0, 1, N'ADMIN', 58, N'قطعه', '1402/9/20 10:0:0', 3, 0, 3, 0)")
        ' Persian 1402/9/9, 1402/9/10 and 1402/10/1.
        Dim h As DaldeVo.frmProductHistory = History(58, "59, '2023-11-30', N'خرید', 0, 0, 5", "60, '2023-12-01', N'فروش', 0, 0, 2", "61, '2023-12-22', N'فروش', 0, 0, 1")
        ' As text, 1402/10/1 would sort before 1402/9/20. The count sits between 9/10 and 10/1
        ' here, so the order follows the date. Totals run 5, 3, then blank for the count, then 2.
        Assert.Equal({"فاکتور خرید:5", "فاکتور فروش:3", "انبار گردانی:", "فاکتور فروش:2"}, TypesAndTotals(h))
    End Sub

    <Fact>
    Public Sub ProductHistory_LinksTheOutAndInVouchersOfTheSameStuffAndSerial()
        ' Modem 62 came in on voucher 80 (serial M-0, with a cable line), went out on 81 and came back on 82 (serial M-1).
        For Each s As String In {"80, 0", "81, 1", "82, 0"}
            ' IO is 0 for vouchers 80 and 82 and 1 for 81.
            m_Sql.Execute("INSERT INTO tblSTORE_StoreIOFacture (FactureNO, FormDate, IsDone, IsDeleted, IsPre, IO) VALUES (" & s.Split(","c)(0) & ", '2024-06-01', 0, 0, 0, " & s.Split(","c)(1) & ")")
        Next
        For Each s As String In {"80, 62, N'مودم', 'M-0'", "80, 63, N'کابل', 'C-0'", "81, 62, N'مودم', 'M-1'", "82, 62, N'مودم', 'M-1'"}
            Dim v() As String = s.Split(","c)
            ' Each detail line is tied to its header by looking up the FormID of its FactureNO.
            ' v(3) carries its own quotes.
            m_Sql.Execute("INSERT INTO tblSTORE_StoreIOFactureDetails (ParentFormID, StuffID, StuffName, StuffCount, StuffSerialNO) " &
                          "SELECT FormID, " & v(1) & ", " & v(2) & ", 1, " & v(3) & " FROM tblSTORE_StoreIOFacture WHERE FactureNO = " & v(0))
        Next
        ' No sale rows, only the history window opened for modem 62; opening it is what writes the
        ' links checked below.
        History(62)
        ' The number of the linked voucher, 0 for none.
        Dim Related As Func(Of String, Double) = Function(sLine) Val(m_Sql.Scalar("SELECT ISNULL(D.RelatedManualFacture, '') FROM tblSTORE_StoreIOFactureDetails D " &
            "JOIN tblSTORE_StoreIOFacture F ON F.FormID = D.ParentFormID WHERE F.FactureNO = " & sLine.Split(":"c)(0) & " AND D.StuffSerialNO = '" & sLine.Split(":"c)(1) & "'"))
        ' Voucher 80's lines stay unlinked. The M-1 lines of 81 and 82 point at each other.
        Assert.Equal({0, 0, 82, 81}, {"80:M-0", "80:C-0", "81:M-1", "82:M-1"}.Select(Related))
    End Sub

    <Fact>
    Public Sub CheckStore_ListsAStoredCountUnderTheUserWhoMadeIt()
        m_Sql.Execute("INSERT INTO tblSTORE_CheckStore (IsDeleted, UserID, UserName, StuffID, StuffName, CheckDate, CountWithoutPack, CountPack, ECountWithoutPack, ECountPack) " &
                      "VALUES (0, 2, N'سارا', 48, N'قطعه', '1403/1/5 10:0:0', 3, 0, 3, 0)")
        Dim frm As New DaldeVo.frmProductMng(m_Sql.Connect, 1, "pw")
        ' The stuff id and name are set before Show, which fills the grid from the stored counts.
        Dim chk As New DaldeVo.frmChackStore With {.m_lStuffID = 48, .m_strStuffName = "قطعه"}
        chk.Show()
        ' The user name comes from the stored count's own row, here person 2's.
        Assert.Equal("سارا", CType(Field(chk, "DGViewCheckStoreDetails"), DataGridView).Rows(0).Cells("ColLoginName").Value)
    End Sub

    <Fact>
    Public Sub CheckStore_CountsInMonthsNineAndTen_ShowTheLaterAsTheLastCheck()
        m_Sql.Execute("INSERT INTO tblIMS_GroupComponentProduct (iId, iType, chName) VALUES (12, 3, N'دستگاه')")
        ' A purchase gives stuff 12 a row in the product list to select.
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (FactureNO, FormDate, Title, IsDone, IsDeleted, IsPre, PurchaserCPID) VALUES (35, '2023-12-01', N'خرید', 1, 0, 0, 1)")
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacturesDetails (ParentFactureID, StuffID, StuffName, StuffCount, StuffRetCount, StuffSerialNO, IsDone, IsDeleted) " &
                      "SELECT MAX(FormID), 12, N'دستگاه', 1, 0, 'C1', 0, 0 FROM tblSTORE_SellFacture")
        Dim frm As New DaldeVo.frmProductMng(m_Sql.Connect, 1, "pw")
        Dim row As DataGridViewRow = TotalRow(frm, 12)
        row.Selected = True
        Run(frm, "CheckStoreToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Dim chk As DaldeVo.frmChackStore = Application.OpenForms.OfType(Of DaldeVo.frmChackStore).Single()
        ' Persian 1402/9/25, then 1402/10/5.
        For Each d As Date In {#12/16/2023#, #12/26/2023#}
            CType(Field(chk, "FaDatePicker1"), Atf.UI.DateTimeSelector).Value = d
            CType(Field(chk, "txtBoxWithoutPack"), TextBox).Text = "1"
            CType(Field(chk, "TxtBoxPack"), TextBox).Text = "0"
            CType(Field(chk, "btnOk"), Button).PerformClick()
        Next
        ' The row is updated from the check window without another rebuild. The later date wins
        ' even though "1402/9/25" sorts after "1402/10/05" as text, and the month and day are
        ' zero-padded.
        Assert.StartsWith("1402/10/05 ", CStr(row.Cells("ColLastCheckStore").Value))
    End Sub

    <Fact>
    Public Sub CompanyPerson_FindsAContactByHalfAName_ShowsIt_AndSavesAnEdit()
        ' Both access rows are guarded, since the menu test inserts the same ones.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Tables WHERE iId = 1) INSERT INTO tblIMS_Tables (iId, chEFormName) VALUES (1, 'bFullAccess')")
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_PersonnelAccess WHERE iUserId = 1) INSERT INTO tblIMS_PersonnelAccess (iUserId, iFormId, iAccess) VALUES (1, 1, 3)")
        m_Sql.Execute("UPDATE tblIMS_CompanyPerson SET chTel1 = '021555', iUserId = 2 WHERE iId = 6")
        Dim frm As New CydeLin.frmCompanyPerson(m_Sql.Connect, 1, "pw")
        ' Showing the window raises no dialog at all.
        Assert.Empty(ClosingDialogs(Sub() frm.Show()))
        Dim txtName As TextBox = Field(frm, "txtName")
        ' A piece from inside contact 6's first name, so the search is not limited to name
        ' prefixes.
        txtName.Text = "روشگا"
        Assert.Empty(ClosingDialogs(Sub() CType(Field(frm, "btnSearchCP"), Button).PerformClick()))
        Assert.Equal(1, CType(Field(frm, "dgNo"), DataGridView).Rows.Count)
        ' The owner, user 2, is shown by contact 2's full name.
        Assert.Equal({"فروشگاه", "آلفا", "021555", "6", "سارا کریمی"}, {"txtName", "txtPFName", "tTel1", "lblId", "lblPersonnel"}.Select(Function(c) CType(Field(frm, c), Control).Text))
        Assert.Equal("فروشگاه آلفا", CType(Field(frm, "tv"), TreeView).Nodes(0).Nodes(0).Text)

        CType(Field(frm, "txtMobile"), TextBox).Text = "09121234567"
        ' Saving raises exactly one dialog.
        Assert.Equal({"ذخیره"}, ClosingDialogs(Sub() CType(Field(frm, "btnSave"), Button).PerformClick()))
        Assert.Equal("09121234567", m_Sql.Scalar("SELECT chMobile FROM tblIMS_CompanyPerson WHERE iId = 6"))
        ' Only the mobile changes; the name is written back unchanged.
        Assert.Equal("فروشگاه", m_Sql.Scalar("SELECT chName FROM tblIMS_CompanyPerson WHERE iId = 6"))
    End Sub

    <Fact>
    Public Sub MdiMainsMenus_CreateEachWindow_TheLicensedOnesCloseOnTheRefusal()
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Tables WHERE iId = 1) INSERT INTO tblIMS_Tables (iId, chEFormName) VALUES (1, 'bFullAccess')")
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_PersonnelAccess WHERE iUserId = 1) INSERT INTO tblIMS_PersonnelAccess (iUserId, iFormId, iAccess) VALUES (1, 1, 3)")
        ' The module's shared fields are set before mdiMain is built.
        Dim m As Type = GetType(BravoVio.mdiMain).Assembly.GetType("BravoVio.mdlBravoVio")
        m.GetField("iUserId").SetValue(Nothing, 1)
        m.GetField("sConnect").SetValue(Nothing, m_Sql.Connect)
        For Each f As String In {"chUserName", "sUserName", "sLatinUserName"}
            m.GetField(f).SetValue(Nothing, "admin")
        Next
        m.GetField("chVersion").SetValue(Nothing, "13930415")
        m.GetField("sUserPasswordDll").SetValue(Nothing, "pw")
        ' The count of open bug rows before the clicks. It must be the same afterwards, so no menu
        ' item writes one.
        Dim iBugs As Integer = CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_Bug WHERE bHistory = 0"))
        Dim frm As New BravoVio.mdiMain
        BravoVio.clsMain.g_mdi = frm
        ClosingDialogs(Sub() frm.Show())
        Dim created As New List(Of String)
        ' Every activated child's type is recorded, including windows that close again at once.
        AddHandler frm.MdiChildActivate, Sub() If frm.ActiveMdiChild IsNot Nothing Then created.Add(frm.ActiveMdiChild.GetType().FullName)
        For Each sItem As String In {"toolPersonnelStrap", "toolStoreAcount", "toolStoreProduct", "toolStoreDoc", "toolCompanyPerson", "انواعاسنادانبارToolStripMenuItem"}
            Dim item As ToolStripItem = frm.GetType().GetProperty(sItem, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
            Dim seen As List(Of String) = ClosingDialogs(Sub()
                                                      item.PerformClick()
                                                      ' Pumps messages for about 200 ms so that windows
                                                      ' and dialogs opened by the click have time to
                                                      ' appear.
                                                      For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(10) : Next
                                                  End Sub)
            ' Any dialog a menu item raises must be the licence one.
            Assert.All(seen, Sub(c) Assert.Equal("Licence", c))
        Next
        ' Distinct keeps the first activation of each type, in click order.
        Assert.Equal({"EvlaNix.frmPersonnelStrap", "RenraLix.frmAccountMng", "DaldeVo.frmProductMng", "NordaVex.FormStoreFacture", "CydeLin.frmCompanyPerson", "GarveRen.FormStoreIOTypes"}, created.Distinct())
        ' Only these two remain as MDI children; the other four close again, which the test name
        ' ties to the licence refusal.
        Assert.Equal({"NordaVex.FormStoreFacture", "CydeLin.frmCompanyPerson"}, frm.MdiChildren.Select(Function(c) c.GetType().FullName))
        ' The table viewer of 042 opens modally on its tables.
        For Each sItem As String In {"supportreportVIPToolStripMenuItem", "UpdateReportToolStripMenuItem"}
            Dim item As ToolStripItem = frm.GetType().GetProperty(sItem, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
            ' Each report item raises exactly one dialog, the table viewer.
            Assert.Equal({"جدول"}, ClosingDialogs(Sub() item.PerformClick()))
        Next
        Assert.Equal(iBugs, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_Bug WHERE bHistory = 0")))
    End Sub

    <Fact>
    Public Sub CompanyPerson_PermanentOwnership_IsTakenByTheOwnerUpToTheOptionsLimit()
        ' The options allow one permanent ownership per user. The guard keeps any existing options
        ' row unchanged.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Options WHERE iId = 1) INSERT INTO tblIMS_Options (iId, iMaxFixQNo, sQAdminUserId) VALUES (1, 1, '')")
        ' The user's count of permanent ownerships starts from 0.
        m_Sql.Execute("UPDATE tblIMS_Personnel SET iFixQNo = 0 WHERE iUserId = 1")
        For Each i As Integer In {7, 8}
            m_Sql.Execute("INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, bC, bDelete) VALUES (" & i & ", N'مشتری', N'" & i & "', 1, 0)")
            m_Sql.Execute("INSERT INTO tblIMS_Quarantine (iQ, iCPId, iPId) VALUES (1, " & i & ", 1)")
        Next
        Dim frm As New CydeLin.frmCompanyPerson(m_Sql.Connect, 1, "pw")
        ClosingDialogs(Sub() frm.Show())
        Dim chkQ As CheckBox = Field(frm, "chkQ")
        Run(frm, "Show_Contact", 7)
        Assert.True(chkQ.Enabled)
        ' Ticking raises one dialog, moves contact 7 from iQ 1 to 2 and raises the user's count to
        ' 1.
        Assert.Equal(1, ClosingDialogs(Sub() chkQ.Checked = True).Count)
        Assert.Equal(2, CInt(m_Sql.Scalar("SELECT iQ FROM tblIMS_Quarantine WHERE iCPId = 7")))
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT iFixQNo FROM tblIMS_Personnel WHERE iUserId = 1")))

        Run(frm, "Show_Contact", 8)
        Assert.False(chkQ.Checked)
        ' The limit of 1 is reached, so ticking contact 8 raises one dialog, leaves iQ at 1 and
        ' clears the box again.
        Assert.Equal(1, ClosingDialogs(Sub() chkQ.Checked = True).Count)
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT iQ FROM tblIMS_Quarantine WHERE iCPId = 8")))
        Assert.False(chkQ.Checked)

        Run(frm, "Show_Contact", 7)
        Assert.True(chkQ.Checked)
        ' Unticking contact 7 gives the slot back: the count returns to 0.
        Assert.Equal(1, ClosingDialogs(Sub() chkQ.Checked = False).Count)
        Assert.Equal(0, CInt(m_Sql.Scalar("SELECT iFixQNo FROM tblIMS_Personnel WHERE iUserId = 1")))
    End Sub
End Class
