' Handles the settings form's archive, fax, user-permission, offline-server and call-center
' controls, staging edits and writing them back. Edits to archive-related controls re-enable
' btnArchiveSave and ApplyButton and set m_bRestartArchiveServer or m_bRestartOfflineProcees.
' CheckRestartServices later reads those flags, asks for confirmation, restarts the matching
' Windows service through StartService and then clears the flag. Grid edits on the offline record
' server, offline channel and call-center format tables go straight to the database through data
' adapters held by m_ArchiveServerHelper, while grid reloads run on bwGlobalRefresh, chosen by the
' argument passed to RunWorkerAsync. Most handlers swallow exceptions, so a failure partway keeps
' whatever steps already ran.
Imports System.Threading
Imports System.Configuration.ConfigurationSettings
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.IO
Imports NorvivexSecurityManager.NorvivexSecurityManager.TypeManagement
Imports EvteTix.frmMain
Imports EvteTix.clsDataTable
Imports NorvivexCoDataBaseManagement
Imports NorvivexSecurityManager
Imports System.Data.SqlClient

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the archive path, then saves three setting groups in a fixed order, each only if the
    ''' one before succeeded. The button is disabled only when all three succeed, so an enabled
    ''' button still means unsaved changes.
    ''' </summary>
    Private Sub btnArchiveSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchiveSave.Click
        Try
            ' A path shorter than two characters counts as missing. The user can fall back to
            ' sLastArchivePath or abandon the whole save.
            If txtArchivePath.Text.Length < 2 Then
                Dim bReturn As Boolean
                ' The English prompt is used only when the language setting contains English;
                ' otherwise the branch below is used.
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    bReturn = (MsgBox("Please correct the archive path! do you want to use last path?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
                    If bReturn Then
                        txtArchivePath.Text = sLastArchivePath
                    Else
                        Exit Sub
                    End If
                Else
                    ' Offers the same Yes/No choice as the English branch, with the message in the
                    ' other interface language.
                    Dim sMsg As String = " لطفا مسیر آرشیو را تکمیل کنید! آیا مایل به استفاده از مسیر قبل هستید؟"
                    bReturn = (MsgBox(sMsg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
                    If bReturn Then
                        txtArchivePath.Text = sLastArchivePath
                    Else
                        Exit Sub
                    End If
                End If
            End If
            Dim clsSetting As New clsGeneralSetting
            ' Each Set call reports success with an empty string, and any other text stops the
            ' chain. For example, if SetFaxSetting returns an error text, the archive path and
            ' server settings below are not written and the button stays enabled.
            If clsSetting.SetDeleteMinCall(nudDeleteMinCall.Value).Length = 0 Then
                If clsSetting.SetFaxSetting(chkFaxDetection.CheckState = CheckState.Checked, chkFaxDecoding.CheckState = CheckState.Checked).Length = 0 Then
                    ' The numeric control values are passed as strings, and the check boxes are
                    ' passed as Booleans.
                    If clsSetting.SetSetting(txtArchivePath.Text, nudAchiveSize.Value.ToString, chkWithAccess.Checked, chkWithPlayer.Checked, chkCodeMP3.Checked, nudMaxSqlRows.Value.ToString, cmbArchiveServerName.Text, txtArchiveServerIP.Text, txtArchiveUserName.Text, txtArchivePasswrod.Text, chkArchiveUseIP.Checked).Length = 0 Then btnArchiveSave.Enabled = False
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 on success, 1 when reconnecting to the server fails after an access or login
    ''' error, or the error comes again after a reconnect, and 2 for any other failure. A target of
    ''' Restart is done as a Stop followed by a Start, and the result of the Stop is ignored.
    ''' </summary>
    Public Shared Function StartService(ByVal sServerName As String, ByVal sServiceName As String, Optional ByVal bShowError As Boolean = False, Optional ByVal status As ucSettingManagement.enmServiceTargetStatus = ucSettingManagement.enmServiceTargetStatus.Restart) As Integer
        ' Declared above the Reget label, so a jump back keeps its value; this limits the
        ' reconnect to a single attempt.
        Dim bReconnected As Boolean = False
Reget:
        ' A fresh controller is created on every pass through Reget, including retries.
        Dim svc As ServiceProcess.ServiceController = Nothing
        Try
            ' A Restart target never builds a controller here; it recurses once for Stop and once
            ' for Start.
            If status <> ucSettingManagement.enmServiceTargetStatus.Restart Then
                ' The server name is compared case-insensitively with the local machine name and
                ' "(LOCAL)", and a match uses the local-machine constructor. Any other name
                ' addresses that remote machine.
                If UCase(sServerName) = UCase(My.Computer.Name) OrElse UCase(sServerName) = "(LOCAL)" Then
                    svc = New ServiceProcess.ServiceController(sServiceName)
                Else
                    svc = New ServiceProcess.ServiceController(sServiceName, sServerName)
                End If
                If status = ucSettingManagement.enmServiceTargetStatus.Stop Then
                    ' ServiceController.Stop and Start return without waiting for the service to
                    ' reach the new state, so a stop waits here until the service has stopped and a
                    ' Start that follows (as in Restart) finds it stopped.
                    svc.Stop()
                    svc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                Else
                    svc.Start()
                End If
            Else
                ' bShowError is forwarded, so both halves can prompt or reconnect on their own.
                StartService(sServerName, sServiceName, bShowError, ucSettingManagement.enmServiceTargetStatus.Stop)
                Return StartService(sServerName, sServiceName, bShowError, ucSettingManagement.enmServiceTargetStatus.Start)
            End If
            ' Reached once the stop has completed, or as soon as the start request has been sent.
            Return 0

        Catch ex As Exception
            ' With bShowError False, every exception skips prompting and reconnecting and ends at
            ' Return 2.
            If bShowError Then
                Dim sRet As String = ex.Message.ToUpper
                ' The message is upper-cased, and LOGIN and PRIVILAGE are matched with spaces
                ' removed, so a message containing "LOG IN" also counts as a login error.
                If sRet.Contains("ACCESS") OrElse sRet.Replace(" ", "").Contains("LOGIN") OrElse sRet.Replace(" ", "").Contains("PRIVILAGE") Then
                    ' A return of 0 from ConnectToServer counts as a successful connection to
                    ' sServerName.
                    Dim lnet As New NorvivexSecurityManager.NorvivexNetUtils.clsNorvivexNetUtils

                    ' A successful reconnect retries the whole operation once; an access error
                    ' again after it returns 1.
                    If Not bReconnected AndAlso lnet.ConnectToServer(0, sServerName) = 0 Then
                        bReconnected = True
                        GoTo Reget
                    Else
                        Return 1
                    End If
                Else
                    ' For errors other than access and login errors, only a Retry result jumps
                    ' back to Reget; any other answer falls through to Return 2.
                    Dim sMsg As String = "Do you want to retry?"
                    If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.Retry Then
                        GoTo Reget
                    End If
                End If
            End If
        End Try

        Return 2
    End Function

    ''' <summary>
    ''' Restarts the named service when bForced is set, or when the name contains OFFLINE or ARCHIVE
    ''' (in any case) and the matching restart flag is set. It stops the service, pauses, starts it
    ''' again, and then clears that flag.
    ''' </summary>
    Public Sub CheckRestartServices(ByVal sServiceName As String, Optional ByVal bForced As Boolean = False)
        Try
            If bForced Or (sServiceName.ToUpper.Contains("OFFLINE") AndAlso m_bRestartOfflineProcees) Or (sServiceName.ToUpper.Contains("ARCHIVE") AndAlso m_bRestartArchiveServer) Then
                If m_RestartConfirmForm IsNot Nothing Then
                    ' A checked "don't show" box on an existing confirm form whose Tag is Nothing
                    ' ends the call silently: there is no prompt, no restart, and the flags stay
                    ' set.
                    If (m_RestartConfirmForm.chkFDontShow.Checked) AndAlso m_RestartConfirmForm.Tag Is Nothing Then
                        Exit Sub
                    End If
                End If

                ' Only a Yes answer goes on to restart. Leaving here also keeps the restart flag
                ' set, so the next call asks again.
                If RestartConfirmForm.GetResult(sServiceName) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub 'No or Cancel
                End If

                ' The service is addressed on SqlServerName. Error prompts and the reconnect
                ' attempt happen only while "don't show" is unchecked.
                StartService(SqlServerName, sServiceName, Not m_RestartConfirmForm.chkFDontShow.Checked, ucSettingManagement.enmServiceTargetStatus.Stop)
                ' A second's pause after the stop, which waits for the stopped state, before the
                ' start.
                Thread.Sleep(1000)

                ' The success message appears only when the Start returns 0. A failed Stop does
                ' not prevent the Start.
                If StartService(SqlServerName, sServiceName, Not m_RestartConfirmForm.chkFDontShow.Checked, ucSettingManagement.enmServiceTargetStatus.Start) = 0 Then
                    MsgBox("Successfully Restart " & sServiceName & " in " & SqlServerName)
                End If
            End If

            ' The flag is cleared once a restart has been attempted, whatever its outcome, so a
            ' failed restart is not offered again until some handler sets the flag again.
            If sServiceName.ToUpper.Contains("OFFLINE") AndAlso m_bRestartOfflineProcees Then
                m_bRestartOfflineProcees = False
            ElseIf sServiceName.ToUpper.Contains("ARCHIVE") AndAlso m_bRestartArchiveServer Then
                m_bRestartArchiveServer = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves three numeric controls. Any value change marks the archive settings
    ''' unsaved and flags the archive service for restart.
    ''' </summary>
    Private Sub nudDeleteMinCall_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDeleteMinCall.ValueChanged, nudMaxSqlRows.ValueChanged, nudAchiveSize.ValueChanged
        If btnArchiveSave.Enabled = False Then btnArchiveSave.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        m_bRestartArchiveServer = True
    End Sub

    ''' <summary>
    ''' Enter saves at once, but only when there is something to save. Any other key enables the
    ''' save button even before the value changes.
    ''' </summary>
    Private Sub nudDeleteMinCall_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudDeleteMinCall.KeyDown, nudMaxSqlRows.KeyDown
        If e.KeyData = Keys.Enter Then
            If btnArchiveSave.Enabled Then
                ' Passes Nothing as the event arguments, which btnArchiveSave_Click never reads.
                btnArchiveSave_Click(Me, Nothing)
            End If
        Else
            If btnArchiveSave.Enabled = False Then btnArchiveSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the master check box state to every permission check box and to columns 1 to 5 of
    ''' each dgv row.
    ''' </summary>
    Private Sub chkFullControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFullControl.Click
        Me.chkAcOnliePlay.Checked = Me.chkFullControl.Checked
        Me.chkAcSetting.Checked = Me.chkFullControl.Checked
        Me.chkPBAll.Checked = Me.chkFullControl.Checked
        Me.chkPBDelete.Checked = Me.chkFullControl.Checked
        Me.chkPBEdit.Checked = Me.chkFullControl.Checked
        Me.chkPBRead.Checked = Me.chkFullControl.Checked
        Me.chkRLAll.Checked = Me.chkFullControl.Checked
        Me.chkRLDelete.Checked = Me.chkFullControl.Checked
        Me.chkRLEdit.Checked = Me.chkFullControl.Checked
        Me.chkRLPlay.Checked = Me.chkFullControl.Checked
        Me.chkRLRead.Checked = Me.chkFullControl.Checked
        Me.chkFaxAll.Checked = Me.chkFullControl.Checked
        Me.chkFaxDelete.Checked = Me.chkFullControl.Checked
        Me.chkFaxEdit.Checked = Me.chkFullControl.Checked
        Me.chkFaxPlay.Checked = Me.chkFullControl.Checked
        Me.chkFaxRead.Checked = Me.chkFullControl.Checked
        Me.chkCCAll.Checked = Me.chkFullControl.Checked
        Me.chkCcDelete.Checked = Me.chkFullControl.Checked
        Me.chkCCEdit.Checked = Me.chkFullControl.Checked
        Me.chkCCPlay.Checked = Me.chkFullControl.Checked
        Me.chkCCRead.Checked = Me.chkFullControl.Checked
        Me.chkSAll.Checked = Me.chkFullControl.Checked
        Me.chkSCreate.Checked = Me.chkFullControl.Checked
        Me.chkSRemove.Checked = Me.chkFullControl.Checked
        Me.chkChangePassword.Checked = Me.chkFullControl.Checked
        Me.chkFaxAll.Checked = Me.chkFullControl.Checked
        Me.chkAccessToLog.Checked = Me.chkFullControl.Checked
        Me.chkAccesstoProgramFolder.Checked = Me.chkFullControl.Checked
        Me.chkAccessToServiceManager.Checked = Me.chkFullControl.Checked
        Me.chkWebSetting.Checked = Me.chkFullControl.Checked
        Me.chkHardwareMaintenance.Checked = Me.chkFullControl.Checked
        Me.chkRLStatus.Checked = Me.chkFullControl.Checked
        Me.chkAllChannel.Checked = Me.chkFullControl.Checked
        ' Setting Checked from code does not raise Click, so the channel handler is called
        ' directly to spread the all-channel state.
        chkAllChannel_Click(Me, Nothing)

        Me.chkAddCartable.Checked = Me.chkFullControl.Checked
        Dim i As Integer
        ' Column 0 is left alone, matching dgv_CellMouseClick, which ignores clicks there.
        For i = 0 To Me.dgv.Rows.Count - 1
            Me.dgv.Rows(i).Cells(1).Value = Me.chkFullControl.Checked
            Me.dgv.Rows(i).Cells(2).Value = Me.chkFullControl.Checked
            Me.dgv.Rows(i).Cells(3).Value = Me.chkFullControl.Checked
            Me.dgv.Rows(i).Cells(4).Value = Me.chkFullControl.Checked
            Me.dgv.Rows(i).Cells(5).Value = Me.chkFullControl.Checked
        Next

        Me.chkAccessToIconWindows.Checked = Me.chkFullControl.Checked

        ' Both save buttons are enabled even if nothing actually changed.
        btnSaveUser.Enabled = True
        ApplyButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Toggles the clicked permission cell. Column 1 acts as the row's "all" switch, and columns
    ''' from 2 to the last are individual rights, with column 2 forced on whenever any of them is
    ''' turned on. For example, turning on column 4 also sets column 2, and column 1 becomes True
    ''' only when every column from 2 to the last is True.
    ''' </summary>
    Private Sub dgv_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick
        Try
            If e.ColumnIndex = 0 Then Exit Sub

            ' An empty cell (Nothing) counts as unchecked, so the first click sets it to True.
            If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
            Else
                dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
            End If
            If e.ColumnIndex = 1 Then
                Dim i As Integer
                ' Copies the new "all" value across columns 2 to the last in that row.
                For i = 2 To dgv.Columns.Count - 1
                    dgv.Rows(e.RowIndex).Cells(i).Value = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                Next
            ElseIf e.ColumnIndex >= 2 Then
                ' Turning on any right from column 2 onward also turns on column 2.
                If CBool(dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgv.Rows(e.RowIndex).Cells(2).Value = True
                End If
                Dim bAllValue As Boolean = True
                Dim i As Integer
                ' ANDs columns 2 to the last together and stops at the first False.
                For i = 2 To dgv.Columns.Count - 1
                    bAllValue = dgv.Rows(e.RowIndex).Cells(i).Value And bAllValue
                    If Not bAllValue Then Exit For
                Next
                dgv.Rows(e.RowIndex).Cells(1).Value = bAllValue
                ' A row that is no longer fully granted clears chkAllCartables and then calls
                ' CheckFullControl.
                If chkAllCartables.Checked And Not bAllValue Then
                    chkAllCartables.Checked = False
                    CheckFullControl()
                End If
            End If

            If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
            If btnSaveUser.Enabled = False Then btnSaveUser.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the archive path, login and fax or MP3 options. Any change marks the archive
    ''' settings unsaved and flags the archive service for restart.
    ''' </summary>
    Private Sub chkFaxDetection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFaxDecoding.CheckedChanged, chkFaxDetection.CheckedChanged, chkCodeMP3.CheckedChanged, chkWithAccess.CheckedChanged, chkWithPlayer.CheckedChanged, txtArchivePath.TextChanged, txtArchiveServerIP.TextChanged, txtArchiveUserName.TextChanged, txtArchivePasswrod.TextChanged
        If btnArchiveSave.Enabled = False Then btnArchiveSave.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        m_bRestartArchiveServer = True
    End Sub

    ''' <summary>
    ''' Shows "NULL" in empty offline record server cells, then reloads the grid for the selected
    ''' tab. The offline channel tab passes an enum value and the other tab passes a string, and the
    ''' worker tells the two apart by that argument.
    ''' </summary>
    Private Sub btnDBApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBApply.Click
        Try
            dgvOfflineRecordServer.DefaultCellStyle.NullValue = "NULL"
        Catch ex As Exception

        End Try
        Try
            ' While the worker is busy, the click does nothing and the button stays enabled.
            If Not bwGlobalRefresh.IsBusy Then
                btnDBApply.Enabled = False
                If tcRecorderServers.SelectedTab.Text = tpOfflineChannel.Text Then
                    bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.OfflineChannel)
                Else
                    bwGlobalRefresh.RunWorkerAsync("OfflineRecordServers")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the deletion to the database at once and flags the archive service for restart.
    ''' </summary>
    Private Sub dgvOfflineRecordServer_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOfflineRecordServer.UserDeletedRow
        Try
            Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineRecordServer.Tables(0)
            ' EndCurrentEdit pushes any pending grid edit into the DataTable, so the Update that
            ' follows sees it.
            Me.dgvOfflineRecordServer.BindingContext(dt).EndCurrentEdit()
            m_ArchiveServerHelper.daOfflineRecordServer.Update(dt)
            m_bRestartArchiveServer = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the added row to the database at once, in the same way as a deletion.
    ''' </summary>
    Private Sub dgvOfflineRecordServer_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOfflineRecordServer.UserAddedRow
        Try
            Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineRecordServer.Tables(0)
            Me.dgvOfflineRecordServer.BindingContext(dt).EndCurrentEdit()
            m_ArchiveServerHelper.daOfflineRecordServer.Update(dt)
            m_bRestartArchiveServer = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits to the placeholder new row are skipped here; that row is written when UserAddedRow
    ''' fires.
    ''' </summary>
    Private Sub dgvOfflineRecordServer_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOfflineRecordServer.CellEndEdit
        Try
            If Not dgvOfflineRecordServer.Rows(e.RowIndex).IsNewRow Then
                Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineRecordServer.Tables(0)
                Me.dgvOfflineRecordServer.BindingContext(dt).EndCurrentEdit()
                ' Column 6 (colIsActive) holds the text picked for IsActive; its position in
                ' colIsActive.Items is what gets stored. With nothing picked the state stays.
                Dim v As String = dgvOfflineRecordServer.Rows(e.RowIndex).Cells(6).Value
                ' The loop leaves i at the position of the matching item in colIsActive.Items.
                Dim i As Integer = 0
                For i = 0 To colIsActive.Items.Count - 1
                    If v = colIsActive.Items(i) Then Exit For
                Next
                ' e.RowIndex is used as the DataTable row index, so grid rows are expected to be
                ' in table order. For example, picking the second item stores 1.
                If v IsNot Nothing Then dt.Rows(e.RowIndex).Item("IsActive") = i
                m_ArchiveServerHelper.daOfflineRecordServer.Update(dt)
                m_bRestartArchiveServer = True
                If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
                ' Repaints the grid so it shows the stored value.
                dgvOfflineRecordServer.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enabling the archive save button always enables Apply too; disabling it leaves Apply
    ''' unchanged.
    ''' </summary>
    Private Sub btnArchiveSave_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArchiveSave.EnabledChanged
        If btnArchiveSave.Enabled Then
            If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables auto-adjust and the grid being reloaded, then asks the worker for 4 (message filter
    ''' tab) or 3 (message format tab).
    ''' </summary>
    Private Sub btnCCRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCCRefresh.Click
        chkCCAutoAdjust.Enabled = False
        If tcCC.SelectedTab.Text = tpCallCenterMsgFilter.Text Then
            dgvCallCenterMsgFilter.Enabled = False
            If Not bwGlobalRefresh.IsBusy Then bwGlobalRefresh.RunWorkerAsync(4)
        Else
            dgvCallCenterMsgFormat.Enabled = False
            If Not bwGlobalRefresh.IsBusy Then bwGlobalRefresh.RunWorkerAsync(3)
        End If
    End Sub

    ''' <summary>
    ''' Writes a committed edit to the message format table straight to the database. The new-row
    ''' placeholder is skipped.
    ''' </summary>
    Private Sub dgvCallCenterMsgFormat_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCallCenterMsgFormat.CellEndEdit
        Try
            If Not dgvCallCenterMsgFormat.Rows(e.RowIndex).IsNewRow Then
                Dim dt As DataTable = m_ArchiveServerHelper.dtCallcenterMsgFormat.Tables(0)
                dgv.BindingContext(dt).EndCurrentEdit()
                m_ArchiveServerHelper.daCallcenterMsgFormat.Update(dt)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends the auto-adjust choice through the helper as soon as the box changes.
    ''' </summary>
    Private Sub chkCCAutoAdjust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCCAutoAdjust.CheckedChanged
        Try
            If m_ArchiveServerHelper.SetCCDecoderEnableAutoAdjust(chkCCAutoAdjust.Checked) Then

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by both date pickers. A non-Nothing Tag on either picker works as a one-time skip: it
    ''' is cleared and the event is ignored. Otherwise ccShift is set to the recorder time minus the
    ''' call-center time, in seconds. For example, 10:00:30 against 10:00:00 gives 30, and the
    ''' reverse gives -30.
    ''' </summary>
    Private Sub dRecorder_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dRecorder.ValueChanged, dCC.ValueChanged
        If dCC.Tag IsNot Nothing Then
            dCC.Tag = Nothing
            Exit Sub
        End If
        If dRecorder.Tag IsNot Nothing Then
            dRecorder.Tag = Nothing
            Exit Sub
        End If
        Dim d1 As Date = dRecorder.Value
        Dim d2 As Date = dCC.Value
        Dim tspan As TimeSpan = d1 - d2
        If tspan.TotalSeconds < 0 Then
        End If
        ccShift.Tag = "f"
        Try
            ' Widening the limits to the Decimal extremes lets any whole-second difference be
            ' assigned. A difference beyond the Integer range (about 68 years) makes CInt throw,
            ' and the Catch swallows it, leaving ccShift unchanged.
            ccShift.Maximum = Decimal.MaxValue
            ccShift.Minimum = Decimal.MinValue
            ccShift.Value = CInt(tspan.TotalSeconds)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Marks the archive settings unsaved and flags the archive service for restart. It then
    ''' disables or enables the separate archive server, IP, user, password and use-IP controls as a
    ''' group.
    ''' </summary>
    Private Sub chkArchiveSameWithDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArchiveSameWithDB.Click
        If btnArchiveSave.Enabled = False Then
            btnArchiveSave.Enabled = True
        End If
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        m_bRestartArchiveServer = True
        If chkArchiveSameWithDB.Checked Then
            txtArchivePasswrod.Enabled = False
            lblArchivePassword.Enabled = False
            txtArchiveServerIP.Enabled = False
            lblArchiveServerIP.Enabled = False
            cmbArchiveServerName.Enabled = False
            lblArchiveServerName.Enabled = False
            txtArchiveUserName.Enabled = False
            lblArchiveUserName.Enabled = False
            chkArchiveUseIP.Enabled = False
        Else
            txtArchivePasswrod.Enabled = True
            lblArchivePassword.Enabled = True
            txtArchiveServerIP.Enabled = True
            lblArchiveServerIP.Enabled = True
            cmbArchiveServerName.Enabled = True
            lblArchiveServerName.Enabled = True
            txtArchiveUserName.Enabled = True
            lblArchiveUserName.Enabled = True
            chkArchiveUseIP.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Switching between IP and name flags both services for restart. The server name controls are
    ''' usable only when the IP is not used.
    ''' </summary>
    Private Sub chkArchiveUseIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArchiveUseIP.Click
        If btnArchiveSave.Enabled = False Then
            btnArchiveSave.Enabled = True
        End If
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        m_bRestartArchiveServer = True
        m_bRestartOfflineProcees = True

        lblArchiveServerName.Enabled = Not chkArchiveUseIP.Checked
        cmbArchiveServerName.Enabled = Not chkArchiveUseIP.Checked
    End Sub


    ''' <summary>
    ''' Lists network servers in the background. If the listing throws, Result stays Nothing.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Try
            Dim lnet As New NorvivexSecurityManager.NorvivexNetUtils.clsNorvivexNetUtils
            e.Result = lnet.EnumNetServer
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the list first, so a failed or empty enumeration leaves the combo box empty. Each
    ''' entry is treated as a HostServer, and its Name is added.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            cmbArchiveServerName.Items.Clear()

            Dim arr As ArrayList = e.Result
            If Not arr Is Nothing Then
                Dim hostserver As New NorvivexSecurityManager.NorvivexNetUtils.HostServer
                Dim i As Integer
                For i = 0 To arr.Count - 1
                    hostserver = arr(i)
                    cmbArchiveServerName.Items.Add(hostserver.Name)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Picking a server from the list also flags the archive service for restart.
    ''' </summary>
    Private Sub cmbArchiveServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbArchiveServerName.SelectedIndexChanged
        If btnArchiveSave.Enabled = False Then btnArchiveSave.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        m_bRestartArchiveServer = True
    End Sub

    ''' <summary>
    ''' Typing a name only enables saving; it does not set the restart flag.
    ''' </summary>
    Private Sub cmbArchiveServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbArchiveServerName.TextChanged
        If btnArchiveSave.Enabled = False Then btnArchiveSave.Enabled = True
        If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads a tab's grid on first visit only, when its DataSource is still Nothing. If the worker
    ''' is busy, the load is skipped until the tab is selected again.
    ''' </summary>
    Private Sub tcRecorderServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcRecorderServers.SelectedIndexChanged
        If tcRecorderServers.SelectedTab.Text = tpOfflineChannel.Text Then
            If dgvOfflineChannel.DataSource Is Nothing Then
                If Not bwGlobalRefresh.IsBusy Then bwGlobalRefresh.RunWorkerAsync(enmSettingTableType.OfflineChannel)
            End If
        Else
            If dgvOfflineRecordServer.DataSource Is Nothing Then
                If Not bwGlobalRefresh.IsBusy Then bwGlobalRefresh.RunWorkerAsync("OfflineRecordServers")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a committed channel edit to the database and flags the offline process for restart.
    ''' Apply is enabled even for an edit on the new-row placeholder.
    ''' </summary>
    Private Sub dgvOfflineChannel_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOfflineChannel.CellEndEdit
        Try
            If Not dgvOfflineChannel.Rows(e.RowIndex).IsNewRow Then
                Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineChannel.Tables(0)
                dgvOfflineChannel.BindingContext(dt).EndCurrentEdit()
                m_ArchiveServerHelper.daOfflineChannel.Update(dt)
                m_bRestartOfflineProcees = True
            End If
            If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the deleted channel row to the database and flags the offline process for restart.
    ''' </summary>
    Private Sub dgvOfflineChannel_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOfflineChannel.UserDeletedRow
        Try
            Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineChannel.Tables(0)
            dgvOfflineChannel.BindingContext(dt).EndCurrentEdit()
            m_ArchiveServerHelper.daOfflineChannel.Update(dt)
            m_bRestartOfflineProcees = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the added channel row to the database and flags the offline process for restart.
    ''' </summary>
    Private Sub dgvOfflineChannel_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOfflineChannel.UserAddedRow
        Try
            Dim dt As DataTable = m_ArchiveServerHelper.dtOfflineChannel.Tables(0)
            dgvOfflineChannel.BindingContext(dt).EndCurrentEdit()
            m_ArchiveServerHelper.daOfflineChannel.Update(dt)
            m_bRestartOfflineProcees = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the first four channel columns 30 pixels wide on every formatting pass, setting the
    ''' width only when it differs.
    ''' </summary>
    Private Sub dgvOfflineChannel_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvOfflineChannel.CellFormatting
        Try
            If e.ColumnIndex < 4 Then
                If dgvOfflineChannel.Columns(e.ColumnIndex).Width <> 30 Then dgvOfflineChannel.Columns(e.ColumnIndex).Width = 30
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the page setup dialog. Any exception it raises is swallowed.
    ''' </summary>
    Private Sub btnPrintSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintSetup.Click

        Try
            Me.PageSetupDialog1.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A click on these boxes also raises CheckedChanged, which is handled above. So one click
    ''' flags both the offline process and the archive service for restart.
    ''' </summary>
    Private Sub chkFaxDecoding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFaxDecoding.Click, chkFaxDetection.Click, chkCodeMP3.Click
        m_bRestartOfflineProcees = True
    End Sub

End Class
