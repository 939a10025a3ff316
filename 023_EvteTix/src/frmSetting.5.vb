' Event handlers for the settings form cover user accounts and their permissions, the channel
' tree, call-center message grids, display options, an uptime clock and the access-denied message.
' Most edit handlers turn on btnSaveUser and ApplyButton, so a change becomes pending until it is
' saved or applied. User creation checks for a duplicate name, creates the account through m_uc,
' then reloads the user list on the bwUsers worker. The call-center grids write each committed
' edit straight back through the data adapters held by m_ArchiveServerHelper. Messages come in
' English or the other language, depending on the language setting in UcSettingManagement1.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Norvivex4CartableManagement
Imports NorvivexCoDataBaseManagement
Imports NorvivexSecurityManager
Imports SelreDor

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

#Region "USERS"

    ''' <summary>
    ''' One shortcut handler is shared by the user fields, the permission check boxes and both
    ''' trees. Enter saves, but only while saving is allowed. Delete removes the selected user. F3
    ''' first runs CheckSecurityChanges on the pending edits and then starts a new user.
    ''' </summary>
    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserName.KeyDown, _
        chkPBRead.KeyDown, chkPBDelete.KeyDown, chkPBAll.KeyDown, chkPBEdit.KeyDown, chkRLRead.KeyDown, chkRLDelete.KeyDown, _
        chkRLPlay.KeyDown, chkRLAll.KeyDown, chkRLEdit.KeyDown, chkSCreate.KeyDown, chkAcSetting.KeyDown, chkAcOnliePlay.KeyDown, _
        chkSRemove.KeyDown, chkSAll.KeyDown, chkFullControl.KeyDown, chkHardwareMaintenance.KeyDown, tcPermision.KeyDown, _
        chkCCPlay.KeyDown, chkCCAll.KeyDown, chkCcDelete.KeyDown, chkCCRead.KeyDown, chkCCEdit.KeyDown, _
        chkFaxPlay.KeyDown, chkFaxAll.KeyDown, chkFaxDelete.KeyDown, chkFaxRead.KeyDown, chkFaxEdit.KeyDown, chkRLStatus.KeyDown, _
        tv.KeyDown, chkWebSetting.KeyDown, chkAccessToLog.KeyDown, chkAccesstoProgramFolder.KeyDown, txtUserPass.KeyDown, _
        chkAccessToServiceManager.KeyDown, chkChangePassword.KeyDown, chkAddCartable.KeyDown, chkAccessToIconWindows.KeyDown, chkPBLimited.KeyDown, tvUser.KeyDown
        Try
            If e.KeyData = Keys.Return Then
                If btnSaveUser.Enabled Then
                    btnSave_Click(Me, Nothing)
                End If
            ElseIf e.KeyData = Keys.Delete Then
                ' The late-bound Name lookup lets Delete edit text in the name and password boxes.
                ' If the sender has no Name, the exception is swallowed and the user is removed
                ' anyway.
                Try
                    If sender.name = txtUserName.Name OrElse sender.name = txtUserPass.Name Then
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
                btnRemUser_Click(Me, Nothing)
            ElseIf e.KeyData = Keys.F3 Then
                CheckSecurityChanges()
                btnNewUser_Click(Me, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnChangePass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangePass.Click
        ' Users without the change-password right are stopped here, before the dialog opens.
        If Not m_uc.m_UserInfo.bAccessToChangePassword Then
            ShowAccessDenied()
            Exit Sub
        End If
        ' False marks the change as voluntary.
        ChangePassForm.m_bForced = False
        ChangePassForm.Show()
    End Sub

    Private Sub btnCopyAccesses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyAccesses.Click
        ' The copied permissions are parked in the button's Tag, where the paste handler reads
        ' them back. Paste becomes available only after something has been copied.
        btnCopyAccesses.Tag = CopyAccess()
        btnPasteAccess.Enabled = True
    End Sub

    Private Sub btnPasteAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteAccess.Click
        ' The Tag holds the TUserInfo that CopyAccess returned.
        Dim us As TUserInfo = CType(btnCopyAccesses.Tag, TUserInfo)
        PasteAccess(us)
    End Sub

    ''' <summary>
    ''' Looks up a channel's access in the table. The result is True when iAccessLevel is 1, and
    ''' also when no row matches or the table is Nothing. The row key is upper-cased and stripped of
    ''' spaces, so sChannel must arrive in that form. Example: ServerName "srv a", CardNum 2 and
    ''' iObjectId 5 give the key "SRVA&amp;2&amp;5".
    ''' </summary>
    Public Function IsActive(ByRef tb As DataTable, ByVal sChannel As String) As Boolean
        If tb IsNot Nothing Then
            Dim row As DataRow
            For counter As Integer = 0 To tb.Rows.Count - 1
                row = tb.Rows(counter)
                If UCase(row("ServerName") + "&" + row("CardNum").ToString + "&" + row("iObjectId").ToString).Replace(" ", "") = sChannel Then
                    Return (row("iAccessLevel") = 1)
                End If
            Next
        End If
        Return True
    End Function


    Private Sub ChkAdvanced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAdvanced.CheckedChanged
        If ChkAdvanced.Checked Then
            ' 839/470 of the normal width shows the advanced panel and the normal width hides it.
            ' The height stays.
            Me.Size = New System.Drawing.Size(m_NormalSize.Width * 839 / 470, m_NormalSize.Height)
            ' The button caption flips so it names the mode the next click will switch to.
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                ChkAdvanced.Text = "<<Normal"
            Else
                ChkAdvanced.Text = "<< معمولی"
            End If
        Else
            ' Unchecking restores the saved normal size. For example, a width of 470 grows to 839
            ' when expanded and returns to 470 here.
            Me.Size = m_NormalSize
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                ChkAdvanced.Text = "Advanced>>"
            Else
                ChkAdvanced.Text = "پیشرفته >>"
            End If
        End If
    End Sub


    Private Function FindActiveUserIndex() As Integer
        Try
            Return 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Clears every check at the first three levels of the channel tree. chkAllChannel is turned
    ''' off so the two options stay exclusive, and the change is marked as pending.
    ''' </summary>
    Private Sub chkNoChannel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoChannel.CheckedChanged
        If chkNoChannel.Checked Then
            Try
                Dim cv As Integer
                Dim sv As Integer
                Dim cc As Integer


                For cv = 0 To tv.Nodes.Count - 1
                    tv.Nodes(cv).Checked = False
                    For sv = 0 To tv.Nodes(cv).Nodes.Count - 1
                        tv.Nodes(cv).Nodes(sv).Checked = False
                        For cc = 0 To tv.Nodes(cv).Nodes(sv).Nodes.Count - 1
                            tv.Nodes(cv).Nodes(sv).Nodes(cc).Checked = False
                        Next
                    Next
                Next
            Catch ex As Exception
            End Try
            chkAllChannel.Checked = False
            btnSaveUser.Enabled = True
            ApplyButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fires whenever btnSaveUser is toggled. While btnNewUser is enabled, it also makes sure Apply
    ''' is available.
    ''' </summary>
    Private Sub btnSave_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveUser.EnabledChanged
        If (btnNewUser.Enabled = True) AndAlso (ApplyButton.Enabled = False) Then
            ApplyButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of chkNoChannel: checks all nodes at the first three tree levels and clears
    ''' chkNoChannel. Unlike chkNoChannel, it uses Click, so it runs only when the user clicks.
    ''' </summary>
    Private Sub chkAllChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllChannel.Click
        If chkAllChannel.Checked Then
            Try
                Dim cv As Integer
                Dim sv As Integer
                Dim cc As Integer

                For cv = 0 To tv.Nodes.Count - 1
                    tv.Nodes(cv).Checked = True
                    For sv = 0 To tv.Nodes(cv).Nodes.Count - 1
                        tv.Nodes(cv).Nodes(sv).Checked = True
                        For cc = 0 To tv.Nodes(cv).Nodes(sv).Nodes.Count - 1
                            tv.Nodes(cv).Nodes(sv).Nodes(cc).Checked = True
                        Next
                    Next
                Next
            Catch ex As Exception
            End Try
            chkNoChannel.Checked = False
            btnSaveUser.Enabled = True
            ApplyButton.Enabled = True
        End If
    End Sub

    Private Sub chkLimited_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPBLimited.CheckedChanged
        ' The per-user grid is shown only while limited phonebook access is checked.
        dgvUsers.Visible = Me.chkPBLimited.Checked
    End Sub


    ''' <summary>
    ''' Shares chkShowIcon.CheckedChanged with ShowIconCheckBox_CheckedChanged, so both handlers run
    ''' on each toggle.
    ''' </summary>
    Private Sub OnlineShowToolStripMenuItemdow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowIcon.CheckedChanged
        gbIconWindow.Enabled = Me.chkShowIcon.Checked
        If ApplyButton.Enabled = False Then
            ApplyButton.Enabled = True
        End If
    End Sub

    Private Sub TransparentCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransparentCheckBox.CheckedChanged
        If ApplyButton.Enabled = False Then
            ApplyButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A name counts as taken when clsUsers.Find returns a non-empty string.
    ''' </summary>
    Private Function IsRepeated(ByVal sUserName As String, ByRef sc As clsUsers) As Boolean
        Dim sr As String

        sr = sc.Find(sUserName)
        Return (sr.Length > 0)
    End Function


    ''' <summary>
    ''' Spaces are stripped only for the duplicate check. The account itself is created with the
    ''' name exactly as typed.
    ''' </summary>
    Private Sub NewUser()
        Dim sc As New clsUsers
        If Not IsRepeated(txtUserName.Text.Replace(" ", ""), sc) Then
            Try
                Dim user As New TUserInfo
                Dim u As String
                user.sUserName = txtUserName.Text
                user.sPassword = txtUserPass.Text
                Dim sCreatedUser As String = ""
                ' Without full control the user is made an operator. With full control, iLevel
                ' keeps its default.
                If Not chkFullControl.Checked Then
                    user.iLevel = enmSecurityUserLevel.accoperators
                End If
                ' CreateUser reports the new account as a "~"-separated string. Its first field is
                ' used as the new user's id, both for the USERPARENT record, which is saved
                ' together with the current user's iId, and for EditSelectedUser.
                If m_uc.CreateUser(user, sCreatedUser) Then
                    u = sCreatedUser
                    Dim uInfo As String() = u.Split("~"c)
                    Dim sd As New clsSecurityObjects
                    sd.Save("USERPARENT", 0, uInfo(0), "", 0, "TelsacontactManager", m_uc.m_UserInfo.iId)
                    EditSelectedUser(user.sUserName, uInfo(0))
                    If UcSettingManagement1(True).Contains(English) Then
                        MsgBox("Successfully created!")
                    Else
                        MsgBox("کاربر جدید با موفقیت اضافه شد")
                    End If
                    ' The selection is cleared and the form reset for another entry. The user list
                    ' is then reloaded in the background, unless a reload is already running.
                    tvUser.SelectedNode = Nothing
                    btnNewUser_Click(Me, Nothing)
                    If Not bwUsers.IsBusy Then
                        bwUsers.RunWorkerAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            If UcSettingManagement1(True).Contains(English) Then
                MsgBox(txtUserName.Text + " already exist!")
            Else
                MsgBox("نام کاربری وارد شده تکراری است")
            End If
            txtUserName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Toggling the icon window enables or disables the filter options. Each toggle also resets the
    ''' filter to All.
    ''' </summary>
    Private Sub ShowIconCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowIcon.CheckedChanged
        Try
            AllRadioButton.Enabled = chkShowIcon.Checked
            CidRadioButton.Enabled = chkShowIcon.Checked
            DiallingRadioButton.Enabled = chkShowIcon.Checked
            LongtimeRadioButton.Enabled = chkShowIcon.Checked
            LongTimeNumericUpDown.Enabled = chkShowIcon.Checked
            AllRadioButton.Checked = True
            If ApplyButton.Enabled = False Then
                ApplyButton.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both size radio buttons, so flipping either one updates the width and
    ''' height inputs. They are editable only for a custom size.
    ''' </summary>
    Private Sub DefaultSizeRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultSizeRadioButton.CheckedChanged, CustomSizeRadioButton.CheckedChanged
        WidthNumericUpDown.Enabled = Not DefaultSizeRadioButton.Checked
        HeightNumericUpDown.Enabled = Not DefaultSizeRadioButton.Checked
        If ApplyButton.Enabled = False Then
            ApplyButton.Enabled = True
        End If
    End Sub

#End Region

#Region "Call Center Tab"

    ''' <summary>
    ''' The message-filter grid loads lazily the first time its tab is opened. The worker is started
    ''' with the argument 4 only when the grid has no data source and no refresh is running.
    ''' </summary>
    Private Sub tcCC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcCC.SelectedIndexChanged
        Try
            If tcCC.SelectedTab.Text = tpCallCenterMsgFilter.Text Then
                If dgvCallCenterMsgFilter.DataSource Is Nothing AndAlso Not bwGlobalRefresh.IsBusy Then
                    bwGlobalRefresh.RunWorkerAsync(4)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Once an existing row is edited, the binding's pending edit is committed and the table is
    ''' pushed to the database through the filter adapter. The grid's placeholder new row is
    ''' skipped.
    ''' </summary>
    Private Sub dgvCallCenterMsgFilter_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCallCenterMsgFilter.CellEndEdit
        Try
            If Not dgvCallCenterMsgFilter.Rows(e.RowIndex).IsNewRow Then
                Dim tbl As DataTable = m_ArchiveServerHelper.dtCallCenterMsgFilter.Tables(0)
                dgv.BindingContext.Item(tbl).EndCurrentEdit()
                m_ArchiveServerHelper.daCallCenterMsgFilter.Update(tbl)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rows the user adds or deletes are committed and saved at once, so the grid and the database
    ''' stay in step.
    ''' </summary>
    Private Sub dgvCallCenterMsgFormat_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCallCenterMsgFormat.UserAddedRow
        Try
            Dim tbl As DataTable = m_ArchiveServerHelper.dtCallcenterMsgFormat.Tables(0)
            dgvCallCenterMsgFormat.BindingContext.Item(tbl).EndCurrentEdit()
            m_ArchiveServerHelper.daCallcenterMsgFormat.Update(tbl)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvCallCenterMsgFormat_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCallCenterMsgFormat.UserDeletedRow
        Try
            Dim tbl As DataTable = m_ArchiveServerHelper.dtCallcenterMsgFormat.Tables(0)
            dgvCallCenterMsgFormat.BindingContext.Item(tbl).EndCurrentEdit()
            m_ArchiveServerHelper.daCallcenterMsgFormat.Update(tbl)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvCallCenterMsgFilter_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCallCenterMsgFilter.UserAddedRow
        Try
            Dim tbl As DataTable = m_ArchiveServerHelper.dtCallCenterMsgFilter.Tables(0)
            dgvCallCenterMsgFilter.BindingContext.Item(tbl).EndCurrentEdit()
            m_ArchiveServerHelper.daCallCenterMsgFilter.Update(tbl)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same commit-and-save as the other grid handlers, run when a filter row is deleted.
    ''' </summary>
    Private Sub dgvCallCenterMsgFilter_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCallCenterMsgFilter.UserDeletedRow
        Try
            Dim tbl As DataTable = m_ArchiveServerHelper.dtCallCenterMsgFilter.Tables(0)
            dgvCallCenterMsgFilter.BindingContext.Item(tbl).EndCurrentEdit()
            m_ArchiveServerHelper.daCallCenterMsgFilter.Update(tbl)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Changes only what the grid shows, never the bound data. Exiting when Rows.Count &lt;=
    ''' RowIndex + 1 leaves the last row alone. With 5 rows, row 4 exits here.
    ''' </summary>
    Private Sub dgvDB_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvOfflineRecordServer.CellFormatting
        Try
            If dgvOfflineRecordServer.Rows.Count <= e.RowIndex + 1 Then
                Exit Sub
            End If

            If dgvOfflineRecordServer.Columns(e.ColumnIndex).HeaderText = "Password" Then
                Try
                    If e.Value Is Nothing Then
                        Exit Sub
                    End If
                    ' The password is shown as one asterisk per character, so "abc" displays as
                    ' "***".
                    Dim chars As String = e.Value.ToString()
                    e.Value = ""
                    For i As Integer = 0 To chars.Length - 1
                        e.Value += "*"
                    Next
                Catch ex As Exception
                End Try
            ElseIf dgvOfflineRecordServer.Columns(e.ColumnIndex).HeaderText = "IsActive" Then
                Try
                    Try
                        Dim sTemp As String
                        Dim bind As BindingSource = dgvOfflineRecordServer.DataSource
                        If Not bind Is Nothing Then
                            ' IsActive "1" maps to combo item 1 and "2" to item 2. Any other value
                            ' maps to item 0.
                            sTemp = bind(e.RowIndex)("IsActive").ToString
                            If sTemp = "1" Then
                                e.Value = colIsActive.Items(1)
                            ElseIf sTemp = "2" Then
                                e.Value = colIsActive.Items(2)
                            Else
                                e.Value = colIsActive.Items(0)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                End Try
            ElseIf dgvOfflineRecordServer.Columns(e.ColumnIndex).HeaderText = "Status" Then
                Try
                    Dim bind As BindingSource = dgvOfflineRecordServer.DataSource
                    If Not bind Is Nothing AndAlso dgvOfflineRecordServer.Rows.Count > e.RowIndex + 1 Then
                        ' The status icon comes from the same IsActive value: "1" gives image 1,
                        ' "2" gives image 2, and anything else gives image 3.
                        Dim sTemp As String = bind(e.RowIndex)("IsActive").ToString
                        If sTemp = "1" Then
                            e.Value = ImageList1.Images(1)
                        ElseIf sTemp = "2" Then
                            e.Value = ImageList1.Images(2)
                        Else
                            e.Value = ImageList1.Images(3)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkCCAll_Click(sender As Object, e As EventArgs) Handles chkCCAll.Click

        ' A non-Nothing Tag is a one-shot flag. The click then leaves the sub-permissions alone
        ' and only clears the flag. Otherwise the four call-center rights follow the All box.
        If chkCCAll.Tag Is Nothing Then
            chkCCEdit.Checked = chkCCAll.Checked
            chkCCPlay.Checked = chkCCAll.Checked
            chkCCRead.Checked = chkCCAll.Checked
            chkCcDelete.Checked = chkCCAll.Checked
            If Not chkCCAll.Checked Then
                ' Removing all call-center rights also removes full control.
                chkFullControl.Checked = False
            End If
        Else
            chkCCAll.Tag = Nothing
        End If
        If Not btnSaveUser.Enabled Then
            btnSaveUser.Enabled = True
        End If
        If Not ApplyButton.Enabled Then
            ApplyButton.Enabled = True
        End If

        ' Runs after every path, so the full-control state is rechecked whether or not the
        ' sub-boxes were changed.
        CheckFullControl()
    End Sub

#End Region

#Region "timer"

    ''' <summary>
    ''' The timer is stopped while the labels update and restarted outside the Try, so an error does
    ''' not stop the clock. Elapsed time is counted from m_dStartTime in UTC. Example: 1 day, 2 h, 3
    ''' min and 4 s shows as "1 day(s) and 02:03:04".
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Timer1.Enabled = False
            Dim utcTime As Date = Date.UtcNow
            Dim sp As System.TimeSpan = utcTime - m_dStartTime

            If sp.Days > 0 Then
                lblTimer.Text = sp.Days.ToString + " day(s) and " + sp.Hours.ToString("00") + ":" + sp.Minutes.ToString("00") + ":" + sp.Seconds.ToString("00")
            Else
                lblTimer.Text = sp.Hours.ToString("00") + ":" + sp.Minutes.ToString("00") + ":" + sp.Seconds.ToString("00")
            End If
            lblSysTime.Text = Now.ToString()
            utcTime = Nothing
        Catch ex As Exception
        End Try
        Timer1.Enabled = True
    End Sub


#End Region


    ''' <summary>
    ''' The minutes input and its label are usable only while the long-time option is selected.
    ''' </summary>
    Private Sub LongtimeRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LongtimeRadioButton.CheckedChanged, HeightNumericUpDown.ValueChanged, LongTimeNumericUpDown.ValueChanged
        LongTimeNumericUpDown.Enabled = LongtimeRadioButton.Checked
        lblMinutes.Enabled = LongtimeRadioButton.Checked
    End Sub

    ''' <summary>
    ''' A user close is cancelled and routed through CancelSetting_Click instead. Closes for any
    ''' other reason go ahead normally.
    ''' </summary>
    Private Sub frmSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            CancelSetting_Click(Me, Nothing)
        End If
    End Sub

#Region "Access Denied Message Box"

    ''' <summary>
    ''' Shows one of the two texts as a warning box, chosen by the language setting. Callers may
    ''' pass their own texts in place of the defaults.
    ''' </summary>
    Public Sub ShowAccessDenied(Optional ByVal sFari As String = "شما به این قسمت دسترسی ندارید", Optional ByVal sGre As String = "Access denied!")
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            MsgBox(sGre, MsgBoxStyle.Exclamation)
        Else
            MsgBox(sFari, MsgBoxStyle.Exclamation)
        End If
    End Sub

#End Region
End Class
