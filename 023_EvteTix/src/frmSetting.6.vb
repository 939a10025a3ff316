' Loads the settings form's data on a background worker and pushes it into the form's controls.
' bwRefresh_DoWork reads from the security, setting and archive helpers according to its argument
' (Nothing or 1 for a full load, a string for a record-server table, 2 for cartables, 3 to 7 for
' single tables) and packs the results in an Object array. bwRefresh_RunWorkerCompleted chooses
' the target by the array's length and, for three elements, by its first element. FirstRefresh
' unpacks the full array, builds the channel tree and parses pipe-separated setting strings. Tab
' changes and refresh buttons start the shared worker only when it is idle, since a busy
' BackgroundWorker refuses a second RunWorkerAsync.
Imports NorvivexSecurityManager.clsSecurityManager
Imports NorvivexCoDataBaseManagement
Imports NorvivexCoDataBaseManagement.clsSQLDataBase
Imports NorvivexCoDataBaseManagement.clsSecurityCartabls
Imports NorvivexCoDataBaseManagement.clsSecurityTables
Imports NorvivexCoDataBaseManagement.clsSecuritySPs
Imports NorvivexSecurityManager.clsDecriptor
Imports Norvivex4CartableManagement.clsNorvivex4CartableManagement
Imports NorvivexCoDataBaseManagement.clsArchiveServerHelper
Imports SourceControlManagement

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects the array built by the full load in bwRefresh_DoWork: 0 users table, 1 channel
    ''' DataSet (table 0 channel rows, table 1 server rows), 2 archive string, 3 cartables string, 4
    ''' fax string, 5 Boolean alarm array, 7 call-center shift in seconds.
    ''' </summary>
    Private Sub FirstRefresh(ByRef obj() As Object)
        Dim dt As DataTable = obj(0)

        Dim ds As DataSet = obj(1)
        Dim sArchiveServerSpliter() As String

        Dim sEtSpliter() As String
        Dim sArchiveServer As String
        Dim sCardtabls As String
        Dim sFaxSetting As String

        Dim sCartctr As String
        Dim bHas As Boolean
        Dim bIsServer As Boolean

        Dim bAlarm() As Boolean

        sArchiveServer = obj(2)
        sCardtabls = obj(3)
        sFaxSetting = obj(4)

        bAlarm = obj(5)

        ' Passes the users table on with Nothing as the second argument.
        RefreshUsers(dt, Nothing)
        dgvOfflineRecordServer.DefaultCellStyle.NullValue = "NULL"

        tv.Nodes.Clear()
        If ds IsNot Nothing Then
            ' An empty filter returns every server row, sorted by serverName, so servers are added
            ' alphabetically.
            Dim dsBankCards() As DataRow = ds.Tables(1).Select("", "serverName")
            Dim dsChannels() As DataRow = Nothing
            Dim dsChId() As DataRow = Nothing

            ' Nodes are addressed by position, so these counters track the last server and card
            ' added; this works because Add appends each node at the end of its collection.
            Dim iMainCount As Integer = -1
            Dim ichCount As Integer = -1
            Dim iafterChid As Integer = -1
            Dim al As New ArrayList
            For i = 0 To dsBankCards.Length - 1
                Try
                    ' bHas stays True only while every card of this server is fully checked;
                    ' bIsServer does the same for one card over its channels.
                    bHas = True

                    ' A server name that repeats in table 1 is skipped after its first row, since
                    ' the name is the node key.
                    If Not tv.Nodes.ContainsKey(dsBankCards(i).Item("serverName").ToString) Then

                        iMainCount += 1
                        tv.Nodes.Add(dsBankCards(i).Item("serverName").ToString, dsBankCards(i).Item("serverName").ToString, 0, 0)

                        tv.Nodes(iMainCount).Tag = dsBankCards(i).Item("rsID").ToString
                        ' Table 0 has one row per channel, so a card appears once per channel
                        ' here; the ContainsKey test below keeps one node per card.
                        dsChannels = ds.Tables(0).Select("rsname = '" & dsBankCards(i).Item("serverName").ToString & "'")

                        ichCount = -1
                        For c = 0 To dsChannels.Length - 1
                            bIsServer = True

                            ' Card keys join server and card with "|", for example "S1|2".
                            If Not tv.Nodes.Item(iMainCount).Nodes.ContainsKey(dsBankCards(i).Item("serverName").ToString & "|" & dsChannels(c).Item("chCardnum").ToString) Then
                                ichCount += 1
                                tv.Nodes.Item(iMainCount).Nodes.Add(dsBankCards(i).Item("serverName").ToString & "|" & dsChannels(c).Item("chCardnum").ToString, dsChannels(c).Item("chCardnum").ToString, 1, 1)
                                ' chcardnum is compared as a number (no quotes), while rsName is
                                ' quoted as text.
                                dsChId = ds.Tables(0).Select("rsName = '" & dsBankCards(i).Item("serverName").ToString & "' and chcardnum = " & dsChannels(c).Item("chCardnum").ToString)

                                For ch = 0 To dsChId.Length - 1
                                    If Not tv.Nodes.ContainsKey(dsBankCards(i).Item("serverName").ToString & "|" & dsChannels(c).Item("chCardnum").ToString & "|" & dsChId(ch).Item("chchannelnum").ToString) Then
                                        ' Channel keys add the channel number, for example
                                        ' "S1|2|5"; image index 2 marks a channel node.
                                        tv.Nodes.Item(iMainCount).Nodes.Item(ichCount).Nodes.Add(dsBankCards(i).Item("serverName").ToString & "|" & dsChannels(c).Item("chCardnum").ToString & "|" & dsChId(ch).Item("chchannelnum").ToString, dsChId(ch).Item("chchannelnum").ToString, 2, 2)
                                        iafterChid = tv.Nodes.Item(iMainCount).Nodes.Item(ichCount).Nodes.Count - 1
                                        ' Node keys join parts with "|" but the user's channel
                                        ' list is searched with "&". For server S1, card 2,
                                        ' channel 5 the key is "S1|2|5" and the lookup is
                                        ' "S1&2&5", upper-cased without spaces as IsActive
                                        ' builds its keys.
                                        tv.Nodes.Item(iMainCount).Nodes.Item(ichCount).Nodes.Item(iafterChid).Checked = IsActive(m_uc.m_UserInfo.tbChannels, UCase(dsBankCards(i).Item("serverName").ToString & "&" & dsChannels(c).Item("chCardnum").ToString & "&" & dsChId(ch).Item("chchannelnum").ToString).Replace(" ", ""))
                                        ' The Tag keeps the channel id for later use.
                                        tv.Nodes.Item(iMainCount).Nodes.Item(ichCount).Nodes.Item(iafterChid).Tag = dsChId(ch).Item("chid").ToString
                                        ' For channels checked True, True, False the card's
                                        ' bIsServer ends False.
                                        bIsServer = bIsServer And tv.Nodes.Item(iMainCount).Nodes.Item(ichCount).Nodes.Item(iafterChid).Checked
                                    End If
                                Next


                                ' A card is checked only when all its channels are; a card with no
                                ' channel rows keeps bIsServer True and is checked.
                                If bIsServer Then
                                    tv.Nodes(iMainCount).Nodes(tv.Nodes(iMainCount).Nodes.Count - 1).Checked = True
                                Else
                                    bHas = False
                                End If

                            End If

                        Next
                        ' The server is checked when no card cleared bHas.
                        If bHas Then
                            tv.Nodes(tv.Nodes.Count - 1).Checked = True
                        End If


                        ' Servers without any card are painted red, unchecked and collected;
                        ' removal waits until after the loop because removing now would shift the
                        ' positions iMainCount relies on.
                        If tv.Nodes(tv.Nodes.Count - 1).Nodes.Count = 0 Then
                            tv.Nodes(tv.Nodes.Count - 1).ForeColor = Color.Red
                            tv.Nodes(tv.Nodes.Count - 1).Checked = False
                            al.Add(tv.Nodes(tv.Nodes.Count - 1))
                        Else
                            tv.Nodes(tv.Nodes.Count - 1).ForeColor = Color.Green

                        End If

                    End If
                Catch ex As Exception

                End Try
            Next
            ' Removes the collected empty servers after the tree has been built.
            For i = 0 To al.Count - 1
                tv.Nodes.Remove(al(i))
            Next

        End If
        ' Collapsing all, then expanding the top level, shows servers with their cards while
        ' channel lists stay folded.
        tv.CollapseAll()
        For i = 0 To tv.Nodes.Count - 1
            tv.Nodes(i).Expand()
        Next


        ' Field order: 0 minimum call to delete, 1 archive path, 2 archive size, 3 with-access, 4
        ' with-player, 5 MP3 coding, 6 max SQL rows, 7 server name, 8 IP, 9 user name, 10
        ' password, 11 use-IP flag; text such as "True" or "500" converts implicitly on
        ' assignment.
        sArchiveServerSpliter = sArchiveServer.Split("|")
        If sArchiveServerSpliter.Length > 3 Then
            nudDeleteMinCall.Value = sArchiveServerSpliter(0)
            txtArchivePath.Text = sArchiveServerSpliter(1)
            ' Stores the loaded path in sLastArchivePath.
            sLastArchivePath = txtArchivePath.Text
            nudAchiveSize.Value = sArchiveServerSpliter(2)
            chkWithAccess.Checked = sArchiveServerSpliter(3)
            chkWithPlayer.Checked = sArchiveServerSpliter(4)
            chkCodeMP3.Checked = sArchiveServerSpliter(5)
            ' The minimum is lowered to 0 first because NumericUpDown throws when Value falls
            ' outside Minimum and Maximum, so a stored 0 would otherwise fail.
            nudMaxSqlRows.Minimum = 0
            nudMaxSqlRows.Value = sArchiveServerSpliter(6)
            cmbArchiveServerName.Text = sArchiveServerSpliter(7)
            txtArchiveServerIP.Text = sArchiveServerSpliter(8)
            txtArchiveUserName.Text = sArchiveServerSpliter(9)
            txtArchivePasswrod.Text = sArchiveServerSpliter(10)

            ' The server-name test below overwrites this result before the click handler runs.
            If txtArchiveUserName.Text.Length > 2 AndAlso txtArchiveUserName.Text.ToUpper <> "(LOCAL)" AndAlso txtArchiveUserName.Text.ToUpper <> "LOCAL" Then
                chkArchiveSameWithDB.Checked = False
            Else
                chkArchiveSameWithDB.Checked = True
            End If

            ' Only "TRUE" in any letter case turns use-IP on; any other text turns it off.
            If sArchiveServerSpliter(11).ToUpper = "TRUE" Then
                chkArchiveUseIP.Checked = True
            Else
                chkArchiveUseIP.Checked = False
            End If

            ' Save starts disabled straight after the loaded values are written into the controls.
            btnArchiveSave.Enabled = False

            ' The archive counts as the database server when its name matches SqlServerName, is
            ' "(LOCAL)" or "LOCAL", or has fewer than two characters.
            If cmbArchiveServerName.Text.ToUpper = SqlServerName.ToUpper OrElse cmbArchiveServerName.Text.ToUpper = "(LOCAL)" OrElse cmbArchiveServerName.Text.ToUpper = "LOCAL" OrElse cmbArchiveServerName.Text.Length < 2 Then
                chkArchiveSameWithDB.Checked = True
            Else
                chkArchiveSameWithDB.Checked = False
            End If
            ' Runs the checkbox's click handler directly with the loaded state.
            chkArchiveSameWithDB_Click(Me, Nothing)
        End If

        RefreshCartables(sCardtabls)
        ' Fax string "detection|decoding", for example "1|0" checks detection and unchecks
        ' decoding; any value other than "0" or "1", such as "2", gives Indeterminate.
        sEtSpliter = sFaxSetting.Split("|")

        ' Only strings longer than one character are parsed.
        If sFaxSetting.Length > 1 Then
            sCartctr = sEtSpliter(0)
            If sCartctr = "0" Then
                chkFaxDetection.CheckState = CheckState.Unchecked
            ElseIf sCartctr = "1" Then
                chkFaxDetection.CheckState = CheckState.Checked
            Else
                chkFaxDetection.CheckState = CheckState.Indeterminate

            End If

            sCartctr = sEtSpliter(1)
            If sCartctr = "0" Then
                chkFaxDecoding.CheckState = CheckState.Unchecked
            ElseIf sCartctr = "1" Then
                chkFaxDecoding.CheckState = CheckState.Checked
            Else

                chkFaxDecoding.CheckState = CheckState.Indeterminate
            End If

        End If

        ' The permissions group starts disabled after a load.
        gbPermissions.Enabled = False
        ' A missing or short alarm array throws here and leaves both alarm flags as they were.
        Try
            bATArchiveServer = bAlarm(0)
            bATRecordServer = bAlarm(1)
        Catch ex As Exception

        End Try


        ' Setting ccShift.Value raises ccShift_ValueChanged, which enables ApplyButton;
        ' ApplyButton is disabled again at the end, so this assignment must stay before that line.
        Try
            Dim iCC As Integer = obj(7)
            ccShift.Value = iCC
            m_tblClientSetting.iCallCenterMaxDiffer = iCC
        Catch ex As Exception

        End Try


        ' Clears the restart flags so values loaded now do not count as pending changes.
        m_bRestartArchiveServer = False
        m_bRestartOfflineProcees = False

        ApplyButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and only gathers data; every control is filled later in
    ''' RunWorkerCompleted on the UI thread.
    ''' </summary>
    Private Sub bwRefresh_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwGlobalRefresh.DoWork
        If m_ArchiveServerHelper Is Nothing Then
            m_ArchiveServerHelper = New clsArchiveServerHelper
        End If

        ' The type name is tested first so a String argument never reaches the numeric
        ' comparisons; Nothing and Int32 1 both give the full eight-element load.
        If e.Argument Is Nothing OrElse (e.Argument.GetType.ToString = "System.Int32" AndAlso e.Argument = 1) Then
            Dim usr As New NorvivexSecurityManager.clsUsers

            Dim objGeneralSetting As New clsGeneralSetting
            Dim dTbl As New DataTable
            usr.AllUsers(dTbl, m_uc.m_UserInfo.iId)

            Dim ds As DataSet = usr.AllRegisteredChannels
            Dim sArchiveServer As String = objGeneralSetting.GetGeneralSetting

            Dim sFaxSetting As String = objGeneralSetting.GetFaxSetting

            Dim clsCartables As New clsSecurityCartabls
            Dim sCardtabls As String = clsCartables.GetCardtabls(m_uc)


            ' The eight-element order must match what FirstRefresh reads; its length of more than
            ' three routes the result to FirstRefresh.
            Dim obj() As Object = {dTbl, ds, sArchiveServer, sCardtabls, sFaxSetting, m_ArchiveServerHelper.GetTA, m_ArchiveServerHelper.GetCCDecoderEnableAutoAdjust, m_ArchiveServerHelper.GetLastTimeShifting}
            e.Result = obj
        ElseIf e.Argument.GetType.ToString = "".GetType.ToString Then


            Dim obj2() As Object = {Nothing, Nothing}
            ' The argument text is passed as the table name with the Users table type; the
            ' two-element result binds the record-server grid.
            obj2(1) = m_ArchiveServerHelper.GetTable(e.Argument.ToString, enmSettingTableType.Users, "")

            e.Result = obj2

        ElseIf e.Argument = 2 Then
            Dim clsCartables As New clsSecurityCartabls
            Dim sCardtabls As String = clsCartables.GetCardtabls(m_uc)

            ' One element sends the result to RefreshCartables.
            Dim obj3() As Object = {Nothing}
            obj3(0) = sCardtabls

            e.Result = obj3
        ElseIf e.Argument = 3 Then

            If m_ArchiveServerHelper Is Nothing Then
                m_ArchiveServerHelper = New clsArchiveServerHelper
            End If

            ' The first element is the request code, which RunWorkerCompleted uses to pick the
            ' grid; the third element is filled only for code 3.
            Dim obj4() As Object = {3, Nothing, Nothing}
            obj4(1) = m_ArchiveServerHelper.GetTable("CallCenterMsgFormat", enmSettingTableType.CallCenterMsgFormat, "")
            obj4(2) = m_ArchiveServerHelper.GetCCDecoderEnableAutoAdjust
            e.Result = obj4

        ElseIf e.Argument = 4 Then


            If m_ArchiveServerHelper Is Nothing Then
                m_ArchiveServerHelper = New clsArchiveServerHelper
            End If

            Dim obj4() As Object = {4, Nothing, Nothing}
            obj4(1) = m_ArchiveServerHelper.GetTable("CallCenterMsgFilter", enmSettingTableType.CallCenterMsgFilter, "")
            e.Result = obj4
        ElseIf e.Argument = 5 Then


            If m_ArchiveServerHelper Is Nothing Then
                m_ArchiveServerHelper = New clsArchiveServerHelper
            End If

            Dim obj4() As Object = {5, Nothing, Nothing}
            obj4(1) = m_ArchiveServerHelper.GetTable("OfflineChannel", enmSettingTableType.OfflineChannel, "")
            e.Result = obj4
        ElseIf e.Argument = 6 Then


            If m_ArchiveServerHelper Is Nothing Then
                m_ArchiveServerHelper = New clsArchiveServerHelper
            End If

            Dim obj4() As Object = {6, Nothing, Nothing}
            ' Codes 6 and 7 read the same scheduler table, filtered by service id 1 and 2, each
            ' sorted by start time; both bind the same grid.
            obj4(1) = m_ArchiveServerHelper.GetTable("OfflineServiceScheduler", enmSettingTableType.OfflineServiceScheduler, " Where iServiceid = 1 order by chstarttime ")
            e.Result = obj4
        ElseIf e.Argument = 7 Then


            If m_ArchiveServerHelper Is Nothing Then
                m_ArchiveServerHelper = New clsArchiveServerHelper
            End If

            Dim obj4() As Object = {7, Nothing, Nothing}
            obj4(1) = m_ArchiveServerHelper.GetTable("OfflineServiceScheduler", enmSettingTableType.OfflineServiceScheduler, " Where iServiceid =2 order by chstarttime ")
            e.Result = obj4
        End If

    End Sub
    ''' <summary>
    ''' Handles every worker result; a worker exception is rethrown into the outer Catch and shown
    ''' in a message box.
    ''' </summary>
    Private Sub bwRefresh_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwGlobalRefresh.RunWorkerCompleted
        Try
            If e.Error IsNot Nothing Then Throw e.Error
            ' This early exit, like the "NO CONNECTION" exit below, skips the lines at the end
            ' that re-enable btnDBApply and tvUser and hide the wait picture.
            If e.Result Is Nothing Then Exit Sub
            Dim obj() As Object = e.Result

            Try
                ' Any first element whose text contains "NO CONNECTION" marks the SQL server as
                ' not connected and stops before binding anything.
                If obj(0) IsNot Nothing AndAlso obj(0).ToString.ToUpper.Contains("NO CONNECTION") Then
                    lblSqlServerStatus.Text = "Not Connected"
                    lblSqlServerStatus.ForeColor = Color.Red
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
            ' Length selects the target: eight for the full load, three for one tab table, two for
            ' the record-server grid, one for cartables.
            If obj.Length > 3 Then
                FirstRefresh(obj)
                lblSqlServerStatus.Text = "Connected"
                lblSqlServerStatus.ForeColor = Color.Green
            ElseIf obj.Length = 3 Then
                Dim ds As DataSet = obj(1)
                ' A Nothing code is handled like code 3.
                If obj(0) Is Nothing OrElse obj(0) = 3 Then

                    ' Each grid is unbound first, then bound to the new table.
                    dgvCallCenterMsgFormat.DataSource = Nothing
                    dgvCallCenterMsgFormat.DataSource = ds.Tables(0)
                    chkCCAutoAdjust.Checked = obj(2)
                    chkCCAutoAdjust.Enabled = True
                    dgvCallCenterMsgFormat.Enabled = True
                ElseIf obj(0) = 4 Then

                    dgvCallCenterMsgFilter.DataSource = Nothing
                    dgvCallCenterMsgFilter.DataSource = ds.Tables(0)
                    chkCCAutoAdjust.Enabled = True
                    dgvCallCenterMsgFilter.Enabled = True
                ElseIf obj(0) = 5 Then

                    dgvOfflineChannel.DataSource = Nothing
                    dgvOfflineChannel.DataSource = ds.Tables(0)
                    dgvOfflineChannel.Enabled = True
                ElseIf obj(0) = 6 Then

                    dgvOfflineServiceSchedluer.DataSource = Nothing
                    dgvOfflineServiceSchedluer.DataSource = ds.Tables(0)
                    dgvOfflineServiceSchedluer.Enabled = True
                    btnScheduleRefresh.Enabled = True
                    gbNewScheduler.Enabled = True
                    dgvOfflineServiceSchedluer.Enabled = True
                ElseIf obj(0) = 7 Then

                    dgvOfflineServiceSchedluer.DataSource = Nothing
                    dgvOfflineServiceSchedluer.DataSource = ds.Tables(0)
                    dgvOfflineServiceSchedluer.Enabled = True
                    btnScheduleRefresh.Enabled = True
                    gbNewScheduler.Enabled = True
                    dgvOfflineServiceSchedluer.Enabled = True
                End If
            ElseIf obj.Length = 2 Then
                Dim ds As DataSet = obj(1)
                dgvOfflineRecordServer.DataSource = Nothing
                ' The table goes through BindingSource1 and the grid's old columns are cleared, so
                ' columns are regenerated from the new table.
                BindingSource1.DataSource = ds.Tables(0)
                dgvOfflineRecordServer.Columns.Clear()
                dgvOfflineRecordServer.DataSource = BindingSource1




                ' Inserting colstatus at 0 shifts every bound column right, so the column that was
                ' at 5 is now at 6; it is hidden and colIsActive takes its place, shown at display
                ' position 5.
                dgvOfflineRecordServer.Columns.Insert(0, colstatus)
                dgvOfflineRecordServer.Columns(6).Visible = False
                dgvOfflineRecordServer.Columns.Insert(6, colIsActive)
                colIsActive.DisplayIndex = 5
                ' The new row is offered once the grid is bound (the designer leaves it off): Mono's
                ' grid takes a current new row of the unbound grid for a row being added and then
                ' shows the last server as the new row.
                dgvOfflineRecordServer.AllowUserToAddRows = True
                ' Items are cleared before refilling so repeated loads do not duplicate them.
                colIsActive.Items.Clear()

                ' Both branches add three entries at the same positions, English text or the
                ' alternative language text.
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    colIsActive.Items.Add("Not started")
                    colIsActive.Items.Add("Active")
                    colIsActive.Items.Add("Disable")
                Else
                    colIsActive.Items.Add("غیر غابل آرشیو")
                    colIsActive.Items.Add("در حال آرشیو")
                    colIsActive.Items.Add("غیر فعال")
                End If


            ElseIf obj.Length = 1 Then
                RefreshCartables(obj(0))

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Re-enabled after any completion that reaches this point, including one that showed an
        ' error.
        btnDBApply.Enabled = True

        picPleaseWait.Visible = False
        tvUser.Enabled = True
    End Sub

    ''' <summary>
    ''' Each branch identifies the chosen tab by comparing its Text with a known tab page's Text.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMainSetting.SelectedIndexChanged
        Try
            Me.Size = m_NormalSize
        Catch ex As Exception
        End Try
        If tcMainSetting.SelectedTab.Text = tpArchiveServer.Text Then

            ' Users without service-monitoring access get picArchiveServer brought to the front
            ' over the archive tab.
            If m_uc.m_UserInfo.bAccessToServiceMonitoring Then
                picArchiveServer.Visible = False


            Else
                picArchiveServer.BringToFront()

                picArchiveServer.Visible = True
            End If
            ' The archive settings are loaded on first visit, when the path box is still empty.
            If txtArchivePath.Text.Length < 1 Then
                btnRefreshArchive_Click(Me, Nothing)
            End If

        ElseIf tcMainSetting.SelectedTab.Text = tpIconWindow.Text Then

        ElseIf tcMainSetting.SelectedTab.Text = tpSecurity.Text Then
            If tvUser.Nodes.Count = 0 Then Exit Sub
            If m_uc.m_UserInfo.bAccessToCreateUser OrElse m_uc.m_UserInfo.bAccessToCreateUser Then

                ChkAdvanced_CheckedChanged(Me, Nothing)
                If tvUser.SelectedNode Is Nothing Then
                    ' A negative index makes the Nodes indexer throw into the empty Catch, leaving
                    ' no selection.
                    Dim i As Integer = FindActiveUserIndex()
                    Try
                        tvUser.SelectedNode = tvUser.Nodes(i)
                        If i >= 0 Then
                            tvUser_AfterSelect(Me, Nothing)
                        End If
                    Catch ex As Exception

                    End Try
                End If


            End If

        ElseIf tcMainSetting.SelectedTab.Text = tpCallCenter.Text Then
            If Not bwGlobalRefresh.IsBusy Then
                ' Code 3 fills the call-center format grid and the auto-adjust box on completion.
                bwGlobalRefresh.RunWorkerAsync(3)
            End If
        ElseIf tcMainSetting.SelectedTab.Text = tpEnterprise.Text AndAlso dgvOfflineRecordServer.DataSource Is Nothing Then
            ' The enterprise tab loads only while its grid is still unbound.
            btnDBApply_Click(Me, Nothing)
        ElseIf tcMainSetting.SelectedTab.Text = tpCartables.Text Then
            Try

                UcCartables1.dgv.Columns(0).Visible = False
                UcCartables1.dgv.Columns(1).Visible = False
                ' The cartable library's shared m_uc is set to this form's m_uc before
                ' InitCartable runs.
                Norvivex4CartableManagement.clsNorvivex4CartableManagement.m_uc = m_uc

                UcCartables1.InitCartable()

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Shared by ccShift and nudNotSaveAlarm; a non-Nothing ccShift.Tag skips one date update and
    ''' is then cleared.
    ''' </summary>
    Private Sub ccShift_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ccShift.ValueChanged, nudNotSaveAlarm.ValueChanged
        If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
        If ccShift.Tag IsNot Nothing Then
            ccShift.Tag = Nothing
            Exit Sub
        End If

        ' The shift moves one of two equal base times: +90 sets dRecorder to 03:01:30 and leaves
        ' dCC at 03:00:00, while -45 sets dCC to 03:00:45.
        Dim iCCDef As Integer = ccShift.Value
        Dim dtdefr As Date = New Date(2002, 1, 10, 3, 0, 0)
        Dim dtdefc As Date = New Date(2002, 1, 10, 3, 0, 0)
        If iCCDef > 0 Then
            dtdefr = dtdefr.AddSeconds(iCCDef)
        ElseIf iCCDef < 0 Then
            dtdefc = dtdefc.AddSeconds(-iCCDef)
        End If

        ' Both picker Tags are set to "f" before their values change.
        dCC.Tag = "f"
        dRecorder.Tag = "f"
        dCC.Value = dtdefc
        dRecorder.Value = dtdefr
    End Sub

    ''' <summary>
    ''' No argument means e.Argument is Nothing, which gives the full load.
    ''' </summary>
    Private Sub btntvRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btntvRefresh.Click
        Try
            If Not bwGlobalRefresh.IsBusy Then
                bwGlobalRefresh.RunWorkerAsync()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Argument 1 takes the same full-load path as Nothing.
    ''' </summary>
    Private Sub btnRefreshArchive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshArchive.Click
        Try
            If Not bwGlobalRefresh.IsBusy Then

                bwGlobalRefresh.RunWorkerAsync(1)

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
