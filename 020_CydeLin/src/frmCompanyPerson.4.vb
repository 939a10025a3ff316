' Event handlers for a form that shows one company record. lblId.Text carries the current company
' id and gates most actions, and lblQ.Tag carries the id of the user who owns the customer.
' chkQ_CheckedChanged toggles permanent ownership: it writes the state to tblIMS_Quarantine and
' the owner's counter to tblIMS_Personnel, using a limit and an admin list read once from
' tblIMS_Options into form fields. Fill_dgWork loads the work grid after an access check, and
' UpdateReplySave inserts or rewrites grid rows from a pipe-delimited record, while the grid's
' file-path cell drives the listen button. Other buttons open related forms for the current
' company, and caught exceptions are passed to bug.Save instead of propagating.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Imaging
Imports System.ComponentModel

Partial Public Class frmCompanyPerson
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' chkQ.Tag holds the stored state, 1 for not permanent and 2 for permanent, and Checked is the
    ''' state the user asked for. The handler writes only when the two differ, and it restores
    ''' Checked from Tag when a write is refused or fails.
    ''' </summary>
    Private Sub chkQ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQ.CheckedChanged
        Try
            ' With no company loaded there is no quarantine row to update.
            If lblId.Text = "" Then
                Return
            End If


            ' And binds tighter than Or, so this reads (Tag 2 and checked) or (Tag 1 and
            ' unchecked), meaning the box already matches the stored state. This guard stops the
            ' re-entrant events raised when the code below sets chkQ.Checked itself.
            If chkQ.Tag = 2 And chkQ.Checked = True _
                        Or chkQ.Tag = 1 And chkQ.Checked = False Then
                Return
            End If

            Dim clsG As New BravoVioClass.clsGenaral
            ' The options are read only while both cached fields are still empty, so later toggles
            ' on this form reuse them.
            If sQAdminUserId = "" And iMaxFixQNo = 0 Then
                sResult = clsG.GeneralQuery_asM(iUserId, sConnect, "select iMaxFixQNo M1,sQAdminUserId M2  from tblIMS_Options where iId=(select Max(iId) from tblIMS_Options)", 2)
                If sResult = "Z1" Or sResult = "Error" Then
                    msg.ShowMessage(0, " در هنگام دسترسی به جدول تنظیمات سیستم خطا رخ داده است ", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                    Return
                End If
                ' The result comes back as rows split by "~" and columns split by "|". Only the
                ' first row is used: M1 gives the limit and M2 gives the admin id list.
                Dim sOption() As String = Split(sResult, "~")
                sOption = Split(sOption(0), "|")
                iMaxFixQNo = sOption(0)
                ' The leading comma lets the first id match the ",id," search below; for example,
                ' a stored list "5,12," becomes ",5,12," and user 12 is found.
                sQAdminUserId = "," & sOption(1)
            End If
            Dim iId As Int32 = lblQ.Tag
            ' Only the owner in lblQ.Tag can change the state; for any other user nothing is
            ' written and Tag keeps its old value.
            If iUserId = iId Then
                Dim sResult As String = ""
                ' iTotalF is the owner's current count of permanent customers. It is adjusted by
                ' one below and written back only after the quarantine row update succeeds.
                Dim iTotalF As Int32 = clsG.GeneralQuery_asM(iUserId, sConnect, "select iFixQNo M from tblIMS_Personnel where iUserId=" & iId)
                Select Case chkQ.Checked
                    Case False
                        If chkQ.Tag = 1 Then
                            Return
                        Else
                            iTotalF = iTotalF - 1
                            chkQ.Tag = 1
                        End If

                    Case True
                        If chkQ.Tag = 2 Then
                            Return
                        Else
                            ' Users listed in sQAdminUserId skip the limit. For anyone else, with
                            ' iMaxFixQNo 3 an iTotalF of 3 is refused, while an iTotalF of 2 is
                            ' allowed and becomes 3.
                            If InStr(sQAdminUserId, "," & iId & ",") = 0 And iTotalF >= iMaxFixQNo Then
                                msg.ShowMessage(0, "  حداکثر تعداد مالکیت مشتری های دائم  " & iMaxFixQNo & "  می باشد . ", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                                ' Unchecking here re-enters the handler, which returns at the
                                ' first guard because Tag is still 1.
                                chkQ.Checked = False
                                Return
                            End If
                            iTotalF = iTotalF + 1
                            chkQ.Tag = 2
                        End If
                End Select
                ' The quarantine row is written first and the counter second; "Z" is the success
                ' result checked after each ExecuteQuery.
                sResult = clsG.ExecuteQuery(iUserId, sConnect, "update tblIMS_Quarantine set iQ=" & chkQ.Tag & " where iCPId=" & Val(lblId.Text) & " and iPId=" & iId)
                If sResult = "Z" Then
                    sResult = clsG.ExecuteQuery(iUserId, sConnect, "update tblIMS_Personnel set iFixQNo =" & iTotalF & " where iUserId=" & iId)
                    If sResult = "Z" Then
                        If chkQ.Tag = 1 Then
                            msg.ShowMessage(0, "  این شرکت از مالکیت مشتری دائم خارج شد  ", "اطلاع", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                        Else
                            msg.ShowMessage(0, "  این شرکت به مالکیت مشتری دائم شما درآمد  ", "اطلاع", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                        End If
                    Else
                        ' Tag is flipped back before Checked is set, so the CheckedChanged event
                        ' this raises meets the guard and returns instead of writing again.
                        chkQ.Tag = IIf(chkQ.Tag = 1, 2, 1)
                        chkQ.Checked = (chkQ.Tag = 2)
                        msg.ShowMessage(0, " .بروز خطا ، لطفا مجدداً اقدام نمایید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                        ' The counter update failed after the quarantine row was already changed,
                        ' so the restored Tag is written back to tblIMS_Quarantine to keep both
                        ' tables in step.
                        Using cn As SqlConnection = Connect.ConnectDB(sConnect)
                            Dim cmd As New SqlCommand("update tblIMS_Quarantine set iQ=@iQ where iCPId=@iCPId and iPId=@iPId", cn)
                            cmd.Parameters.AddWithValue("@iQ", chkQ.Tag)
                            cmd.Parameters.AddWithValue("@iCPId", Val(lblId.Text))
                            cmd.Parameters.AddWithValue("@iPId", iId)
                            cmd.ExecuteNonQuery()
                        End Using
                    End If
                Else
                    ' The first update failed, so nothing was written and only the checkbox is
                    ' restored.
                    chkQ.Tag = IIf(chkQ.Tag = 1, 2, 1)
                    chkQ.Checked = (chkQ.Tag = 2)
                    msg.ShowMessage(0, " .بروز خطا ، لطفا مجدداً اقدام نمایید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                End If
            End If
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\chkQ_CheckedChanged", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Public Delegate Sub m_evtShowCantactRecordEventHandler(ByVal strWhere As String)
    ''' <summary>
    ''' Raises m_evtShowCantactRecord with a filter on i.PhoneBookID for the current company id, but
    ''' only when a name is present.
    ''' </summary>
    Private Sub btnCallInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCallInfo.Click
        If txtName.Text.Length > 0 Then
            RaiseEvent m_evtShowCantactRecord("   i.PhoneBookID=" & lblId.Text & "   ")
        End If
    End Sub

    Private Sub btnListen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListen.Click
        a.Show_AtachFile(iUserId, sConnect, dgWork)
    End Sub

    Private Sub dgWork_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgWork.SelectionChanged
        Try
            If dgWork.SelectedRows.Count = 0 Then Return

            ' The listen button is shown and enabled only when the selected work row has a
            ' non-empty txtFilePath.
            btnListen.Visible = IIf(dgWork.SelectedRows(0).Cells("txtFilePath").Value <> "", True, False)
            btnListen.Enabled = btnListen.Visible

        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\dgWork_SelectionChanged", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the work grid with sQ only when a company is loaded and the user passes the access
    ''' check; the query is kept in sWorkQ.
    ''' </summary>
    Private Sub Fill_dgWork(ByVal sQ As String)
        Try
            If lblId.Text <> "" Then
                ' Access is granted by full access, by being the owner in lblQ.Tag or the person
                ' in lblPersonnel.Tag, or when the owner or the user appears in the pipe-delimited
                ' sGroup. For example, with sGroup "|4|9|" and owner 9 the check passes.
                ' btnCallInfo is enabled or disabled by the same result.
                If bFullAccess _
                Or iUserId = Val(lblQ.Tag) _
                Or iUserId = Val(lblPersonnel.Tag) _
                Or InStr(sGroup, "|" & Val(lblQ.Tag) & "|") <> 0 _
                Or InStr(sGroup, "|" & iUserId & "|") <> 0 Then
                    btnCallInfo.Enabled = True
                Else
                    btnCallInfo.Enabled = False
                    Return
                End If
            Else
                Return
            End If
            sWorkQ = sQ
            ' The grid is cleared before loading, so a "Z1" or "" result leaves it empty without a
            ' message.
            dgWork.Rows.Clear()
            Dim w As New BravoVioClass.clsWork
            Dim sResult As String = w.Load(iUserId, "", sConnect, 0, -1, sWorkQ)
            Select Case sResult
                Case "Z1"
                Case "Error"
                    msg.ShowMessage(0, ".بروز خطا، لطفاًً فايل خطا را ببينيد", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)

                Case ""
                Case Else
                    ' Strips the fixed caption prefix from lblQ.Text so only the owner's name is
                    ' passed on with the rows.
                    Dim sName As String = Replace(lblQ.Text, "مالکیت مشتری : ", "")
                    a.Fill_dgWork_iUId(iUserId, sConnect, dgWork, sResult, sName, ImageList1)
                    ' This reads the first selected row, so the filled grid must have one;
                    ' otherwise the exception goes to the Catch.
                    With dgWork.SelectedRows(0)
                        btnListen.Enabled = IIf(.Cells("txtFilePath").Value <> "", True, False)
                    End With
            End Select
            ' grpWait is hidden on success and grpWorkWait on failure, and the cursor is reset in
            ' Finally in both cases.
            grpWait.Visible = False

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            grpWorkWait.Visible = False
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Fill_dgWork", "", "", 7, 0, "", True, 0)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' sresult is a "|"-separated record of at least 19 fields. Field 0 picks the action, and
    ''' fields 1 to 18 map in order to the grid columns after the image column, txtId through
    ''' CartablId. Action 0 adds a new row at the top, 2 adds a reply under the selected row, and 1
    ''' rewrites the selected row.
    ''' </summary>
    Public Sub UpdateReplySave(ByVal sresult As String)
        Try
            Dim sResultSP() As String = Split(sresult, "|")
            Dim iIndex As Integer = 0
            Dim iImage As Integer = 0
            Dim nBKColor As System.Drawing.Color = Color.White
            Select Case sResultSP(0)
                ' Field 0 is a string compared with numbers, so VB converts it, and "0" and "2"
                ' both land in this branch.
                Case Is = 0, 2
                    Select Case sResultSP(0)
                        Case Is = 2
                            ' A reply under a light green row (192,255,192) gets a darker green
                            ' and image 1; under any other parent it gets light cyan and image 3.
                            If dgWork.SelectedRows(0).DefaultCellStyle.BackColor = Color.FromArgb(192, 255, 192) Then
                                nBKColor = Color.FromArgb(100, 250, 100)
                                iImage = 1
                            Else
                                nBKColor = Color.FromArgb(200, 255, 255)
                                iImage = 3
                            End If
                            ' The reply goes directly below the selected row, so a row must be
                            ' selected for action 2.
                            iIndex = dgWork.SelectedRows(0).Index + 1
                            dgWork.Rows.Insert(iIndex, New Object() {ImageList1.Images(iImage), sResultSP(1), sResultSP(2), sResultSP(3), sResultSP(4), sResultSP(5), _
                                                                     sResultSP(6), sResultSP(7), sResultSP(8), sResultSP(9), sResultSP(10), sResultSP(11), sResultSP(12), sResultSP(13), sResultSP(14), _
                                                                     sResultSP(15), sResultSP(16), sResultSP(17), sResultSP(18)})
                        Case Else
                            iImage = 0
                            nBKColor = Color.White
                            ' New top-level rows get image 0, a white background, and blank txtPId
                            ' and txtP columns whatever fields 6 and 7 hold.
                            dgWork.Rows.Insert(0, New Object() {ImageList1.Images(iImage), sResultSP(1), sResultSP(2), sResultSP(3), sResultSP(4), sResultSP(5), _
                                                                     "", "", sResultSP(8), sResultSP(9), sResultSP(10), sResultSP(11), sResultSP(12), sResultSP(13), sResultSP(14), _
                                                                     sResultSP(15), sResultSP(16), sResultSP(17), sResultSP(18)})
                            iIndex = 0
                    End Select
                    dgWork.Rows(iIndex).DefaultCellStyle.BackColor = nBKColor
                    ' Selecting the new row makes it the row that a later action 1 rewrites.
                    dgWork.Rows(iIndex).Selected = True
                    dgWork.Refresh()

                Case Is = 1
                    Dim iIndex1 As Integer = dgWork.SelectedRows(0).Index
                    With dgWork.Rows(iIndex1)
                        ' Color and image change only when fields 6 and 7 differ; otherwise the
                        ' row resets to white and image 0. For example, if fields 6 and 7 differ
                        ' and field 2 is "0", the row gets green and image 1; any other field 2
                        ' gives cyan and image 3.
                        If sResultSP(6) <> sResultSP(7) Then
                            If CDbl(sResultSP(2)) = 0 Then
                                nBKColor = Color.FromArgb(100, 200, 100)
                                iImage = 1
                            Else
                                nBKColor = Color.FromArgb(200, 255, 255)
                                iImage = 3
                            End If
                        End If
                        .Cells("colImage").Value = ImageList1.Images(iImage)
                        .Cells("txtId").Value = sResultSP(1)
                        .Cells("txtRow").Value = sResultSP(2)
                        .Cells("txtDay").Value = sResultSP(3)
                        .Cells("txtDate").Value = sResultSP(4)
                        .Cells("txtTime").Value = sResultSP(5)
                        .Cells("txtPId").Value = sResultSP(6)
                        .Cells("txtP").Value = sResultSP(7)
                        .Cells("txtDes").Value = sResultSP(8)
                        .Cells("txtCPName").Value = sResultSP(9)
                        .Cells("txtAlarmDate").Value = sResultSP(10)
                        .Cells("txtAlarmTime").Value = sResultSP(11)
                        .Cells("txtiUserId").Value = sResultSP(12)
                        .Cells("txtiPId").Value = sResultSP(13)
                        .Cells("txtbSee").Value = sResultSP(14)
                        .Cells("txtFilePath").Value = sResultSP(15)
                        .Cells("CallId").Value = sResultSP(16)
                        .Cells("Cartabl").Value = sResultSP(17)
                        .Cells("CartablId").Value = sResultSP(18)
                        .DefaultCellStyle.BackColor = nBKColor
                    End With
            End Select

        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\UpdateReplySave", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Private Sub btnEmploy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmploy.Click
        ' Passes 0 when nEmployId is 0 and the value plus one otherwise; for example, 7 becomes 8.
        Dim frmE As New Norvivex4Employment.frmEmploy(sConnect, iUserId, sUserAccess, IIf(nEmployId.Value = 0, 0, nEmployId.Value + 1))
        ' The new form opens as a sibling MDI child under this form's parent.
        frmE.MdiParent = Me.MdiParent
        frmE.Show()
    End Sub

    Private Sub btnCartablVoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCartablVoice.Click
        SaveFile()
    End Sub

    ''' <summary>
    ''' Only records the chosen audio path in lblA; no file is copied here. bChange is set even when
    ''' the dialog is cancelled.
    ''' </summary>
    Private Sub SaveFile()
        Try
            Dim sName As String = ""
            Dim sFileSet As String = ""
            Dim Browse As New OpenFileDialog
            Browse.Filter = "All Files (*.*)|*.*|mp3 File (*.mp3)|*.mp3|*.wav;*.mp3|"
            Browse.FilterIndex = 1
            Browse.RestoreDirectory = True

            If Browse.ShowDialog() = DialogResult.OK Then
                lblA.Text = Browse.FileName
                ' Single quotes are removed from the stored path.
                lblA.Text = Replace(lblA.Text, "'", "")
                btnListenVoice.Enabled = True
            End If
            bChange = True
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SaveFile", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Private Sub btnListenVoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListenVoice.Click
        Try
            ' With lblATemp empty, lblA holds the full path from the dialog. Otherwise lblA is a
            ' file name under a folder named after the trimmed name and family; for example,
            ' sFilePath "D:\Voice\" with name "Name" and an empty family gives "D:\Voice\Name\"
            ' followed by lblA.Text.
            If lblATemp.Text = "" Then
                Process.Start(lblA.Text)
            Else
                Process.Start(sFilePath & Trim(txtName.Text & " " & txtPFName.Text) & "\" & lblA.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub btnClearPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPath.Click
        lblA.Text = ""
        btnListenVoice.Enabled = False
    End Sub

    Private Sub lblA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblA.Click

    End Sub

    ''' <summary>
    ''' Each click reloads the list through Fill_CJobGroup, and the three handlers below do the same
    ''' for their own lists.
    ''' </summary>
    Private Sub cmbCJobGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCJobGroup.Click
        Fill_CJobGroup()
    End Sub

    Private Sub cmbPJobTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPJobTitle.Click
        Fill_PJobTitle()
    End Sub

    Private Sub cmbCity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCity.Click
        Fill_City()
    End Sub

    Private Sub cmbCustLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCustLevel.Click
        Fill_CustLevel()
    End Sub

    Private Sub cmbC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbC.Click
    End Sub

    Private Sub btnVIPSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVIPSupport.Click
        Dim sPointer As String = ""
        Dim sql As String = ""

        ' Looks up TF_Id for the current company; when lblId.Text is empty, Val returns 0.
        sql = String.Format("select TF_Id from [dbo].[tblIMS_CompanyPerson] where iid={0}", Val(lblId.Text))
        Dim tempMessage As String = ""
        Dim tempTable As New DataTable
        If MSISQL.clsGeneralTools.FillDataTable(sConnect, sql, tempTable, tempMessage, "") Then
            If tempTable.Rows.Count > 0 Then
                sPointer = tempTable.Rows(0).Item(0).ToString
            End If
        End If

        Dim lst As New List(Of TFUITable.clsInput)
        ' When a TF_Id is found, the table view is filtered to CompanyPersonPointer equal to it;
        ' otherwise it gets an empty filter. The first argument is the same fixed identifier in
        ' both cases.
        If sPointer.Length > 0 Then
            lst.Add(New TFUITable.clsInput("e07eb834-0ef4-4d97-bf84-12c71090fb32", String.Format("CompanyPersonPointer='{0}'", sPointer)))
        Else
            lst.Add(New TFUITable.clsInput("e07eb834-0ef4-4d97-bf84-12c71090fb32", ""))
        End If

        Dim frms As New TFUITable.frmShowTable(sConnect, lst)
        frms.ShowDialog()
    End Sub

    Private Sub btnLicenseMng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicenseMng.Click

        Try
            Dim iCompanyId As Int32 = Convert.ToInt32(lblId.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCall.Click
        ' Opens call info modally for the current company id; Val gives 0 when lblId.Text is
        ' empty.
        Dim frmC As New frmCallInfo(sConnect, iUserId, Val(lblId.Text))
        frmC.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCopy.Click
        Dim sT As String = ""
        ' Column 8 is txtDes when the columns follow the order used in UpdateReplySave. Each
        ' selected row's text is followed by a line break.
        For Each iItem As DataGridViewRow In dgWork.SelectedRows
            sT = sT & dgWork.Rows(iItem.Index).Cells(8).FormattedValue.ToString() & vbCrLf
        Next
        Clipboard.SetText(sT)
    End Sub

    Private Sub gCP_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gCP.Enter

    End Sub

    Private Sub lblNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNote.Click

    End Sub

    Private Sub lblPersonnel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPersonnel.Click

    End Sub

    Private Sub lblTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTime.Click

    End Sub

    Private Sub grpSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpSearch.Enter

    End Sub

    Private Sub lblP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblP.Click

    End Sub

    Private Sub lblCustNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCustNo.Click

    End Sub

    Private Sub txtCustNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCustNo.TextChanged

    End Sub

    Private Sub lblName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblName.Click

    End Sub

    Private Sub lblCType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCType.Click

    End Sub

    Private Sub lblPJobTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPJobTitle.Click

    End Sub


    Private Sub bwRefresh_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwRefresh.DoWork
    End Sub

    Private Sub bwOffLineCallInfo_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwOffLineCallInfo.DoWork
    End Sub

    Private Sub btnFinance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinance.Click
        ' All three finance buttons share this guard: a company must be loaded first.
        If lblId.Text = "" Then
            msg.ShowMessage(0, ".لطفاً ابتدا شرکت را انتخاب نمائید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
            Return
        End If
        ' The finance form is given an insert statement for tblSTORE_FinanceForm with IsDone 0 and
        ' the current company as CPID.
        Dim frm As New Telsa4FinanceForm.FormFinance(sConnect, iUserId, sUserPasswordDll, "insert into tblSTORE_FinanceForm (IsDone,CPID)values (0," & Val(lblId.Text) & ")", "")
        frm.m_mdiParent = Me.MdiParent
        frm.Show()
    End Sub

    Private Sub btnRepFinance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepFinance.Click
        If lblId.Text = "" Then
            msg.ShowMessage(0, ".لطفاً ابتدا شرکت را انتخاب نمائید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
            Return
        End If
        Dim d As New Norvivex4RepFinance2.repFinance(sConnect, iUserId, sUserAccess, lblId.Text)
        d.MdiParent = Me.MdiParent
        d.Show()
    End Sub
    Private Sub dgNo_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgNo.CellContentClick

    End Sub

    Private Sub btnFinanceDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinanceDetail.Click
        If lblId.Text = "" Then
            msg.ShowMessage(0, ".لطفاً ابتدا شرکت را انتخاب نمائید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
            Return
        End If
        Dim d As New ObraRix.frmAccountHistory(sConnect, iUserId, sUserPasswordDll, lblId.Text)
        d.MdiParent = Me.MdiParent
        d.Show()
    End Sub

    Private Sub dgWork_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgWork.CellContentClick

    End Sub

    Private Sub btnFactur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactur.Click
        Dim AD As New BravoVioClass.clsPersonnelAccess
        ' The sale invoice form opens only after the access check for "SellFacture" passes.
        If AD.Access(iUserId, sConnect, sUserAccess, "SellFacture", "فاکتور فروش") = False Then
            Return
        End If
        Dim frm As New Norvivex3Factor.FormSellFacture(sConnect, iUserId, sUserPasswordDll, "", txtName.Text, Norvivex3Factor.FormSellFacture.EFactureType.Sell)
        ' IsDisposed is checked right after construction, and the form is shown only when it is
        ' not disposed.
        If frm.IsDisposed = True Then
            frm.Close()
        Else
            frm.Show()
        End If

    End Sub

End Class
