' 006 BravoVio behind its licence check: mdiMain made as clsMain.Main makes it once CheckIMS1 has passed, on the
' SQL stand-in's NorvivexCo catalog; the modules it opens; BravoVioClass's conventions.
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds mdiMain or one module form on the fixture's database, then checks what it shows
''' or writes. The tests share that database, the mdlBravoVio globals and Application.OpenForms, and
''' test parallelization is switched off for the assembly.
''' </summary>
Public Class BravoVioTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    ''' <summary>
    ''' The one fixture instance serves every test of the class, so rows a test inserts stay for
    ''' later tests unless that test deletes them.
    ''' </summary>
    Private ReadOnly m_Sql As clsSqlFixture

    Public Sub New(ByVal sql As clsSqlFixture)
        m_Sql = sql
        ' xUnit runs this constructor before each test, and the IF NOT EXISTS guards keep
        ' reseeding harmless. Persons 2 and 5 are the ones the work rows name through iUserId 2
        ' and iCPId 5.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_CompanyPerson WHERE iId = 2) INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, bDelete) VALUES (2, N'سارا', N'کریمی', 0)")
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_CompanyPerson WHERE iId = 5) INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, bDelete) VALUES (5, N'شرکت', N'نمونه', 0)")
        ' Form 1, named bFullAccess, with access 3 for user 1. BravoVio_ReturnConventions expects
        ' Search_ENameType to give "~bFullAccess|3" from exactly these two rows.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Tables WHERE iId = 1) INSERT INTO tblIMS_Tables (iId, chEFormName) VALUES (1, 'bFullAccess')")
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_PersonnelAccess WHERE iUserId = 1) INSERT INTO tblIMS_PersonnelAccess (iUserId, iFormId, iAccess) VALUES (1, 1, 3)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes every open form so reminder windows and MDI children do not leak into the next
        ' test's counts. ToList copies the collection first, because disposing a form removes it
        ' from OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        ' Lets the messages queued by disposal run before the next test starts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' What clsMain.Main does after the licence check: the user's globals, g_mdi made and shown.
    ''' </summary>
    Private Function NewMain(Optional ByVal iUser As Integer = 1) As BravoVio.mdiMain
        ' The module's shared fields are set through reflection, as clsMain.Main would set them.
        ' chUserName comes from person 1's row, which BravoVioClass_ReturnConventions shows reads
        ' "ADMIN ".
        Dim m As Type = GetType(BravoVio.mdiMain).Assembly.GetType("BravoVio.mdlBravoVio")
        m.GetField("iUserId").SetValue(Nothing, iUser)
        m.GetField("sConnect").SetValue(Nothing, m_Sql.Connect)
        m.GetField("chUserName").SetValue(Nothing, New BravoVioClass.clsGenaral().GeneralQuery_asM(1, m_Sql.Connect, "select chName + ' ' + chPFName M from tblIMS_CompanyPerson where iId=1"))
        m.GetField("sUserName").SetValue(Nothing, "admin")
        m.GetField("sLatinUserName").SetValue(Nothing, "admin")
        m.GetField("sUserPasswordDll").SetValue(Nothing, "x")
        m.GetField("chVersion").SetValue(Nothing, "13930415")
        Dim frm As New BravoVio.mdiMain
        ' g_mdi is assigned before Show, in Main's order. DoEvents then lets Load and the first
        ' painting finish before the caller inspects the form.
        BravoVio.clsMain.g_mdi = frm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Item(ByVal frm As Form, ByVal sName As String) As ToolStripItem
        ' Menu and toolbar items are looked up as public or non-public instance properties. An
        ' unknown name makes GetProperty return Nothing, so the call throws rather than returning
        ' Nothing.
        Return CType(frm.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm), ToolStripItem)
    End Function

    Private Shared Function Bar(ByVal frm As Form, ByVal sName As String) As Control
        ' Finds only direct children of the form; (0) throws when no control has that name.
        Return frm.Controls.Find(sName, False)(0)
    End Function

    Private Function Today() As String
        ' Today's date as SQLDateP gives it from the database. It is used both for the inserted
        ' rows and for the caption check, so the two always agree.
        Return New BravoVioClass.clsSQL().SQLDateP(1, m_Sql.Connect)
    End Function

    Private Function BugCount() As Integer
        ' Counts log rows not marked as history. Tests compare before and after counts because
        ' rows persist across tests.
        Return CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_Bug WHERE bHistory = 0"))
    End Function

    <Fact>
    Public Sub Load_SetsCaptionAndDate_AndShowsTodaysReminder()
        ' A reminder for user 1 about company 5, dated today with alarm 23:59, so it falls on
        ' today and frmAlarm lists it when the main window loads.
        m_Sql.Execute("INSERT INTO tblIMS_Work (iId, iRow, iPId, iUserId, iCPId, bSee, bDelete, bAlarmSee, chDay, chWorkDate, chDes, chAlarmDate, chAlarmTime) " &
                      "VALUES (101, 0, 0, 1, 5, 1, 0, 0, N'شنبه', '" & Today() & "', N'تماس با مشتری', '" & Today() & "', '23:59')")
        Dim frm As BravoVio.mdiMain = NewMain()

        Assert.Contains("سیستم مدیریت اطلاعات", frm.Text)
        Assert.Contains("admin", frm.Text)
        Assert.Contains(Today(), frm.Text)
        Assert.Contains("فرم اصلی", frm.Text)
        ' Single fails unless exactly one frmAlarm child was opened.
        Dim alarm As Form = frm.MdiChildren.Single(Function(c) c.GetType().Name = "frmAlarm")
        Dim dg As DataGridView = CType(alarm.Controls.Find("dgAlarm", True)(0), DataGridView)
        ' Cell 0 holds the company's chName and chPFName joined, taken from person 5.
        Assert.Contains("شرکت نمونه", dg.Rows(0).Cells(0).Value.ToString())
        Assert.Equal("تماس با مشتری", dg.Rows(0).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub ThirtyFirstReminder_StartsTheWindowsOverAtTheFirstRow()
        For i As Integer = 1 To 31
            ' 31 reminders with ids 301 to 331, all at 00:00 today, so every one is already due
            ' when the tick runs.
            m_Sql.Execute("INSERT INTO tblIMS_Work (iId, iRow, iPId, iUserId, iCPId, bSee, bDelete, bAlarmSee, chDay, chWorkDate, chDes, chAlarmDate, chAlarmTime) " &
                          "VALUES (" & (300 + i) & ", 0, 0, 1, 5, 1, 0, 0, N'شنبه', '" & Today() & "', N'یادآوری " & i & "', '" & Today() & "', '00:00')")
        Next
        Dim frm As BravoVio.mdiMain = NewMain()
        ' The timer handler is invoked directly through reflection instead of waiting for the
        ' timer to fire.
        frm.GetType().GetMethod("Timer2_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {frm, EventArgs.Empty})
        ' The rows are removed before the asserts, so a failing assert does not leave them behind.
        m_Sql.Execute("DELETE FROM tblIMS_Work WHERE iId BETWEEN 301 AND 331")
        Dim windows As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "frmAlarmTime").ToList()
        Assert.Equal(31, windows.Count)
        ' The windows carry their sequence number in Tag. Window 31 shares window 1's location:
        ' after thirty windows the placement starts over.
        Assert.Equal(windows.Single(Function(f) CInt(f.Tag) = 1).Location, windows.Single(Function(f) CInt(f.Tag) = 31).Location)
    End Sub

    <Fact>
    Public Sub WorkMessage_AppearsInFrmMsg_AndIsMarkedSeen()
        ' An unseen (bSee 0) message sent by person 2, with an empty alarm date. Loading the main
        ' window shows it in frmMsg and sets bSee.
        m_Sql.Execute("INSERT INTO tblIMS_Work (iId, iRow, iPId, iUserId, iCPId, bSee, bDelete, bAlarmSee, chDay, chWorkDate, chDes, chAlarmDate, chAlarmTime) " &
                      "VALUES (201, 0, 1, 2, 5, 0, 0, 0, N'شنبه', '1403/01/01', N'لطفا پیگیری شود', '', '')")
        Dim frm As BravoVio.mdiMain = NewMain()

        Dim msg As Form = frm.MdiChildren.Single(Function(c) c.GetType().Name = "frmMsg")
        Assert.True(msg.Visible)
        Assert.Contains("لطفا پیگیری شود", msg.Controls.Find("lblMsg", True)(0).Text)
        Assert.Contains("سارا کریمی", msg.Controls.Find("lblMsg", True)(0).Text)
        Assert.Equal(201, CInt(CType(msg.Controls.Find("dgMsg", True)(0), DataGridView).Rows(0).Cells(0).Value))
        ' Scalar returns the bit column as a boxed Boolean, hence the comparison with True.
        Assert.Equal(True, m_Sql.Scalar("SELECT bSee FROM tblIMS_Work WHERE iId = 201 AND iRow = 0"))
    End Sub

    <Fact>
    Public Sub WorkMessage_WithoutAlarmDate_WritesTheBugLog()
        ' The same kind of message, but with chAlarmDate NULL. Show_Msg fails reading it, and its
        ' error is logged with chWhere ending in Show_Msg and a message naming DBNull.
        m_Sql.Execute("INSERT INTO tblIMS_Work (iId, iRow, iPId, iUserId, iCPId, bSee, bDelete, bAlarmSee, chDay, chWorkDate, chDes, chAlarmDate, chAlarmTime) " &
                      "VALUES (202, 0, 1, 2, 5, 0, 0, 0, N'شنبه', '1403/01/01', N'پیام', NULL, '')")
        NewMain()
        m_Sql.Execute("DELETE FROM tblIMS_Work WHERE iId = 202")
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_Bug WHERE chWhere LIKE '%Show_Msg' AND chMsg LIKE '%DBNull%' AND iUserId = 1")))
    End Sub

    <Fact>
    Public Sub EachListedEvent_OpensItsWindow_OrTogglesItsBar()
        Dim frm As BravoVio.mdiMain = NewMain()
        Dim iBugs As Integer = BugCount()
        ' Each pair is an item's name and the caption of the MDI child it must open. Several
        ' windows are reached both from a toolbar button and from a menu item.
        Dim windows(,) As String = {
            {"btnInternalTel", "داخلی پرسنل"}, {"toolInternalTel", "داخلی پرسنل"}, {"btnNoteBook", "دفتر یادداشت"}, {"toolNoteBook", "دفتر یادداشت"},
            {"btnUser", "پرسنل شرکت"}, {"toolUser", "پرسنل شرکت"}, {"toolCJobGroup", "معرفی گروه های شغلی شرکت ها"}, {"toolCity", "معرفی شهر ها"},
            {"toolDBManage", "مدیریت پایگاه اطلاعات"}, {"toolMeeting", "تعیین مدت زمان جلسه"}, {"toolProvince", "معرفی استان ها"},
            {"toolProvinceCity", "معرفی پیش شماره تلفن شهر ها"}}
        For i As Integer = 0 To windows.GetUpperBound(0)
            Dim iBefore As Integer = frm.MdiChildren.Length
            Item(frm, windows(i, 0)).PerformClick()
            Application.DoEvents()
            ' Each click must add exactly one child, and that child becomes the active one.
            Assert.Equal(iBefore + 1, frm.MdiChildren.Length)
            Assert.Equal(windows(i, 1), frm.ActiveMdiChild.Text)
        Next
        ' The About click is run through ClosingDialogs and must produce exactly that one caption.
        Assert.Equal({"درباره"}, ClosingDialogs(Sub() Item(frm, "toolAbout").PerformClick()))
        ' None of the clicks above may have written a log row.
        Assert.Equal(iBugs, BugCount())

        ' The bar items toggle visibility: one click hides the status bar, and two clicks hide and
        ' then show the toolbar again.
        Item(frm, "StatusBarToolStripMenuItem").PerformClick()
        Assert.False(Bar(frm, "StatusStrip").Visible)
        Item(frm, "ToolBarToolStripMenuItem").PerformClick()
        Assert.False(Bar(frm, "ToolStrip").Visible)
        Item(frm, "ToolBarToolStripMenuItem").PerformClick()
        Assert.True(Bar(frm, "ToolStrip").Visible)
    End Sub

    <Fact>
    Public Sub CodeDescriptionList_AddsRowsTypedOnTheNewRowLine_EditsAndDeletesOne()
        ' The module form is built directly from the connection, user 1, the access string
        ' "~frmCity|1" and the suffix "City". The asserts show it writes tblIMS_City.
        Dim frm As New Norvivex4GeneralCdDes.frm2(m_Sql.Connect, 1, "~frmCity|1", "City")
        frm.Show()
        Dim grid As DataGridView = CType(frm.Controls.Find("dgTable", True)(0), DataGridView)
        Dim btnSave As Button = CType(frm.Controls.Find("btnSave", True)(0), Button)

        ' A city typed on the new-row line and ended with Return (its code given on save), another with its code, Tab
        ' into the name and Return there.
        TypeTwoRows(grid, "chDes", "تهران", "iCd", "5", "اصفهان")
        btnSave.PerformClick()
        ' The first city was typed without a code and is stored with code 1.
        Assert.Equal("تهران", m_Sql.Scalar("SELECT chDes FROM tblIMS_City WHERE iCd = 1"))
        Assert.Equal("اصفهان", m_Sql.Scalar("SELECT chDes FROM tblIMS_City WHERE iCd = 5"))
        Assert.Equal(2, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_City")))
        ' The grid holds three rows: the two stored cities plus the empty new-row line.
        Assert.Equal(3, grid.Rows.Count)

        ' The grid is bound through a BindingSource over a DataTable. Edits made on the table are
        ' saved by btnSave just like typed ones.
        Dim dt As DataTable = CType(CType(grid.DataSource, BindingSource).DataSource, DataTable)
        dt.Rows(0)("chDes") = "شیراز"
        ' Delete only marks the row deleted, so the next save removes it from tblIMS_City.
        dt.Rows(1).Delete()
        btnSave.PerformClick()
        Assert.Equal("شیراز", m_Sql.Scalar("SELECT chDes FROM tblIMS_City WHERE iCd = 1"))
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_City")))
        m_Sql.Execute("DELETE FROM tblIMS_City")
    End Sub

    <Fact>
    Public Sub TableEditors_StoreARowWhoseTickBoxWasTickedFirst()
        ' A holiday ticked on the new-row line, then its name typed; a support request ticked done there (the grid's last
        ' column, which it shows cut), then its problem typed.
        For Each t As Tuple(Of Form, String, String) In {
                Tuple.Create(Of Form, String, String)(New Norvivex3Calendar.frmCalendar(m_Sql.Connect, 1, "~frmCalendar|1"), "bholiday", "tblIMS_Calendar"),
                Tuple.Create(Of Form, String, String)(New Norvivex3Debug.frmDebug(m_Sql.Connect, 1, "~frmDebug|1"), "bDone", "tblIMS_Debug")}
            t.Item1.Show()
            Dim grid As DataGridView = CType(t.Item1.Controls.Find("dgTable", True)(0), DataGridView)
            ' NewRowIndex is the empty line at the bottom. The tick box is clicked there before
            ' any text exists, then the name is typed and Return pressed.
            Dim iRow As Integer = grid.NewRowIndex
            ClickCell(grid, iRow, t.Item2)
            ClickCell(grid, iRow, "chDes")
            TypeText(grid, "نوروز")
            PressKey(grid, Keys.Return)
            CType(t.Item1.Controls.Find("btnSave", True)(0), Button).PerformClick()
            ' The ticked value must reach the table as True, even though the row was started by
            ' the tick.
            Assert.Equal(CObj(True), m_Sql.Scalar("SELECT " & t.Item2 & " FROM " & t.Item3 & " WHERE chDes = N'نوروز'"))
            t.Item1.Close()
            ' Clears the table so the next editor or test starts empty.
            m_Sql.Execute("DELETE FROM " & t.Item3)
        Next
    End Sub

    Private Shared Function Grid(ByVal frm As Form) As DataGridView
        ' The grid of whichever module window is currently active in the main window.
        Return CType(frm.ActiveMdiChild.Controls.Find("dgTable", True)(0), DataGridView)
    End Function

    <Fact>
    Public Sub Modules_OfAUserWithoutTheirRight_ListButAddEditAndDeleteNothing_NorBackUp()
        ' User 2 gets access 1 on form 2 (frmCity) and no row for the province form.
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_Tables WHERE iId = 2) INSERT INTO tblIMS_Tables (iId, chEFormName) VALUES (2, 'frmCity')")
        m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_PersonnelAccess WHERE iUserId = 2) INSERT INTO tblIMS_PersonnelAccess (iUserId, iFormId, iAccess) VALUES (2, 2, 1)")
        Dim frm As BravoVio.mdiMain = NewMain(2)
        Item(frm, "toolCity").PerformClick()
        ' With its right, the city grid allows adding and deleting and is not read-only.
        Assert.Equal({True, True, False}, {Grid(frm).AllowUserToAddRows, Grid(frm).AllowUserToDeleteRows, Grid(frm).ReadOnly})
        Item(frm, "toolProvince").PerformClick()
        ' Without a right, the province grid lists rows but is read-only and its save button is
        ' disabled.
        Assert.Equal({False, False, True}, {Grid(frm).AllowUserToAddRows, Grid(frm).AllowUserToDeleteRows, Grid(frm).ReadOnly})
        Assert.False(frm.ActiveMdiChild.Controls.Find("btnSave", True)(0).Enabled)
        Item(frm, "toolDBManage").PerformClick()
        Assert.False(frm.ActiveMdiChild.Controls.Find("btnBackup", True)(0).Enabled)
    End Sub

    <Fact>
    Public Sub Editors_ShownInTheMainWindow_KeepTheirCaptionsAndReadOnlyIdentity()
        Dim frm As BravoVio.mdiMain = NewMain()
        Item(frm, "toolCity").PerformClick()
        Application.DoEvents()
        ' The city editor keeps its two captions in column order once opened inside the main
        ' window.
        Assert.Equal({"کد", "شرح"}, Grid(frm).Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Item(frm, "toolCalendar").PerformClick()
        Application.DoEvents()
        Assert.Equal("ردیف", Grid(frm).Columns("iId").HeaderText)
        Assert.True(Grid(frm).Columns("iId").ReadOnly)
    End Sub

    <Fact>
    Public Sub FinanceContrastReport_ShowsTheCustomersWhoseInvoicesAndPaymentsDiffer()
        ' Company 5 has an invoice of 1000 and payments of 300 + 100 = 400, so the difference is
        ' 600. Person 2's invoice of 500 is matched by a transfer of 500, giving a difference of
        ' 0.
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (PurchaserCPID, TotalPrice, IsDeleted, IsPre) VALUES (5, 1000, 0, 0)")
        m_Sql.Execute("INSERT INTO tblSTORE_FinanceForm (CPID, TotalCash, TotalCheque, IsDeleted) VALUES (5, 300, 100, 0)")
        m_Sql.Execute("INSERT INTO tblSTORE_SellFacture (PurchaserCPID, TotalPrice, IsDeleted, IsPre) VALUES (2, 500, 0, 0)")
        m_Sql.Execute("INSERT INTO tblSTORE_FinanceForm (CPID, TotalTransfer, IsDeleted) VALUES (2, 500, 0)")

        Dim frm As New Norvivex3RepFinanceContrast.repFinanceContrast(m_Sql.Connect, 1, "")
        frm.Show()
        Dim dg As DataGridView = CType(frm.Controls.Find("dgReport", True)(0), DataGridView)
        ' Only company 5 differs, so the report has one row, and its cell 4 holds 1000 − 400 =
        ' 600.
        Assert.Equal(1, dg.Rows.Count)
        Assert.Equal("شرکت نمونه", dg.Rows(0).Cells(1).Value)
        Assert.Equal(600, CInt(dg.Rows(0).Cells(4).Value))
    End Sub

    <Fact>
    Public Sub FailingHandler_WritesTheBugLog()
        ' Dropping the table makes toolInventory's handler fail. It must log one row whose chWhere
        ' ends in toolInventory_Click.
        m_Sql.Execute("DROP TABLE tblIMS_Inventory")
        Dim frm As BravoVio.mdiMain = NewMain()
        Item(frm, "toolInventory").PerformClick()
        Assert.Equal(1, CInt(m_Sql.Scalar("SELECT COUNT(*) FROM tblIMS_Bug WHERE chWhere LIKE '%toolInventory_Click' AND iUserId = 1")))
    End Sub

    <Fact>
    Public Sub BravoVioClass_ReturnConventions()
        Dim g As New BravoVioClass.clsGenaral
        ' A one-value query returns its text. A query with no rows returns "Z1". With -1, each M1
        ' value is followed by "~". With 2, each row is written as "M1|M2~".
        Assert.Equal("ADMIN ", g.GeneralQuery_asM(1, m_Sql.Connect, "select chName + ' ' + chPFName M from tblIMS_CompanyPerson where iId=1"))
        Assert.Equal("Z1", g.GeneralQuery_asM(1, m_Sql.Connect, "select chName M from tblIMS_CompanyPerson where iId=-7"))
        Assert.Equal("1~2~5~", g.GeneralQuery_asM(1, m_Sql.Connect, "select iId M1 from tblIMS_CompanyPerson where iId in (1,2,5) order by iId", -1))
        Assert.Equal("1|ADMIN~2|سارا~", g.GeneralQuery_asM(1, m_Sql.Connect, "select iId M1, chName M2 from tblIMS_CompanyPerson where iId in (1,2) order by iId", 2))
        Dim iBugs As Integer = BugCount()
        ' A failing query returns "Error" and adds exactly one log row. ExecuteQuery returns "Z"
        ' on success.
        Assert.Equal("Error", g.GeneralQuery_asM(1, m_Sql.Connect, "select M from tblNoSuchTable"))
        Assert.Equal(iBugs + 1, BugCount())
        Assert.Equal("Z", g.ExecuteQuery(1, m_Sql.Connect, "update tblIMS_CompanyPerson set chNote = 'x' where iId = 5"))

        Dim access As New BravoVioClass.clsPersonnelAccess
        Assert.Equal("~bFullAccess|3", access.Search_ENameType(1, m_Sql.Connect))
        ' Access is True for a form named in the access string. For frmWork, which the string
        ' lacks, one dialog titled with the caption appears and Access returns False.
        Assert.True(access.Access(2, m_Sql.Connect, "~frmCity|1", "frmCity", "شهر ها"))
        Dim bOpen As Boolean = True
        Assert.Equal({"شهر ها"}, ClosingDialogs(Sub() bOpen = access.Access(2, m_Sql.Connect, "~frmCity|1", "frmWork", "شهر ها")))
        Assert.False(bOpen)
    End Sub
End Class
