' Opens report and data windows from other libraries when their menu items are clicked, passing
' each the form's shared connection string and, for some, the current user id. The finance report
' opens only if the personnel access check passes and returns silently otherwise. The two table
' reports share one table viewer and differ only in the fixed key they give it. Both viewer
' handlers hold the list and form as Object, so their calls bind late, which Option Strict Off
' permits.
Option Strict Off
Option Explicit On
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form


    Private Sub ReportFinancialDocumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportFinancialDocumentToolStripMenuItem.Click
        Try
            Dim clsAccess As New BravoVioClass.clsPersonnelAccess
            ' A False result ends the handler before the report object is created.
            If clsAccess.Access(iUserId, sConnect, sUserAccess, "NorvivexFinanceReport", "گزارش اسناد مالی") = False Then
                Exit Sub
            End If
            Dim frmNorvivexFinanceReport As New Norvivex3FinanceReport.clsNorvivex3FinanceReport

            frmNorvivexFinanceReport.Main(sConnect, iUserId, sUserPasswordDll)

        Catch ex As Exception
            ' Errors from the access check or the report appear in a message box instead of
            ' propagating.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub supportreportVIPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles supportreportVIPToolStripMenuItem.Click
        Dim cls_InputList As Object = New List(Of TFUITable.clsInput)
        ' The single input's key picks what the viewer displays, and its second value is empty.
        cls_InputList.Add(New TFUITable.clsInput("e07eb834-0ef4-4d97-bf84-12c71090fb32", ""))
        Dim frmTable As Object = New TFUITable.frmShowTable(sConnect, cls_InputList)
        ' ShowDialog blocks this handler until the viewer is closed.
        frmTable.ShowDialog()
    End Sub
    Private Sub ToolStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStore.Click

    End Sub

    Private Sub UpdateReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateReportToolStripMenuItem.Click
        Dim cls_InputList As Object = New List(Of TFUITable.clsInput)
        cls_InputList.Add(New TFUITable.clsInput("d9db8566-7a85-4da5-9c8c-a7ab3c3332ef", ""))
        Dim frmTable As Object = New TFUITable.frmShowTable(sConnect, cls_InputList)
        frmTable.ShowDialog()
    End Sub
    Private Sub NorvivexStatisticalCustomersDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NorvivexStatisticalCustomersDataToolStripMenuItem.Click
        Dim Obj As Object = New NorvivexStatisticalCustomersData.frmMain(sConnect, -1)
        Obj.ShowDialog()
    End Sub

    Public Delegate Sub m_evtShowContactRecordsEventHandler(ByVal strWhere As String)
End Class
