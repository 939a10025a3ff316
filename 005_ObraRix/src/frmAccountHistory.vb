' ObraRix.frmAccountHistory (missing from the first commit): one customer's account history, opened from 010's account
' balances and 020's finance button: the customer's sell and buy invoices and finance forms, oldest first, each with
' the amount it adds to the balance as 010 counts it (a sale adds, a purchase and a payment in take away).
Public Class frmAccountHistory
    Inherits NorvivexModules.frmReportBase

    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sCPId As String)
        MyBase.New(sConnect, iUserId, "گردش حساب",
                   "SELECT X.FormDate AS 'تاریخ', X.Doc AS 'سند', X.FactureNO AS 'شماره', X.Amount AS 'مبلغ' FROM (" &
                   "SELECT FormDate, N'فاکتور فروش' AS Doc, FactureNO, TotalPrice AS Amount FROM tblSTORE_SellFacture WHERE PurchaserCPID = @CPID AND ISNULL(IsDeleted, 0) = 0 AND ISNULL(IsPre, 0) = 0 " &
                   "UNION ALL SELECT FormDate, N'فاکتور خرید', FactureNO, -TotalPrice FROM tblSTORE_BuyFacture WHERE SellerCPID = @CPID AND ISNULL(IsDeleted, 0) = 0 AND ISNULL(IsPre, 0) = 0 " &
                   "UNION ALL SELECT FormDate, N'سند مالی', FactureNO, (ISNULL(TotalCash, 0) + ISNULL(TotalCheque, 0) + ISNULL(TotalTransfer, 0)) * " &
                   "CASE WHEN CallType LIKE '%Input%' THEN -1 WHEN CallType LIKE '%Output%' THEN 1 ELSE 0 END FROM tblSTORE_FinanceForm WHERE CPID = @CPID AND ISNULL(IsDeleted, 0) = 0" &
                   ") X ORDER BY X.FormDate")
        m_Params("@CPID") = CInt(Val(sCPId))
        Try
            Dim sName As String = New BravoVioClass.clsGenaral().GeneralQuery_asM(iUserId, sConnect, "SELECT chName + ' ' + chPFName AS M FROM tblIMS_CompanyPerson WHERE iId = " & CInt(Val(sCPId)))
            If sName <> "Z1" AndAlso sName <> "Error" Then Text &= " " & sName
            LoadReport()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, "frmAccountHistory\New", "sCPId:" & sCPId, sSql, 7, 0, ex.Message, True, 0)
        End Try
    End Sub
End Class
