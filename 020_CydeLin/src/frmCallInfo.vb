' frmCallInfo (missing from the first commit): the recorded calls of one contact (OfflineCallInfo rows that the phone
' book matched to it), opened by frmCompanyPerson's call button.
Public Class frmCallInfo
    Inherits NorvivexModules.frmReportBase

    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal dCPId As Double)
        MyBase.New(sConnect, iUserId, "سوابق تماس",
                   "SELECT StartSaveDatePersian AS 'تاریخ', StartSaveTime AS 'ساعت', CallerID AS 'شماره تماس گیرنده', CallNumbers AS 'شماره گرفته شده', " &
                   "Duration AS 'مدت', PhoneBookName AS 'نام' FROM OfflineCallInfo WHERE PhoneBookID = @PhoneBookID AND ISNULL(IsDeleted, 0) = 0 " &
                   "ORDER BY StartSaveDatePersian DESC, StartSaveTime DESC")
        m_Params("@PhoneBookID") = CInt(dCPId)
        Try
            LoadReport()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, "frmCallInfo\New", "dCPId:" & dCPId, sSql, 7, 0, ex.Message, True, 0)
        End Try
    End Sub
End Class
