' frmReportAsnad (missing from the first commit): the in/out documents report of frmProductHistory's menu: every line
' of the store vouchers (tblSTORE_StoreIOFacture and its details) with its I/O type and direction, newest first.
Public Class frmReportAsnad
    Inherits NorvivexModules.frmReportBase

    Public Sub New()
        MyBase.New(frmProductMng.Con, frmProductMng.User, "گزارش ورود خروج اسناد",
                   "SELECT F.FactureNO AS 'شماره سند', F.FormDate AS 'تاریخ', IO.FType AS 'نوع', CASE WHEN F.IO = 1 THEN N'خروجی' ELSE N'ورودی' END AS 'ورود/خروج', " &
                   "F.CompanyPersonName AS 'شرکت/شخص', FD.StuffName AS 'کالا', FD.StuffCount AS 'تعداد', FD.StuffSerialNO AS 'سریال', FD.RelatedManualFacture AS 'سند متناظر' " &
                   "FROM tblSTORE_StoreIOFacture F INNER JOIN tblSTORE_StoreIOFactureDetails FD ON FD.ParentFormID = F.FormID " &
                   "LEFT JOIN tblSTORE_DynamicStoreIO IO ON IO.ID = F.IOTypeID WHERE ISNULL(F.IsDeleted, 0) = 0 ORDER BY F.FormDate DESC, F.FactureNO DESC")
        Try
            LoadReport()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, "frmReportAsnad\New", "", sSql, 7, 0, ex.Message, True, 0)
        End Try
    End Sub
End Class
