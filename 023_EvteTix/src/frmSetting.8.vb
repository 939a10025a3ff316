' Runs the permission checkboxes and the offline-service scheduler editor on the settings form,
' plus loading a user's permissions when a user is picked in the tree. Permission click handlers
' keep each group's "All" box and the full-control box equal to the AND of their members, and mark
' the user as changed by enabling the save and apply buttons. The scheduler editor builds a start
' time, a stop time and a seven-character weekday mask, sends them to m_ArchiveServerHelper to add
' or update, and reloads the grid through the background worker bwGlobalRefresh. Two Tags are
' shared state: the grid's Tag ("Archive" or "Offline") picks which table is loaded and which type
' number is stored, and gbNewScheduler.Tag holds the selected scheduler id, or Nothing when a save
' should add a new row.
Imports NorvivexCoDataBaseManagement
Imports NorvivexSecurityManager
Imports System.ComponentModel
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by the four call-center checkboxes. Read is required by play, edit and delete. If any
    ''' of those is on while read is off, the user is warned and read is turned back on. For
    ''' example, clicking read off while edit is checked leaves read checked.
    ''' </summary>
    Private Sub chkCCRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCCRead.Click, chkCCPlay.Click, chkCCEdit.Click, chkCcDelete.Click

        If chkCCPlay.Checked Or chkCCEdit.Checked Or chkCcDelete.Checked Then
            If chkCCRead.Checked = False Then
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox("Please change other accessibility ,first.")
                Else
                    MsgBox("لطفا ابتدا سایر دسترسی ها را حذف نمایید")
                End If
                chkCCRead.Checked = True
            End If
        End If
        ' The group box is the AND of its four members, and full control is the AND of the seven
        ' group-level boxes. Clearing any single member therefore clears both.
        chkCCAll.Checked = chkCCRead.Checked And chkCCPlay.Checked And chkCcDelete.Checked And chkCCEdit.Checked
        chkFullControl.Checked = chkRLAll.Checked And chkPBAll.Checked And chkSAll.Checked And chkAcSetting.Checked And chkAcOnliePlay.Checked And chkFaxAll.Checked And chkCCAll.Checked
        ' Any permission click counts as an unsaved change for the selected user.
        If btnSaveUser.Enabled = False Then btnSaveUser.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Same read-before-others rule as the call-center handler, applied to the fax checkboxes.
    ''' </summary>
    Private Sub chkFaxRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFaxRead.Click, chkFaxPlay.Click, chkFaxEdit.Click, chkFaxDelete.Click

        If chkFaxPlay.Checked Or chkFaxEdit.Checked Or chkFaxDelete.Checked Then
            If chkFaxRead.Checked = False Then
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox("Please change other accessibility ,first.")
                Else
                    MsgBox("لطفا ابتدا سایر دسترسی ها را حذف نمایید")
                End If
                chkFaxRead.Checked = True
            End If
        End If
        chkFaxAll.Checked = chkFaxRead.Checked And chkFaxPlay.Checked And chkFaxDelete.Checked And chkFaxEdit.Checked

        chkFullControl.Checked = chkRLAll.Checked And chkPBAll.Checked And chkSAll.Checked And chkAcSetting.Checked And chkAcOnliePlay.Checked And chkFaxAll.Checked And chkCCAll.Checked
        If btnSaveUser.Enabled = False Then btnSaveUser.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
    End Sub

    ''' <summary>
    ''' A non-Nothing Tag on chkFaxAll makes this one click skip the cascade and only clear the Tag.
    ''' Otherwise the four fax members follow the group box, and unchecking it also clears full
    ''' control.
    ''' </summary>
    Private Sub chkFaxAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFaxAll.Click
        If chkFaxAll.Tag Is Nothing Then
            chkFaxEdit.Checked = chkFaxAll.Checked
            chkFaxPlay.Checked = chkFaxAll.Checked
            chkFaxRead.Checked = chkFaxAll.Checked
            chkFaxDelete.Checked = chkFaxAll.Checked

            If chkFaxAll.Checked = False Then
                chkFullControl.Checked = False
            End If
        Else
            chkFaxAll.Tag = Nothing
        End If
        If btnSaveUser.Enabled = False Then btnSaveUser.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        CheckFullControl()
    End Sub

    ''' <summary>
    ''' Bound to Click despite its name. It copies the all-weekday state to the seven day boxes and
    ''' marks the schedule as edited.
    ''' </summary>
    Private Sub chkSchedulerAllWeekday_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSchedulerAllWeekday.Click
        chkSchedulerFriday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerMonday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerSaturday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerSunday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerThursday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerTuesday.Checked = chkSchedulerAllWeekday.Checked
        chkSchedulerWednesday.Checked = chkSchedulerAllWeekday.Checked
        btnAddSchedule.Enabled = True
    End Sub

    ''' <summary>
    ''' All-weekday is the AND of the seven day boxes. Setting Checked from code does not raise
    ''' Click, so this handler and the one above do not trigger each other.
    ''' </summary>
    Private Sub chkSchedulerSaturday_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSchedulerSaturday.Click, chkSchedulerSunday.Click, chkSchedulerMonday.Click, chkSchedulerTuesday.Click, chkSchedulerWednesday.Click, chkSchedulerThursday.Click, chkSchedulerFriday.Click
        chkSchedulerAllWeekday.Checked = chkSchedulerFriday.Checked And chkSchedulerMonday.Checked And chkSchedulerSaturday.Checked And chkSchedulerSunday.Checked And chkSchedulerThursday.Checked And chkSchedulerTuesday.Checked And chkSchedulerWednesday.Checked
        btnAddSchedule.Enabled = True
    End Sub

    ''' <summary>
    ''' Index 0 loads the archive scheduler table and index 1 the loader table. The grid's Tag
    ''' records which one is shown, and later saves and refreshes read it from there. Nothing is
    ''' loaded while the worker is busy or when no item is selected.
    ''' </summary>
    Private Sub btnScheduleRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScheduleRefresh.Click
        If cmbOfflineService.SelectedIndex = 0 Then
            Try
                If bwGlobalRefresh.IsBusy = False Then
                    btnScheduleRefresh.Enabled = False
                    dgvOfflineServiceSchedluer.Tag = "Archive"
                    bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.Scheduler)
                End If
            Catch ex As Exception

            End Try
        ElseIf cmbOfflineService.SelectedIndex = 1 Then
            Try
                If bwGlobalRefresh.IsBusy = False Then
                    btnScheduleRefresh.Enabled = False
                    dgvOfflineServiceSchedluer.Tag = "Offline"
                    bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.scheduleLoader)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when there are pending edits and the user answers No. It returns True
    ''' when nothing is pending or when the user agrees to save.
    ''' </summary>
    Private Function CheckSchedulerChange() As Boolean
        If btnAddSchedule.Enabled Then
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                If (MsgBox("your changes not saved.do you want to save them now?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes) Then
                    Return False
                End If
            Else
                If (MsgBox("تغییرات شما ذخیره نشده آیا مایلید ذخیره شود؟", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes) Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' With pending edits and a Yes answer, the edits are saved through btnAddSchedule_Click. After
    ''' a successful save that method calls back here with btnAddSchedule disabled, so the second
    ''' pass clears the editor without asking. If validation fails, the editor keeps its values. A
    ''' No answer falls through and discards the edits.
    ''' </summary>
    Private Sub btnSchedulerNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSchedulerNew.Click
        If btnAddSchedule.Enabled AndAlso CheckSchedulerChange() Then
            btnAddSchedule_Click(Me, Nothing)
            Exit Sub
        End If

        dtpScheduleStartTime.Value = Now
        dtpScheduleStopTime.Value = Now

        ' A new schedule starts with every weekday selected.
        chkSchedulerAllWeekday.Checked = True
        chkSchedulerAllWeekday_CheckedChanged(Me, Nothing)
        txtSchedulerDescription.Text = ""
        ' Disabled only after the resets above, because the picker and text changes re-enable it
        ' through their change handlers.
        btnAddSchedule.Enabled = False
        ' Nothing here makes the next save an add rather than an update.
        gbNewScheduler.Tag = Nothing
        btnSchedulerRemove.Enabled = False
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then btnAddSchedule.Text = "Add scheduler" Else btnAddSchedule.Text = "اضافه کردن"
        lblSchedulerCreator.Text = ""
        lblSchedulerEditor.Text = ""
    End Sub

    Private Sub txtSchedulerDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSchedulerDescription.TextChanged
        btnAddSchedule.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates the editor, then adds or updates. The start/stop comparison uses the full DateTime
    ''' values, while only hour and minute are stored.
    ''' </summary>
    Private Sub btnAddSchedule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSchedule.Click
        Dim sStartTime As String = ""
        Dim sStopTime As String = ""
        Dim sWeekDay As String = ""
        If dtpScheduleStartTime.Value > dtpScheduleStopTime.Value Then
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                MsgBox("Stop time must after start time!")
            Else
                MsgBox("زمان پایان باید بعد از زمان شروع تعیین شود")
            End If
        Else
            If chkSchedulerAllWeekday.Checked Then
                ' The mask is ordered Saturday to Friday. Monday and Wednesday alone produce
                ' "0010100".
                sWeekDay = "1111111"
            Else
                sWeekDay += IIf(chkSchedulerSaturday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerSunday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerMonday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerTuesday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerWednesday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerThursday.Checked, "1", "0")
                sWeekDay += IIf(chkSchedulerFriday.Checked, "1", "0")
            End If
            ' An all-zero mask means no day was chosen, so nothing is saved.
            If Not sWeekDay.Contains("1") Then
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox("no weekday specified!")
                Else
                    MsgBox("لطفا روز هفته را مشخص کنید")
                End If
            Else
                ' Times are stored as zero-padded 24-hour text, so 9:05 becomes "09:05".
                sStartTime = dtpScheduleStartTime.Value.Hour.ToString("00") & ":" & dtpScheduleStartTime.Value.Minute.ToString("00")
                sStopTime = dtpScheduleStopTime.Value.Hour.ToString("00") & ":" & dtpScheduleStopTime.Value.Minute.ToString("00")
                If gbNewScheduler.Tag Is Nothing Then
                    ' The type argument is 1 when the grid shows the archive table and 2
                    ' otherwise. The current user's id is passed along with the values.
                    m_ArchiveServerHelper.AddScheduler(IIf(dgvOfflineServiceSchedluer.Tag = "Archive", 1, 2), sStartTime, sStopTime, sWeekDay, txtSchedulerDescription.Text, m_uc.m_UserInfo.iId)
                Else
                    m_ArchiveServerHelper.UpdateScheduler(gbNewScheduler.Tag.ToString, sStartTime, sStopTime, sWeekDay, txtSchedulerDescription.Text, m_uc.m_UserInfo.iId)
                End If
                ' Reloads the grid, then clears the editor through btnSchedulerNew_Click. Because
                ' btnAddSchedule is disabled first, that call does not prompt.
                RefreshdgvOfflineService()
                btnAddSchedule.Enabled = False
                btnSchedulerNew_Click(Me, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads whichever table the grid's Tag names. The call is skipped silently if the worker is
    ''' already running.
    ''' </summary>
    Private Sub RefreshdgvOfflineService()
        If bwGlobalRefresh.IsBusy = False Then
            btnScheduleRefresh.Enabled = False
            If dgvOfflineServiceSchedluer.Tag = "Archive" Then bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.Scheduler) Else bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.scheduleLoader)
        End If
    End Sub

    ''' <summary>
    ''' Splits "HH:mm" on the colon and sets the picker to today's date at that time with zero
    ''' seconds. For example, "07:30" gives 07:30:00 today. Text without a colon or with non-numeric
    ''' parts throws inside the Try, and the method returns False.
    ''' </summary>
    Private Function UpdateTime(ByVal sStartTime As String, ByRef dtp As DateTimePicker)
        Try
            Dim sTime() As String = sStartTime.Split(New Char() {":"c})
            Dim dtTime As New Date(Now.Year, Now.Month, Now.Day, CInt(sTime(0)), CInt(sTime(1)), 0)
            dtp.Value = dtTime
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads the first selected row into the editor. Storing the row's first-cell id in
    ''' gbNewScheduler.Tag switches the next save to an update.
    ''' </summary>
    Private Sub dgvOfflineServiceSchedluer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvOfflineServiceSchedluer.SelectionChanged
        If dgvOfflineServiceSchedluer.SelectedRows.Count > 0 Then
            ' Filling the controls below fires change handlers that enable btnAddSchedule and,
            ' through its EnabledChanged handler, ApplyButton. The saved state lets ApplyButton be
            ' put back afterwards.
            Dim bTemp As Boolean = ApplyButton.Enabled
            Try
                Dim iSchedulerId As Integer = dgvOfflineServiceSchedluer.SelectedRows(0).Cells(0).Value
                gbNewScheduler.Tag = iSchedulerId
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then btnAddSchedule.Text = "Update" Else btnAddSchedule.Text = "ذخیره"
                btnSchedulerRemove.Enabled = True


                lblSchedulerCreator.Text = m_ArchiveServerHelper.m_sc.GetUserName(dgvOfflineServiceSchedluer.SelectedRows(0).Cells("iCreatorUserId").Value)
                lblSchedulerEditor.Text = m_ArchiveServerHelper.m_sc.GetUserName(dgvOfflineServiceSchedluer.SelectedRows(0).Cells("iEditorUserId").Value)

                lblSchedulerCreator.Text += "   [" + dgvOfflineServiceSchedluer.SelectedRows(0).Cells("chCreationTime").Value + "]"
                lblSchedulerEditor.Text += "   [" + dgvOfflineServiceSchedluer.SelectedRows(0).Cells("chLastEditedTime").Value + "]"

                UpdateTime(dgvOfflineServiceSchedluer.SelectedRows(0).Cells("chStartTime").Value, dtpScheduleStartTime)
                UpdateTime(dgvOfflineServiceSchedluer.SelectedRows(0).Cells("chStopTime").Value, dtpScheduleStopTime)
                txtSchedulerDescription.Text = dgvOfflineServiceSchedluer.SelectedRows(0).Cells("chDes").Value

                ' iWeekDay is a seven-character mask ordered Saturday to Friday, for example
                ' "1000001" for Saturday and Friday. A shorter value throws, and the catch below
                ' clears the editor.
                Dim wDay As String = dgvOfflineServiceSchedluer.SelectedRows(0).Cells("iWeekDay").Value
                chkSchedulerSaturday.Checked = (wDay(0) = "1")
                chkSchedulerSunday.Checked = (wDay(1) = "1")
                chkSchedulerMonday.Checked = (wDay(2) = "1")
                chkSchedulerTuesday.Checked = (wDay(3) = "1")
                chkSchedulerWednesday.Checked = (wDay(4) = "1")
                chkSchedulerThursday.Checked = (wDay(5) = "1")
                chkSchedulerFriday.Checked = (wDay(6) = "1")
                ' Recomputes the all-weekday box from the day boxes that were just loaded.
                chkSchedulerSaturday_Click(Me, Nothing)

                ' The loads above marked the editor as changed, although nothing was edited.
                If btnAddSchedule.Enabled Then btnAddSchedule.Enabled = False
                If bTemp = False Then ApplyButton.Enabled = False
            Catch ex As Exception
                ' On a bad row the editor is cleared, but removal stays enabled so the selected
                ' row can still be deleted by its id.
                btnAddSchedule.Enabled = False
                btnSchedulerNew_Click(Me, Nothing)
                btnSchedulerRemove.Enabled = True
                If bTemp = False Then ApplyButton.Enabled = False

            End Try
        End If
    End Sub

    Private Sub dtpScheduleStartTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpScheduleStartTime.ValueChanged, dtpScheduleStopTime.ValueChanged
        btnAddSchedule.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes by the id in the first cell of the selected row. The grid reloads only when
    ''' DelScheduler returns True.
    ''' </summary>
    Private Sub btnSchedulerRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSchedulerRemove.Click
        Try
            If dgvOfflineServiceSchedluer.SelectedRows.Count > 0 Then
                If m_ArchiveServerHelper.DelScheduler(dgvOfflineServiceSchedluer.SelectedRows(0).Cells(0).Value) Then RefreshdgvOfflineService()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With no service selected, enabling is undone. That re-raises this event with Enabled False,
    ''' which takes the Exit Sub branch. With a service selected, enabling also enables ApplyButton.
    ''' Any Enabled change sets a restart flag: for the archive server at index 0, otherwise for the
    ''' offline process.
    ''' </summary>
    Private Sub btnAddSchedule_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSchedule.EnabledChanged
        If btnAddSchedule.Enabled AndAlso cmbOfflineService.SelectedIndex = -1 Then
            btnAddSchedule.Enabled = False
        ElseIf cmbOfflineService.SelectedIndex = -1 Then
            Exit Sub
        Else
            If btnAddSchedule.Enabled Then ApplyButton.Enabled = True
            Try
                If cmbOfflineService.SelectedIndex = 0 Then m_bRestartArchiveServer = True Else m_bRestartOfflineProcees = True
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Row deletion from the keyboard goes through the remove button's logic. The grid's own
    ''' removal is cancelled, so the row disappears only when the grid is reloaded.
    ''' </summary>
    Private Sub dgvOfflineServiceSchedluer_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOfflineServiceSchedluer.UserDeletingRow
        btnSchedulerRemove_Click(Me, Nothing)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Enter in any scheduler field saves the editor, the same as clicking the add/update button.
    ''' </summary>
    Private Sub txtSchedulerDescription_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpScheduleStartTime.KeyDown, dtpScheduleStopTime.KeyDown, chkSchedulerSaturday.KeyDown, chkSchedulerSunday.KeyDown, chkSchedulerMonday.KeyDown, chkSchedulerTuesday.KeyDown, chkSchedulerWednesday.KeyDown, chkSchedulerThursday.KeyDown, chkSchedulerFriday.KeyDown, chkSchedulerAllWeekday.KeyDown, txtSchedulerDescription.KeyDown
        If e.KeyData = Keys.Enter Then
            Try
                btnAddSchedule_Click(Nothing, Nothing)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Switching services reloads the grid for the newly chosen table.
    ''' </summary>
    Private Sub cmbOfflineService_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOfflineService.SelectedIndexChanged
        btnScheduleRefresh_Click(Nothing, Nothing)
    End Sub


#Region "user and group"
    ''' <summary>
    ''' CheckSecurityChanges runs before the new selection is loaded. The tree is disabled while
    ''' loading so no other node can be picked mid-load, and it is re-enabled at the end even after
    ''' an exception.
    ''' </summary>
    Private Sub tvUser_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvUser.AfterSelect
        Dim pvt As TreeNode
        CheckSecurityChanges()
        Try
            tvUser.Enabled = False
            ChkAdvanced.Enabled = False
            If Not tvUser.SelectedNode Is Nothing Then
                Cursor = Cursors.WaitCursor

                Dim dr As DataRow
                Try
                    If btnRemUser.Enabled = False Then btnRemUser.Enabled = True
                    btnSaveUser.Enabled = False
                    gbPermissions.Enabled = True
                    ChkAdvanced.Enabled = True
                    ' Each user node's Tag holds its DataRow, and that row's ID column is passed
                    ' to InitGB.
                    dr = CType(tvUser.SelectedNode.Tag, DataRow)
                    If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                        gbPermissions.Text = "Permissions for " & tvUser.SelectedNode.Text
                    Else
                        gbPermissions.Text = tvUser.SelectedNode.Text & "دسترسی های "
                    End If
                    gbPermissions.Visible = True

                    Me.txtUserName.Text = tvUser.SelectedNode.Text
                    txtUserName.Tag = Nothing
                    ' A fixed placeholder fills the password box instead of any stored password.
                    txtUserPass.Text = "PASSWORDPASSWORD"
                    txtUserPass.Tag = Nothing


                    InitGB(dr("ID").ToString)
                    gbPermissions.Tag = tvUser.SelectedNode

                Catch ex As Exception

                End Try

                ' After DoEvents lets queued messages run, the save button is disabled again and
                ' the selection is set back to the node captured here.
                pvt = tvUser.SelectedNode
                Application.DoEvents()
                btnSaveUser.Enabled = False
                Cursor = Cursors.Default

                Try
                    tvUser.SelectedNode = pvt
                Catch ex As Exception
                End Try
            Else

                ' With no node selected, control falls to the new-user path.
                btnNewUser_Click(Me, Nothing)
            End If

        Catch ex As Exception

        End Try

        tvUser.Enabled = True
        tvUser.Focus()
    End Sub


#End Region
    ''' <summary>
    ''' Delegate signatures for the form's notifications. The two reconnect delegates carry a server
    ''' name, and the transparency one carries the new transparent state.
    ''' </summary>
    Public Delegate Sub OnIconWindowDisableAllEventHandler()
    Public Delegate Sub OnIconWindowEnableAllEventHandler()
    Public Delegate Sub OnIconWindowResizeEventHandler()
    Public Delegate Sub OnIconWindowTransparencyChangedEventHandler(ByVal bTransparent As Boolean)
    Public Delegate Sub OnSettingchangedEventHandler()
    Public Delegate Sub OnWantReconnectToSqlEventHandler(ByVal sServer As String)
    Public Delegate Sub OnWantToReconnectToTCEventHandler(ByVal sServer As String)

End Class
