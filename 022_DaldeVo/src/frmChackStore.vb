' Runs a stock count for one item. The caller fills the public fields with the product grid row
' index, the item's name and ID, and its expected loose and packed counts before the form loads.
' Load shows those expected counts and lists the item's earlier counts from the database. OK saves
' a new count holding both the counted and the expected figures, appends it to the list and
' refreshes the item's row in the product form's grid. Each list row's Tag carries the database
' ID, which delete and comment save read from the single row that mouse-down keeps selected.
Imports System.Windows.Forms

Public Class frmChackStore
    ''' <summary>
    ''' Row index in the product form's grid whose last-check cell and colour FillLastCheckStore
    ''' updates.
    ''' </summary>
    Public m_iDGVIndex As Integer
    Public m_strStuffName As String
    Public m_lStuffID As Long
    ''' <summary>
    ''' Expected counts, shown in the labels and stored as the E counts of each new record.
    ''' </summary>
    Public m_iCountWithoutPack As Integer
    Public m_iCountPack As Integer


    Private Sub frmChackStore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FaDatePicker1.Value = Now
        Text = m_strStuffName + "   انبار گردانی"
        LblWithoutPack.Text = m_iCountWithoutPack
        LblPackCount.Text = m_iCountPack
        txtBoxWithoutPack.Text = 0
        TxtBoxPack.Text = 0
        Dim ds As New DataSet()
        ' Fills ds with this item's earlier checks; LoagGridView reads only its first table.
        g_DatabaseMng.Get_tblCheckStore(ds, m_lStuffID)
        LoagGridView(ds)

    End Sub

    Private Sub LoagGridView(ByRef ds As DataSet)
        Dim i As Integer
        DGViewCheckStoreDetails.Rows.Clear()
        Dim count = ds.Tables(0).Rows.Count
        For i = 0 To count - 1
            DGViewCheckStoreDetails.Rows.Add()
            ' Tag keeps the database ID used by delete and comment save, while ColID is only a
            ' running number from 1.
            DGViewCheckStoreDetails.Rows(i).Tag = ds.Tables(0).Rows(i)("ID")
            DGViewCheckStoreDetails.Rows(i).Cells("ColID").Value = i + 1
            DGViewCheckStoreDetails.Rows(i).Cells("ColLoginName").Value = ds.Tables(0).Rows(i)("UserName")
            DGViewCheckStoreDetails.Rows(i).Cells("ColDate").Value = ds.Tables(0).Rows(i)("CheckDate")
            DGViewCheckStoreDetails.Rows(i).Cells("ColCountWithoutPack").Value = ds.Tables(0).Rows(i)("CountWithoutPack")
            DGViewCheckStoreDetails.Rows(i).Cells("ColCountPack").Value = ds.Tables(0).Rows(i)("CountPack")
            DGViewCheckStoreDetails.Rows(i).Cells("ColECountWithoutPack").Value = ds.Tables(0).Rows(i)("ECountWithoutPack")
            DGViewCheckStoreDetails.Rows(i).Cells("ColECountPack").Value = ds.Tables(0).Rows(i)("ECountPack")
            DGViewCheckStoreDetails.Rows(i).Cells("ColComment").Value = ds.Tables(0).Rows(i)("Comment")
        Next
        ' After loading, the first selected row is deselected, so a row must be clicked before
        ' delete or comment save act on it.
        If DGViewCheckStoreDetails.Rows.Count <> 0 Then
            DGViewCheckStoreDetails.SelectedRows(0).Selected = False
        End If

    End Sub

    Private Sub AddRowInGridView(ByVal NCSI As TNeededCheckStoreItems)
        ' The count before Rows.Add is the new row's index: with 3 rows the new one gets index 3
        ' and number 4.
        Dim rowCount As Integer = DGViewCheckStoreDetails.Rows.Count

        DGViewCheckStoreDetails.Rows.Add()
        DGViewCheckStoreDetails.Rows(rowCount).Tag = NCSI.lID
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColID").Value = rowCount + 1
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColLoginName").Value = g_User.strName
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColDate").Value = NCSI.strCheckDate
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColCountWithoutPack").Value = NCSI.iCountWithoutPack
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColCountPack").Value = NCSI.iCountPack
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColECountWithoutPack").Value = NCSI.iECountWithoutPack
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColECountPack").Value = NCSI.iECountPack
        DGViewCheckStoreDetails.Rows(rowCount).Cells("ColComment").Value = NCSI.strComment

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim NCSI As New TNeededCheckStoreItems()
        NCSI.bIsDeleted = False
        ' Both boxes must hold whole numbers. Empty or non-numeric text is reported and nothing is saved.
        Dim iWithoutPack As Integer
        Dim iPack As Integer
        If Not Integer.TryParse(txtBoxWithoutPack.Text, iWithoutPack) OrElse Not Integer.TryParse(TxtBoxPack.Text, iPack) Then
            MsgBox("مقدار وارد شده معتبر نیست")
            Return
        End If
        NCSI.iCountWithoutPack = iWithoutPack
        NCSI.iCountPack = iPack
        ' Expected counts come from the fields set by the caller, not from the label text.
        NCSI.iECountWithoutPack = m_iCountWithoutPack
        NCSI.iECountPack = m_iCountPack
        NCSI.lStuffID = m_lStuffID
        NCSI.lUserID = g_User.iUserID
        NCSI.strCheckDate = PersianDateNow()
        NCSI.strComment = TxtBoxComment.Text
        NCSI.strStuffName = m_strStuffName
        NCSI.strUserName = g_User.strName

        ' The grid, the boxes and the product row change only when the database save succeeds; on
        ' failure the entered values stay for another try.
        If g_DatabaseMng.Set_tblCheckStore(NCSI) Then
            AddRowInGridView(NCSI)
            txtBoxWithoutPack.Text = 0
            TxtBoxPack.Text = 0
            TxtBoxComment.Text = ""
            ' Recomputes the product row's last-check date and colour now that a new check exists.
            FillLastCheckStore()
        Else
            MsgBox("بروز خطا")
        End If

    End Sub
    Private Function PersianDateNow() As String
        Dim strDate As String
        Dim PC As New System.Globalization.PersianCalendar()
        ' The date comes from the picker and the time from the clock. Parts are zero-padded, so
        ' month 5 is written "05" and Get_LastCheckStore's MAX over the text finds the latest
        ' check. FillLastCheckStore splits this text on " " and "/".
        strDate = PC.GetYear(FaDatePicker1.Value.Value).ToString() & "/" & _
                PC.GetMonth(FaDatePicker1.Value.Value).ToString("00") & "/" & _
                PC.GetDayOfMonth(FaDatePicker1.Value.Value).ToString("00") & " " & _
                PC.GetHour(Now).ToString("00") & ":" & _
                PC.GetMinute(Now).ToString("00") & ":" & _
                PC.GetSecond(Now).ToString("00")

        Return strDate
    End Function

    Private Sub ToolStripMenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDelete.Click
        ' Nothing happens without a selected row. The row leaves the grid only after the database
        ' delete succeeds, and the remaining rows keep their running numbers.
        If DGViewCheckStoreDetails.SelectedRows.Count = 0 Then Return
        Dim saveId As Long = DGViewCheckStoreDetails.SelectedRows(0).Tag
        If g_DatabaseMng.Delete_tblCheckStore(saveId) Then
            DGViewCheckStoreDetails.Rows.Remove(DGViewCheckStoreDetails.SelectedRows(0))
        Else
            MsgBox("بروز خطا در عملیات حذف")
        End If
    End Sub

    Private Sub DGViewCheckStoreDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGViewCheckStoreDetails.CellEndEdit
        ' Any finished cell edit saves the comment of the selected row. e.RowIndex is not used, so
        ' the row chosen by mouse-down is the one written.
        Save()
    End Sub

    Private Sub Save()
        Dim saveID As Long = DGViewCheckStoreDetails.SelectedRows(0).Tag
        Dim Comment As String = DGViewCheckStoreDetails.SelectedRows(0).Cells("ColComment").Value
        If g_DatabaseMng.Update_tblCheckStore(saveID, Comment) Then

            MsgBox("عمل ذخیره سازی با موفقیت انجام شد")
        Else
            MsgBox("بروز خطا در عملیات ذخیره سازی")
        End If
    End Sub
    Private Sub DGViewCheckStoreDetails_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGViewCheckStoreDetails.CellMouseDown
        ' Header clicks give row index -1 and are ignored.
        If e.RowIndex <= -1 Then Return

        Dim selectedCount As Integer = DGViewCheckStoreDetails.SelectedRows.Count


        ' The count is taken first because deselecting shrinks SelectedRows, so each pass clears
        ' whatever row is at index 0.
        For rowIdx As Integer = 0 To selectedCount - 1
            DGViewCheckStoreDetails.SelectedRows(0).Selected = False
        Next


        ' Leaves only the clicked row selected, the row that delete and Save read.
        DGViewCheckStoreDetails.Rows(e.RowIndex).Selected = True
    End Sub

    Public Sub FillLastCheckStore()
        ' The item ID is read from the product grid row at m_iDGVIndex, not from m_lStuffID.
        Dim lStuffIDe As Long = frmProductMng.globalform.dGViewTotalProduct.Rows(m_iDGVIndex).Cells("ColStuffID").Value
        Dim strDate As String = g_DatabaseMng.Get_LastCheckStore(lStuffIDe)

        Dim bIsNotChecked As Boolean = False

        ' An empty result means the item has no checks, so the cell is cleared and the row is
        ' flagged.
        If strDate = "" Then
            frmProductMng.globalform.dGViewTotalProduct.Rows(m_iDGVIndex).Cells("ColLastCheckStore").Value = ""
            bIsNotChecked = True
        Else
            frmProductMng.globalform.dGViewTotalProduct.Rows(m_iDGVIndex).Cells("ColLastCheckStore").Value = strDate
            ' The stored text has the form yyyy/MM/dd HH:mm:ss from PersianDateNow; the part
            ' before the space is split into year, month and day.
            Dim TdateTime() As String = strDate.Split(" ")
            Dim dateParts() As String = TdateTime(0).Split("/")

            Dim iYCNow As Integer = New System.Globalization.PersianCalendar().GetYear(Now)
            Dim iM As Integer = New System.Globalization.PersianCalendar().GetMonth(Now)
            Dim iD As Integer = New System.Globalization.PersianCalendar().GetDayOfMonth(Now)
            Dim iY As Integer = Integer.Parse(dateParts(0))
            Dim iM2 As Integer = Integer.Parse(dateParts(1))
            Dim iD2 As Integer = Integer.Parse(dateParts(2))

            ' The row counts as checked only in the same Persian year and month with at most 10
            ' days between. Day 20 against day 8 gives 12 and flags the row, and any change of
            ' month flags it even if few days passed.
            If iYCNow = iY Then
                If iM = iM2 Then
                    If iD - iD2 > 10 Then
                        bIsNotChecked = True
                    End If
                Else
                    bIsNotChecked = True
                End If
            Else
                bIsNotChecked = True
            End If
        End If


        ' Light salmon flags an unchecked item, and white clears an earlier flag.
        If bIsNotChecked Then
            frmProductMng.globalform.dGViewTotalProduct.Rows(m_iDGVIndex).DefaultCellStyle.BackColor = Color.LightSalmon
        Else
            frmProductMng.globalform.dGViewTotalProduct.Rows(m_iDGVIndex).DefaultCellStyle.BackColor = Color.White
        End If
    End Sub
End Class
