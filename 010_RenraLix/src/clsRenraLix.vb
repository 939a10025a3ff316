''' <summary>
''' Main builds an frmAccountMng from its three arguments, shows it without waiting, and returns 0.
''' </summary>
Public Class clsRenraLix

    Public Function Main(ByVal ConnectionString As String, ByVal iUsreID As Integer, ByVal sPassword As String)
        Dim objfrmCustomerManagement As New RenraLix.frmAccountMng(ConnectionString, iUsreID, sPassword)
        objfrmCustomerManagement.Show()
        Return (0)
    End Function

End Class
