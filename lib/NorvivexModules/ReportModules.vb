' The read-only reports, each one query on the shared report form.

Namespace Norvivex3Bug
    ''' <summary>
    ''' The bug log of the office programs (tblIMS_Bug), newest first.
    ''' </summary>
    Public Class frmBug
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' Only rows with bHistory = 0 are listed, and descending iId puts the latest entry at
            ' the top.
            MyBase.New(sConnect, iUserId, "باگ پروژه ها", "SELECT iId, chDate, iUserId, chWinUser, chWhere, chParams, chSql, chMsg FROM tblIMS_Bug WHERE bHistory = 0 ORDER BY iId DESC")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepQuarantine
    ''' <summary>
    ''' Which user owns which customer (tblIMS_Quarantine).
    ''' </summary>
    Public Class repQuarantine
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' Both joins are LEFT, so an ownership row whose customer or owner is missing from
            ' tblIMS_CompanyPerson still appears, with that name column empty. Sorting by owner
            ' then iQ groups each user's customers together.
            MyBase.New(sConnect, iUserId, "گزارش مالکیت مشتری ها",
                       "SELECT P.chName + ' ' + P.chPFName AS 'مالک', C.iId AS 'شماره', C.chName + ' ' + C.chPFName AS 'مشتری', Q.iStartDatep AS 'از تاریخ', Q.iEndDatep AS 'تا تاریخ' " &
                       "FROM tblIMS_Quarantine Q LEFT JOIN tblIMS_CompanyPerson C ON C.iId = Q.iCPId LEFT JOIN tblIMS_CompanyPerson P ON P.iId = Q.iPId ORDER BY Q.iPId, Q.iQ")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3Report
    ''' <summary>
    ''' Owned customers with no work recorded for them.
    ''' </summary>
    Public Class frmReport
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' The INNER JOIN drops ownership rows whose customer no longer exists. NOT EXISTS
            ' counts only work rows with bDelete = 0, so a customer whose every work row is
            ' deleted is still reported as having no interaction.
            MyBase.New(sConnect, iUserId, "شرکت های مالکیت مشتری بدون تعامل",
                       "SELECT P.chName + ' ' + P.chPFName AS 'مالک', C.iId AS 'شماره', C.chName + ' ' + C.chPFName AS 'مشتری' " &
                       "FROM tblIMS_Quarantine Q INNER JOIN tblIMS_CompanyPerson C ON C.iId = Q.iCPId LEFT JOIN tblIMS_CompanyPerson P ON P.iId = Q.iPId " &
                       "WHERE NOT EXISTS (SELECT W.iId FROM tblIMS_Work W WHERE W.iCPId = Q.iCPId AND W.bDelete = 0) ORDER BY Q.iPId, C.iId")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepMeeting
    ''' <summary>
    ''' The meetings held with customers and their length (tblIMS_Meeting).
    ''' </summary>
    Public Class repMeeting
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' Sorting by chDate then chStartTime, both descending, puts the latest meeting first.
            ' This only works while both are stored in sortable text form such as yyyy/mm/dd and
            ' HH:mm.
            MyBase.New(sConnect, iUserId, "گزارش جلسات",
                       "SELECT M.chDate AS 'تاریخ', M.chStartTime AS 'شروع', M.iMinutes AS 'مدت (دقیقه)', C.chName + ' ' + C.chPFName AS 'شرکت/شخص', U.chName + ' ' + U.chPFName AS 'ثبت کننده', M.chDes AS 'شرح' " &
                       "FROM tblIMS_Meeting M LEFT JOIN tblIMS_CompanyPerson C ON C.iId = M.iCPId LEFT JOIN tblIMS_CompanyPerson U ON U.iId = M.iUserId ORDER BY M.chDate DESC, M.chStartTime DESC")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepPersonnelState
    ''' <summary>
    ''' The personnel: unit, whether active, permanent customers owned, unread messages.
    ''' </summary>
    Public Class frmPersonnelState
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' The subquery counts work rows addressed to the person (iPId) that are unread (bSee =
            ' 0) and not deleted. Each person's count is independent of the unit and name joins.
            MyBase.New(sConnect, iUserId, "وضعیت پرسنل",
                       "SELECT P.iUserId AS 'شماره', C.chName + ' ' + C.chPFName AS 'نام', P.chUserName AS 'نام کاربری', U.chDes AS 'واحد', P.bActive AS 'فعال', P.iFixQNo AS 'مالکیت دائم', " &
                       "(SELECT COUNT(*) FROM tblIMS_Work W WHERE W.iPId = P.iUserId AND W.bSee = 0 AND W.bDelete = 0) AS 'پیام خوانده نشده' " &
                       "FROM tblIMS_Personnel P LEFT JOIN tblIMS_CompanyPerson C ON C.iId = P.iUserId LEFT JOIN tblIMS_CompanyUnit U ON U.iCd = P.iCompanyUnitCd ORDER BY P.iUserId")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepPersonnelStrap
    ''' <summary>
    ''' The personnel's pay slips (tblIMS_PersonnelStrap).
    ''' </summary>
    Public Class repPersonnelStrap
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' Rows are ordered newest year and month first, then by person within each month.
            MyBase.New(sConnect, iUserId, "گزارش فیش حقوقی پرسنل",
                       "SELECT S.iYear AS 'سال', S.iMonth AS 'ماه', C.chName + ' ' + C.chPFName AS 'نام', S.iSalary AS 'حقوق', S.iAdd AS 'اضافات', S.iSub AS 'کسورات', S.iPay AS 'پرداختی', S.chDes AS 'توضیحات' " &
                       "FROM tblIMS_PersonnelStrap S LEFT JOIN tblIMS_CompanyPerson C ON C.iId = S.iUserId ORDER BY S.iYear DESC, S.iMonth DESC, S.iUserId")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepVersion
    ''' <summary>
    ''' The versions of the program installed (tblIMS_Version), newest first.
    ''' </summary>
    Public Class repVersion
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "نسخه های نصب شده برنامه", "SELECT iId AS 'ردیف', chVersion AS 'نسخه', chDate AS 'تاریخ', chFilePath AS 'مسیر' FROM tblIMS_Version ORDER BY iId DESC")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3RepFinanceContrast
    ''' <summary>
    ''' Customers whose sell invoices and payments (finance forms) do not match.
    ''' </summary>
    Public Class repFinanceContrast
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' Pre-invoices (IsPre) and deleted invoices are left out of Sell, and null amounts
            ' count as 0. For example, invoices of 1000 against cash 400 plus cheque 200 give a
            ' مانده of 400, so that customer is listed. A customer with no invoices and no
            ' payments has 0 against 0 and is left out.
            MyBase.New(sConnect, iUserId, "گزارش مغایرت اسناد مالی",
                       "SELECT X.iId AS 'شماره', X.Name AS 'نام', X.Sell AS 'فاکتورها', X.Paid AS 'پرداخت ها', X.Sell - X.Paid AS 'مانده' FROM (" &
                       "SELECT C.iId, C.chName + ' ' + C.chPFName AS Name, " &
                       "(SELECT ISNULL(SUM(S.TotalPrice), 0) FROM tblSTORE_SellFacture S WHERE S.PurchaserCPID = C.iId AND ISNULL(S.IsDeleted, 0) = 0 AND ISNULL(S.IsPre, 0) = 0) AS Sell, " &
                       "(SELECT ISNULL(SUM(ISNULL(F.TotalCash, 0) + ISNULL(F.TotalCheque, 0) + ISNULL(F.TotalTransfer, 0)), 0) FROM tblSTORE_FinanceForm F WHERE F.CPID = C.iId AND ISNULL(F.IsDeleted, 0) = 0) AS Paid " &
                       "FROM tblIMS_CompanyPerson C) X WHERE X.Sell <> X.Paid ORDER BY X.iId")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex4RepFinance1
    ''' <summary>
    ''' The financial documents (finance forms), of one customer when sCPId is given.
    ''' </summary>
    Public Class repFinance
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String, ByVal sCPId As String)
            ' Val gives 0 for an empty or non-numeric sCPId, so the filter is dropped and every
            ' customer's documents are listed. For "12" the text " AND F.CPID = @CPID" is
            ' appended.
            MyBase.New(sConnect, iUserId, "گزارش اسناد مالی",
                       "SELECT F.FormID AS 'شماره', F.FactureNO AS 'شماره سند', F.FormDate AS 'تاریخ', C.chName + ' ' + C.chPFName AS 'شرکت/شخص', F.TotalCash AS 'نقد', F.TotalCheque AS 'چک', F.TotalTransfer AS 'حواله', F.Comments AS 'توضیحات' " &
                       "FROM tblSTORE_FinanceForm F LEFT JOIN tblIMS_CompanyPerson C ON C.iId = F.CPID WHERE ISNULL(F.IsDeleted, 0) = 0" &
                       If(Val(sCPId) > 0, " AND F.CPID = @CPID", "") & " ORDER BY F.FormID DESC")
            ' The parameter is set whether or not the filter was appended, and before LoadReport,
            ' so the value is in place when the report loads. With sCPId "12" it holds 12.
            m_Params("@CPID") = CInt(Val(sCPId))
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex4RepFinance2
    ''' <summary>
    ''' Each customer's totals of payments in cash, cheque and transfer, of one customer when sCPId is given.
    ''' </summary>
    Public Class repFinance
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String, ByVal sCPId As String)
            ' MAX over the name only turns the one name per CPID into an aggregate so it can sit
            ' beside GROUP BY F.CPID. Each null amount adds 0 to its sum.
            MyBase.New(sConnect, iUserId, "گزارش اسناد مالی",
                       "SELECT F.CPID AS 'شماره', MAX(C.chName + ' ' + C.chPFName) AS 'شرکت/شخص', COUNT(*) AS 'تعداد اسناد', SUM(ISNULL(F.TotalCash, 0)) AS 'نقد', " &
                       "SUM(ISNULL(F.TotalCheque, 0)) AS 'چک', SUM(ISNULL(F.TotalTransfer, 0)) AS 'حواله' " &
                       "FROM tblSTORE_FinanceForm F LEFT JOIN tblIMS_CompanyPerson C ON C.iId = F.CPID WHERE ISNULL(F.IsDeleted, 0) = 0" &
                       If(Val(sCPId) > 0, " AND F.CPID = @CPID", "") & " GROUP BY F.CPID ORDER BY F.CPID")
            ' This follows the same rule as the documents report: for sCPId "7", only CPID 7's
            ' single totals row is shown.
            m_Params("@CPID") = CInt(Val(sCPId))
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3SerialNo
    ''' <summary>
    ''' The history of the products' serial numbers (tblSTORE_SNHistory); the box above the grid searches a serial.
    ''' </summary>
    Public Class frmSNHistory
        Inherits NorvivexModules.frmReportBase

        ''' <summary>
        ''' txtSN is declared WithEvents so that txtSN_TextChanged can handle its TextChanged event.
        ''' </summary>
        Friend WithEvents txtSN As TextBox

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String)
            ' LIKE @SN lets part of a serial match anywhere in SN. Ordering by SN then ID keeps
            ' one serial's history together in entry order.
            MyBase.New(sConnect, iUserId, "جستجوی شماره سریال",
                       "SELECT SN AS 'شماره سریال', Date AS 'تاریخ', FormNO AS 'شماره سند', StuffName AS 'محصول', IO AS 'ورود/خروج', Comment AS 'توضیحات' FROM tblSTORE_SNHistory WHERE SN LIKE @SN ORDER BY SN, ID")
            ' The box is docked to Fill, so it takes whatever room in pnlButtons the other docked
            ' controls leave.
            txtSN = New TextBox With {.Name = "txtSN", .Dock = DockStyle.Fill}
            pnlButtons.Controls.Add(txtSN)
            ' Docking lays out controls from the back of the z-order, so bringing the Fill box to
            ' the front makes it take only the space left after the panel's other docked controls.
            txtSN.BringToFront()
            ' A lone "%" matches every non-null serial, so the window opens showing the full
            ' history.
            m_Params("@SN") = "%"
            LoadReport()
        End Sub

        Private Sub txtSN_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSN.TextChanged
            Try
                ' Each keystroke reruns the report, wrapping the trimmed text in wildcards; typing
                ' "A12" searches "%A12%". A % or _ typed by the user also acts as a LIKE wildcard.
                m_Params("@SN") = "%" & txtSN.Text.Trim() & "%"
                LoadReport()
            Catch ex As Exception
                ' On failure, the error goes to bug.Save together with the window title plus the
                ' handler name and the current query, instead of escaping the event handler.
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\txtSN_TextChanged", "", sSql, 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace

Namespace Norvivex3FactorReport
    ''' <summary>
    ''' The sell invoices with their customers, newest first.
    ''' </summary>
    Public Class FormSellFactureHistoryReport
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String)
            ' Deleted invoices are hidden, but pre-invoices are kept and flagged in the پیش فاکتور
            ' column.
            MyBase.New(sConnect, iUserId, "گزارش فاکتورها",
                       "SELECT S.FormID AS 'شماره', S.FactureNO AS 'شماره فاکتور', S.FormDate AS 'تاریخ', C.chName + ' ' + C.chPFName AS 'خریدار', S.Title AS 'عنوان', S.TotalPrice AS 'مبلغ کل', S.IsPre AS 'پیش فاکتور', S.IsDone AS 'تسویه' " &
                       "FROM tblSTORE_SellFacture S LEFT JOIN tblIMS_CompanyPerson C ON C.iId = S.PurchaserCPID WHERE ISNULL(S.IsDeleted, 0) = 0 ORDER BY S.FormID DESC")
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace NorvivexStatisticalCustomersData
    ''' <summary>
    ''' The statistics the customers' installations report (TF_StatisticalData); iCPId -1 shows every customer's,
    ''' another id that customer's machines'.
    ''' </summary>
    Public Class frmMain
        Inherits NorvivexModules.frmReportBase

        Public Sub New(ByVal sConnect As String, ByVal iCPId As Integer)
            ' Any iCPId of 0 or more adds the join through TF_Licence, keeping only machines
            ' licensed to that customer; only a negative id such as -1 lists every machine. The 0
            ' passed as user id means no particular user.
            MyBase.New(sConnect, 0, "NorvivexStatisticalCustomersData",
                       "SELECT S.MachineCodePointer AS 'کد ماشین', S.ObjectName AS 'مورد', S.Value AS 'مقدار', S.LocalModifiedDate AS 'تاریخ تغییر', S.RemoteUpdateDate AS 'تاریخ ارسال', S.Description AS 'توضیحات' " &
                       "FROM TF_StatisticalData S" & If(iCPId >= 0, " INNER JOIN TF_Licence L ON L.MachineCode = S.MachineCodePointer WHERE L.CompanyPersonPointer = @CPId", "") & " ORDER BY S.MachineCodePointer, S.ObjectName")
            ' The id is bound as text. With -1 the query has no @CPId, so the value is simply not
            ' referenced.
            m_Params("@CPId") = iCPId.ToString()
            LoadReport()
        End Sub
    End Class
End Namespace

Namespace Norvivex3FinanceReport
    ''' <summary>
    ''' Opens the financial documents report in a window of its own.
    ''' </summary>
    Public Class clsNorvivex3FinanceReport
        Public Sub Main(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String)
            ' The empty sCPId becomes 0 through Val, so this window lists every customer's
            ' financial documents. It opens as a top-level window, not an MDI child.
            Dim frm As New Norvivex4RepFinance1.repFinance(sConnect, iUserId, "", "")
            frm.Show()
        End Sub
    End Class
End Namespace

Namespace Norvivex3FrameWorkUI
    ''' <summary>
    ''' The tables of the suite's framework (TF_Table), as a child of the window given.
    ''' </summary>
    Public Class MainClass
        Public Sub MainFunc(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal frmParent As Form)
            ' The generic report form is used directly with a fixed query, with no subclass for
            ' it.
            Dim frm As New NorvivexModules.frmReportBase(sConnect, iUserId, "NorvivexFrameWork", "SELECT TF_Id, tf_tablename FROM TF_Table ORDER BY tf_tablename")
            ' The report is loaded before the form is made a child of frmParent and shown, so it
            ' appears already filled.
            frm.LoadReport()
            frm.MdiParent = frmParent
            frm.Show()
        End Sub
    End Class
End Namespace

Namespace NorvivexPalizClock
    ''' <summary>
    ''' The attendance clocks' records (tblIMS_ClockRecord: card number, date, time, clock), as a child of the
    ''' window given. The clocks themselves (a device) are not read here.
    ''' </summary>
    Public Class clsMain
        Public Sub MainFunc(ByVal sConnect As String, ByVal frmParent As Form)
            ' The LEFT JOIN keeps records whose clock id has no tblIMS_ClockSetting row, with the
            ' ساعت column left empty. Sorting by date then time, both descending, shows the latest
            ' punches first.
            Dim frm As New NorvivexModules.frmReportBase(sConnect, 0, "NorvivexPalizClock",
                                                         "SELECT R.iKartNo AS 'شماره کارت', R.chDate AS 'تاریخ', R.chTime AS 'زمان', K.chName AS 'ساعت' FROM tblIMS_ClockRecord R LEFT JOIN tblIMS_ClockSetting K ON K.iId = R.iClockId ORDER BY R.chDate DESC, R.chTime DESC")
            frm.LoadReport()
            ' Setting MdiParent requires frmParent to be an MDI container; the window then opens
            ' inside it.
            frm.MdiParent = frmParent
            frm.Show()
        End Sub
    End Class
End Namespace
