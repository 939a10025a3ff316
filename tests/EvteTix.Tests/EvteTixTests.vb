Imports EvteTix
Imports NorvivexSecurityManager
Imports Xunit

''' <summary>
''' 023's settings dialog and 008's help form against the SQL stand-in, signed in as the built-in ADMIN (Id 1).
''' </summary>
Public Class EvteTixTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    ''' <summary>
    ''' One fixture serves the whole class through IClassFixture; its Execute is used both for
    ''' statements and for reading back a single value, which the asserts compare.
    ''' </summary>
    Private ReadOnly m_db As clsSqlFixture
    ''' <summary>
    ''' Kept so a test that points the shared connection string elsewhere can put it back in a
    ''' Finally block.
    ''' </summary>
    Private ReadOnly m_sCs As String
    ''' <summary>
    ''' Counts the dialogs reported to the callback given to DialogCloser; a test takes a snapshot
    ''' of it before an action and waits for it to grow, as proof that the action showed a message.
    ''' </summary>
    Private m_iDialogs As Integer
    Private ReadOnly m_Closer As System.Windows.Forms.Timer
    ''' <summary>
    ''' The last form a test opened, kept so Dispose can close it even when an assertion ends the
    ''' test early.
    ''' </summary>
    Private m_Form As Form

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test and resets the
    ''' static connection string that the code under test reads.
    ''' </summary>
    Public Sub New(ByVal db As clsSqlFixture)
        m_db = db
        m_sCs = db.m_sConnectionString
        ' Must be set before any dialog or manager is created, because the library code takes its
        ' connection from this shared static rather than from an argument.
        clsSQLConnection.sConnectionString = m_sCs
        ' The lambda only counts; each dialog the closer reports adds one to m_iDialogs.
        m_Closer = DialogCloser(Sub() m_iDialogs += 1)
    End Sub

    ''' <summary>
    ''' Runs after each test; the closer is disposed first, so no timer tick can fire against a form
    ''' that is being disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_Closer.Dispose()
        If m_Form IsNot Nothing Then m_Form.Dispose()
    End Sub

    ''' <summary>
    ''' The user is always stored with iLevel 3, and the ParamArray is read as object name and
    ''' access level pairs. With ten values, i runs 0, 2, 4, 6, 8 and five rows are stored; a
    ''' trailing odd value is ignored, because the loop stops at Length - 2.
    ''' </summary>
    Private Sub AddUser(ByVal iId As Integer, ByVal sName As String, ByVal sPassword As String, ByVal ParamArray arrObjectLevel() As Object)
        ' The password is stored as the SHA256 hash from clsHSA.ComputeHash, which is why later
        ' checks go through VerifyHash instead of comparing text.
        m_db.Execute("INSERT INTO [User] ([Id], [NickName], [Password], [iLevel]) VALUES (@Id, @Name, @Password, 3)", "@Id", iId, "@Name", sName, "@Password", clsHSA.ComputeHash(sPassword, "SHA256", Nothing))
        For i As Integer = 0 To arrObjectLevel.Length - 2 Step 2
            ' Each pair becomes one security row for the project, with an empty value and object
            ' id 0.
            m_db.Execute("INSERT INTO [tblSecurityObjects] ([iUserId], [chObjectName], [iAccessLevel], [value], [iObjectId], [project]) VALUES (@Id, @Object, @Level, '', 0, 'TelsacontactManager')",
                         "@Id", iId, "@Object", arrObjectLevel(i), "@Level", arrObjectLevel(i + 1))
        Next
    End Sub

    ''' <summary>The dialog as the entry's Init makes it, shown and loaded, on the users page.</summary>
    Private Function OpenSetting() As frmSetting
        ' Built the same way as the dialog opened for user 1, but shown without a modal loop, so
        ' the test can drive it directly.
        Dim m As New clsNorvivexSettingManagement
        m.Init(m_sCs, 1, "")
        Dim f As frmSetting = m.SettingForm
        ' Recorded before Show so Dispose cleans it up whatever happens next.
        m_Form = f
        f.Show()
        ' Show returns before the dialog has filled its tree, so the helper waits until users are
        ' listed and the background worker is idle; a WaitFor that reports False fails the test
        ' here instead of letting later reads see a half-loaded dialog.
        Assert.True(WaitFor(Function() Find(Of TreeView)(f, "tvUser").Nodes.Count > 0 AndAlso Not Busy(f)))
        Return f
    End Function

    ''' <summary>
    ''' Users sit under their creators in the tree, so the name is searched at every level through
    ''' AllNodes. Selecting a node starts loading that user's rights; the final wait needs both the
    ''' name box to show the user and the tree to be enabled again, so callers never read check
    ''' boxes from the previous user.
    ''' </summary>
    Private Sub SelectUser(ByVal f As frmSetting, ByVal sName As String)
        Dim tc As TabControl = Find(Of TabControl)(f, "tcMainSetting")
        tc.SelectedTab = Find(Of TabPage)(f, "tpSecurity")
        Dim tvUser As TreeView = Find(Of TreeView)(f, "tvUser")
        Assert.True(WaitFor(Function() AllNodes(tvUser.Nodes).Any(Function(n) n.Text = sName)))
        tvUser.SelectedNode = AllNodes(tvUser.Nodes).First(Function(n) n.Text = sName)
        Assert.True(WaitFor(Function() Find(Of TextBox)(f, "txtUserName").Text = sName AndAlso tvUser.Enabled))
    End Sub

    ''' <summary>
    ''' Reads the non-public bwGlobalRefresh property by reflection; if the property were renamed,
    ''' GetProperty would return Nothing and the call would throw instead of reporting idle.
    ''' </summary>
    Private Shared Function Busy(ByVal f As frmSetting) As Boolean
        Return CType(GetType(frmSetting).GetProperty("bwGlobalRefresh", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ComponentModel.BackgroundWorker).IsBusy
    End Function

    Private Function Checked(ByVal f As Form, ByVal sName As String) As Boolean
        Return Find(Of CheckBox)(f, sName).Checked
    End Function

    <Fact>
    Public Sub Main_LoadsTheSelectedUsersRightsAndChannelsIntoTheDialog()
        ' Levels are given for five rights objects; the asserts at the end state which boxes these
        ' levels must tick and which they must leave clear.
        AddUser(20, "OPER20", "pw", "RecordsList", 1001, "PhoneBook", 11, "Security", 100000, "ChangePassword", 1, "IconWindow", 2)
        ' A channel the user may not use, on a server whose name has a space and small letters.
        m_db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [IsActive]) VALUES (5, 'rec a', 1)")
        ' The card ties channel 7 to server 5, which gives the channel tree its server, card and
        ' channel levels.
        m_db.Execute("INSERT INTO [OfflineCard] ([CardID], [RecordServerID], [CardNum]) VALUES (6, 5, 1)")
        m_db.Execute("INSERT INTO [OfflineChannel] ([ChannelID], [CardID], [RecordServerID], [ChannelNum], [Name]) VALUES (7, 6, 5, 3, 'ch3')")
        ' The only channel right OPER20 gets is level 0 on channel 7.
        m_db.Execute("INSERT INTO [tblSecurityObjects] ([iUserId], [chObjectName], [iAccessLevel], [iObjectId], [project]) VALUES (20, 'CHANNELID', 0, 7, 'TelsacontactManager')")

        ' Main does not return until its dialog closes, so every check runs inside the timer
        ' handler on the UI thread, and the results are stored here to be asserted after Main
        ' returns.
        Dim seen As New Dictionary(Of String, Boolean)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As frmSetting = Application.OpenForms.OfType(Of frmSetting).FirstOrDefault()
                               ' The timer keeps ticking until Main has created and shown the
                               ' dialog.
                               If f Is Nothing OrElse Not f.Visible Then Exit Sub
                               ' Stopped before the slow work, so later ticks do not run the
                               ' checks a second time.
                               t.Stop()
                               WaitFor(Function() Find(Of TreeView)(f, "tvUser").Nodes.Count > 0 AndAlso Not Busy(f))
                               SelectUser(f, "ADMIN")
                               ' The path Nodes(0).Nodes(0).Nodes(0) follows server, card and
                               ' channel down to the one channel inserted above; for ADMIN it must
                               ' be ticked.
                               seen("admin channel") = Find(Of TreeView)(f, "tv").Nodes(0).Nodes(0).Nodes(0).Checked
                               SelectUser(f, "OPER20")
                               For Each s As String In {"chkRLRead", "chkRLPlay", "chkRLEdit", "chkRLAll", "chkPBRead", "chkPBEdit", "chkPBDelete", "chkSCreate", "chkSRemove", "chkChangePassword", "chkAccessToIconWindows", "chkFullControl"}
                                   seen(s) = Checked(f, s)
                               Next
                               seen("channel") = Find(Of TreeView)(f, "tv").Nodes(0).Nodes(0).Nodes(0).Checked
                               ' Cancel closes the dialog, which lets the blocked Main call
                               ' return.
                               Click(Find(Of Button)(f, "CancelSetting"))
                           End Sub
        t.Start()
        Dim sResult As String = New clsNorvivexSettingManagement().Main(m_sCs, 1, "")
        ' Disposed only after Main returns, because the handler must stay live for the whole modal
        ' run.
        t.Dispose()

        ' A cancelled dialog makes Main return an empty string.
        Assert.Equal("", sResult)
        Assert.True(seen("admin channel"))
        ' The channel carries a level 0 row for OPER20, so its node must come up unticked.
        Assert.False(seen("channel"))
        Assert.True(seen("chkRLRead") AndAlso seen("chkRLPlay") AndAlso seen("chkPBRead") AndAlso seen("chkPBEdit") AndAlso seen("chkSCreate") AndAlso seen("chkChangePassword"))
        Assert.False(seen("chkRLEdit") OrElse seen("chkRLAll") OrElse seen("chkPBDelete") OrElse seen("chkSRemove") OrElse seen("chkAccessToIconWindows") OrElse seen("chkFullControl"))
    End Sub

    <Fact>
    Public Sub RightsGroups_KeepTheirAllBoxAndFullControlInStep()
        Dim f As frmSetting = OpenSetting()
        SelectUser(f, "ADMIN")
        ' A new user starts with every right cleared, including full control.
        Click(Find(Of Button)(f, "btnNewUser"))
        Assert.False(Checked(f, "chkRLRead") OrElse Checked(f, "chkFullControl"))

        Click(Find(Of CheckBox)(f, "chkRLAll"))
        Assert.True(Checked(f, "chkRLRead") AndAlso Checked(f, "chkRLEdit") AndAlso Checked(f, "chkRLDelete") AndAlso Checked(f, "chkRLPlay"))
        ' Any change to the rights enables the save button.
        Assert.True(Find(Of Button)(f, "btnSaveUser").Enabled)
        ' Clearing one member of a group clears the group's All box.
        Click(Find(Of CheckBox)(f, "chkRLEdit"))
        Assert.False(Checked(f, "chkRLAll"))
        ' Read stays while play and delete remain, after a message.
        Dim iDialogs As Integer = m_iDialogs
        ' With play and delete still ticked, clearing read is refused.
        Click(Find(Of CheckBox)(f, "chkRLRead"))
        ' The snapshot taken just before the click proves this particular click showed the
        ' message.
        Assert.True(WaitFor(Function() m_iDialogs > iDialogs))
        Assert.True(Checked(f, "chkRLRead"))

        Click(Find(Of CheckBox)(f, "chkPBAll"))
        Assert.True(Checked(f, "chkPBRead") AndAlso Checked(f, "chkPBEdit") AndAlso Checked(f, "chkPBDelete"))
        ' One member of the security group on its own leaves All clear; once the other member is
        ' ticked as well, All follows.
        Click(Find(Of CheckBox)(f, "chkSCreate"))
        Assert.False(Checked(f, "chkSAll"))
        Click(Find(Of CheckBox)(f, "chkSRemove"))
        Assert.True(Checked(f, "chkSAll"))

        ' Full control ticks the All box of every group and the single boxes such as chkAcSetting.
        Click(Find(Of CheckBox)(f, "chkFullControl"))
        Assert.True(Checked(f, "chkRLAll") AndAlso Checked(f, "chkFaxAll") AndAlso Checked(f, "chkAcSetting"))
        ' Clearing one member clears both the group's All box and full control; ticking it again
        ' restores both.
        Click(Find(Of CheckBox)(f, "chkPBDelete"))
        Assert.False(Checked(f, "chkPBAll") OrElse Checked(f, "chkFullControl"))
        Click(Find(Of CheckBox)(f, "chkPBDelete"))
        Assert.True(Checked(f, "chkPBAll") AndAlso Checked(f, "chkFullControl"))
        ' A single box outside any group still clears full control.
        Click(Find(Of CheckBox)(f, "chkAcSetting"))
        Assert.False(Checked(f, "chkFullControl"))

        ' Save is disabled by hand so that the next click alone has to enable it again.
        Find(Of Button)(f, "btnSaveUser").Enabled = False
        Click(Find(Of CheckBox)(f, "chkWebSetting"))
        Assert.True(Find(Of Button)(f, "btnSaveUser").Enabled)
    End Sub

    <Fact>
    Public Sub NewUser_IsCreatedWithItsRights_AndFoundAgain()
        Dim f As frmSetting = OpenSetting()
        SelectUser(f, "ADMIN")
        Click(Find(Of Button)(f, "btnNewUser"))
        ' Typed in lower case; the stored name and the tree both show it as NEWOP.
        Find(Of TextBox)(f, "txtUserName").Text = "newop"
        Find(Of TextBox)(f, "txtUserPass").Text = "pw1"
        Click(Find(Of CheckBox)(f, "chkRLAll"))
        Click(Find(Of CheckBox)(f, "chkAccessToLog"))
        Click(Find(Of Button)(f, "btnSaveUser"))

        Dim iId As Object = Nothing
        ' Saving may finish after Click returns, so the query is repeated until the row appears,
        ' and the lambda keeps the Id it found.
        Assert.True(WaitFor(Function()
                                iId = m_db.Execute("SELECT [Id] FROM [User] WHERE [NickName] = 'NEWOP'")
                                Return iId IsNot Nothing
                            End Function))
        Assert.True(clsHSA.VerifyHash("pw1", "SHA256", m_db.Execute("SELECT [Password] FROM [User] WHERE [Id] = @Id", "@Id", iId).ToString))
        ' The USERPARENT row points at Id 1, the signed-in ADMIN who created the user.
        Assert.Equal(1, CInt(m_db.Execute("SELECT [iObjectId] FROM [tblSecurityObjects] WHERE [iUserId] = @Id AND [chObjectName] = 'USERPARENT'", "@Id", iId)))

        ' Found again under its creator, with the rights it was given.
        Dim tvUser As TreeView = Find(Of TreeView)(f, "tvUser")
        ' The tree is rebuilt after the save, and the new user must sit directly under ADMIN.
        Assert.True(WaitFor(Function() AllNodes(tvUser.Nodes).Any(Function(n) n.Text = "NEWOP" AndAlso n.Parent IsNot Nothing AndAlso n.Parent.Text = "ADMIN")))
        SelectUser(f, "NEWOP")
        Assert.True(Checked(f, "chkRLAll") AndAlso Checked(f, "chkAccessToLog"))
        Assert.False(Checked(f, "chkPBRead") OrElse Checked(f, "chkFullControl"))
    End Sub

    <Fact>
    Public Sub AdministratorSaved_WithFullControl_StaysAdministrator()
        ' No pairs are given, so BOSS40 has no security rows; full control has to come from iLevel
        ' 2 alone.
        AddUser(40, "BOSS40", "pw")
        m_db.Execute("UPDATE [User] SET [iLevel] = 2 WHERE [Id] = 40")
        Dim f As frmSetting = OpenSetting()
        SelectUser(f, "BOSS40")
        Assert.True(Checked(f, "chkFullControl"))
        Click(Find(Of Button)(f, "btnSaveUser"))
        ' Saving with full control ticked must keep level 2 and not set the regular level 3 that
        ' AddUser uses.
        Assert.Equal(2, CInt(m_db.Execute("SELECT [iLevel] FROM [User] WHERE [Id] = 40")))
    End Sub

    <Fact>
    Public Sub UserSaved_WhileTheDatabaseCannotBeReached_ShowsTheErrorAndKeepsSaveEnabled()
        AddUser(35, "OPER35", "pw", "Security", 0)
        Dim f As frmSetting = OpenSetting()
        SelectUser(f, "OPER35")
        ' A change is made first so that the save button is enabled.
        Click(Find(Of CheckBox)(f, "chkWebSetting"))
        Dim iDialogs As Integer = m_iDialogs
        ' A catalog that does not exist, with a one second timeout, makes the save fail quickly;
        ' this relies on the fixture's connection string containing NorvivexCo, because otherwise
        ' Replace changes nothing.
        clsSQLConnection.sConnectionString = m_sCs.Replace("NorvivexCo", "NoSuchCatalog") & ";Connect Timeout=1"
        Try
            Click(Find(Of Button)(f, "btnSaveUser"))
        Finally
            ' Restored in Finally, so Dispose and the asserts below work against the real database
            ' even if Click throws.
            clsSQLConnection.sConnectionString = m_sCs
        End Try
        Assert.True(m_iDialogs > iDialogs)
        ' After the failed save, the button stays enabled so the user can try again.
        Assert.True(Find(Of Button)(f, "btnSaveUser").Enabled)
    End Sub

    <Fact>
    Public Sub UserIsRenamedAndItsPasswordChanged()
        AddUser(30, "RENAMEME", "old", "Security", 0)
        Dim f As frmSetting = OpenSetting()
        SelectUser(f, "RENAMEME")
        ' Lower case in, upper case stored, just as for new users.
        Find(Of TextBox)(f, "txtUserName").Text = "renamed"
        Find(Of TextBox)(f, "txtUserPass").Text = "newpw"
        Click(Find(Of Button)(f, "btnSaveUser"))
        Assert.True(WaitFor(Function() AllNodes(Find(Of TreeView)(f, "tvUser").Nodes).Any(Function(n) n.Text = "RENAMED")))
        Assert.Equal("RENAMED", m_db.Execute("SELECT [NickName] FROM [User] WHERE [Id] = 30"))
        Assert.True(clsHSA.VerifyHash("newpw", "SHA256", m_db.Execute("SELECT [Password] FROM [User] WHERE [Id] = 30").ToString))

        ' The user's own change asks for the old password; another's needs the right to create users.
        Dim sc As New clsSecurityManager
        ' The manager acts as user 30, whose only right is Security at level 0.
        sc.InitUsers(30)
        ' A wrong old password is refused and the stored hash stays unchanged, which the next call
        ' proves by succeeding with newpw.
        Assert.False(sc.ChangePass("old", "x"))
        Assert.True(sc.ChangePass("newpw", "third"))
        Assert.True(clsHSA.VerifyHash("third", "SHA256", m_db.Execute("SELECT [Password] FROM [User] WHERE [Id] = 30").ToString))
        ' ADMIN's password cannot be changed by user 30.
        Assert.False(sc.AdminChangePass("ADMIN", "y"))
    End Sub

    <Fact>
    Public Sub ClientAndArchiveSettings_AreSavedOnOk_AndReloaded()
        Dim f As frmSetting = OpenSetting()
        ' Loading applies the stored (here default) auto-run: the value is in the current user's Run key.
        Const sRunKey As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        ' GetValue returns the default Nothing when the value is missing, so NotNull proves the
        ' value exists.
        Assert.NotNull(Microsoft.Win32.Registry.GetValue(sRunKey, "NorvivexContactManager", Nothing))
        Click(Find(Of RadioButton)(f, "rbEnglish"))
        ' Nothing is stored until OK; these are plain control changes.
        Find(Of CheckBox)(f, "chkAutoRun").Checked = False
        Find(Of CheckBox)(f, "chkDecodeFSK").Checked = False
        Find(Of TextBox)(f, "txtArchivePath").Text = "/srv/arch"
        Click(Find(Of Button)(f, "OkButton"))
        ' OK hides the dialog once it has saved, so the test waits on Visible.
        Assert.True(WaitFor(Function() Not f.Visible))
        ' Clearing auto-run removes the Run value again.
        Assert.Null(Microsoft.Win32.Registry.GetValue(sRunKey, "NorvivexContactManager", Nothing))

        Dim db As New NorvivexCoDataBaseManagement.clstblClientSetting
        Dim sErr As String = ""
        ' Load reports success as its result and puts any error text in sErr.
        Assert.True(db.Load(1, sErr))
        Assert.Equal("English", db.iLanguage)
        Assert.False(db.bDecodeFsk)
        Dim archive As New MSITelsaCoDBMng.clsArchiveSetting(m_sCs)
        ' ReadSetting has to run before GetArchivePath returns the stored path.
        archive.ReadSetting()
        Assert.Equal("/srv/arch", archive.GetArchivePath())
    End Sub

    <Fact>
    Public Sub SchedulerRow_IsAddedChangedAndDeleted()
        Dim f As frmSetting = OpenSetting()
        Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpArchiveServer")
        Find(Of TabControl)(f, "tcArchiveServer").SelectedTab = Find(Of TabPage)(f, "tbScheduler")
        ' The archive page reloads the archive settings first; the scheduler waits for that.
        Assert.True(WaitFor(Function() Not Busy(f)))
        ' The first service in the list is the one whose rows the checks below find under
        ' iServiceid 1.
        Find(Of ComboBox)(f, "cmbOfflineService").SelectedIndex = 0
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgvOfflineServiceSchedluer")
        ' Picking a service loads its schedule in the background; the grid has data only when the
        ' worker has finished.
        Assert.True(WaitFor(Function() dgv.DataSource IsNot Nothing AndAlso Not Busy(f)))

        ' New clears the editor and Add stores it; with no week days changed, the row stores
        ' 1111111.
        Click(Find(Of Button)(f, "btnSchedulerNew"))
        Find(Of TextBox)(f, "txtSchedulerDescription").Text = "nightly"
        Click(Find(Of Button)(f, "btnAddSchedule"))
        Assert.True(WaitFor(Function() dgv.Rows.Count = 1 AndAlso Not Busy(f)))
        Assert.Equal("1111111", m_db.Execute("SELECT [iWeekDay] FROM [OfflineServiceScheduler] WHERE [iServiceid] = 1 AND [chDes] = 'nightly'"))

        ' Selecting a row enables Remove and loads the row into the editor, so the same Add button
        ' now updates that row.
        dgv.Rows(0).Selected = True
        Assert.True(WaitFor(Function() Find(Of Button)(f, "btnSchedulerRemove").Enabled))
        Find(Of TextBox)(f, "txtSchedulerDescription").Text = "weekly"
        Click(Find(Of Button)(f, "btnAddSchedule"))
        ' The query has no WHERE and reads the first row's description, which must now be weekly;
        ' the grid's single row below shows no second row was added.
        Assert.True(WaitFor(Function() "weekly".Equals(m_db.Execute("SELECT [chDes] FROM [OfflineServiceScheduler]"))))

        ' The grid reloads after the update, so the row is selected again before Remove.
        Assert.True(WaitFor(Function() dgv.Rows.Count = 1 AndAlso Not Busy(f)))
        dgv.Rows(0).Selected = True
        Assert.True(WaitFor(Function() Find(Of Button)(f, "btnSchedulerRemove").Enabled))
        Click(Find(Of Button)(f, "btnSchedulerRemove"))
        Assert.True(WaitFor(Function() CInt(m_db.Execute("SELECT COUNT(*) FROM [OfflineServiceScheduler]")) = 0))
    End Sub

    <Fact>
    Public Sub RecorderServers_AreAllShown_TakeAClickAndAnEdit_KeepTheirState_AndRowsTypedOnTheNewRowLine()
        ' The three servers carry states 1, 2 and 0, so the count below proves that every state is
        ' listed.
        m_db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [ServerIP], [IsActive]) VALUES (51, 'RA', '127.0.0.1', 1), (52, 'RB', '127.0.0.1', 2), (53, 'RC', '127.0.0.1', 0)")
        Dim f As frmSetting = OpenSetting()
        Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpEnterprise")
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgvOfflineRecordServer")
        Assert.True(WaitFor(Function() dgv.DataSource IsNot Nothing AndAlso Not Busy(f)))
        Dim servers As List(Of DataGridViewRow) = dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
        Assert.Equal(CInt(m_db.Execute("SELECT COUNT(*) FROM [OfflineRecordServers]")), servers.Count)
        ' The grid ends in the new-row line, which is not a stored server and is left out of the
        ' count above.
        Assert.True(dgv.Rows(dgv.Rows.Count - 1).IsNewRow)
        Dim rc As DataGridViewRow = servers.First(Function(r) r.Cells("ServerName").Value.ToString = "RC")

        ' A click on the server's name, as the mouse gives it, then a new name typed.
        Dim cell As Rectangle = dgv.GetCellDisplayRectangle(dgv.Columns("ServerName").Index, rc.Index, False)
        ' The point is the middle of the name cell, in grid client coordinates.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        For Each sEvent As String In {"OnMouseDown", "OnMouseUp"}
            ' The protected handlers are reached by reflection because the test has no real mouse;
            ' the events are the same ones the grid gets from a click.
            GetType(DataGridView).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {e})
        Next
        Assert.Same(rc.Cells("ServerName"), dgv.CurrentCell)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = "RC2"
        ' Ending the edit stores the new name at once, with no save button.
        dgv.EndEdit()
        Assert.Equal("RC2", m_db.Execute("SELECT [ServerName] FROM [OfflineRecordServers] WHERE [ServerID] = 53"))
        ' A rename leaves the stored state as it was.
        Assert.Equal(0, CInt(m_db.Execute("SELECT [IsActive] FROM [OfflineRecordServers] WHERE [ServerID] = 53")))

        ' A state picked is stored.
        dgv.CurrentCell = rc.Cells("colIsActive")
        dgv.BeginEdit(True)
        ' The list's index 2 is stored as IsActive 2.
        CType(dgv.EditingControl, ComboBox).SelectedIndex = 2
        dgv.EndEdit()
        Assert.Equal(2, CInt(m_db.Execute("SELECT [IsActive] FROM [OfflineRecordServers] WHERE [ServerID] = 53")))

        ' The last server's name ended with Return moves the cell onto the new-row line, which stores nothing; two servers
        ' typed there are stored once each.
        Dim iServers As Integer = CInt(m_db.Execute("SELECT COUNT(*) FROM [OfflineRecordServers]"))
        ' ID of the last stored server, the row just above the new-row line.
        Dim iLast As Integer = CInt(dgv.Rows(dgv.NewRowIndex - 1).Cells("ServerID").Value)
        ClickCell(dgv, dgv.NewRowIndex - 1, "ServerName")
        TypeText(dgv, "RZ")
        PressKey(dgv, Keys.Return)
        ' The first row gets ServerID 72 and Return; the second gets ServerID 73, then Tab into
        ' the next column for RX, then Return; a last click on the new line commits it.
        TypeTwoRows(dgv, "ServerID", "72", "ServerID", "73", "RX")
        Assert.Equal("RZ", m_db.Execute("SELECT [ServerName] FROM [OfflineRecordServers] WHERE [ServerID] = @Id", "@Id", iLast))
        ' Exactly one row with ID 72 shows that the row was not stored twice.
        Assert.Equal(1, CInt(m_db.Execute("SELECT COUNT(*) FROM [OfflineRecordServers] WHERE [ServerID] = 72")))
        Assert.Equal("RX", m_db.Execute("SELECT [ServerName] FROM [OfflineRecordServers] WHERE [ServerID] = 73"))
        ' Two more rows and no third prove that Return onto the new-row line stored nothing.
        Assert.Equal(iServers + 2, CInt(m_db.Execute("SELECT COUNT(*) FROM [OfflineRecordServers]")))
    End Sub

    <Fact>
    Public Sub RecorderServer_DeletedInTheGrid_AfterAnotherStationDeletedIt_RaisesNoError()
        m_db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [ServerIP], [IsActive]) VALUES (61, 'RGONE', '127.0.0.1', 1)")
        Dim f As frmSetting = OpenSetting()
        Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpEnterprise")
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgvOfflineRecordServer")
        Assert.True(WaitFor(Function() dgv.DataSource IsNot Nothing AndAlso Not Busy(f)))
        ' Removed behind the grid's back, while the grid still shows the row.
        m_db.Execute("DELETE FROM [OfflineRecordServers] WHERE [ServerID] = 61")
        Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) Not r.IsNewRow AndAlso r.Cells("ServerName").Value.ToString = "RGONE")
        dgv.CurrentCell = row.Cells("ServerName")
        ' Current and selected, so the Delete key acts on this row.
        row.Selected = True
        ' Mono's Delete key takes the row out of the table but raises no UserDeletedRow; it is raised here as the framework
        ' raises it after the key.
        Dim Invoke As Action(Of String, Object) = Sub(sMethod, arg) GetType(DataGridView).GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {arg})
        Invoke("ProcessDataGridViewKey", New KeyEventArgs(Keys.Delete))
        ' Any exception from the dialog's handler comes out of Invoke as a
        ' TargetInvocationException and fails the test.
        Invoke("OnUserDeletedRow", New DataGridViewRowEventArgs(row))
        Assert.False(dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) Not r.IsNewRow AndAlso r.Cells("ServerName").Value.ToString = "RGONE"))
    End Sub

    <Fact>
    Public Sub RecorderServers_AStatePickedFirstOnTheNewRowLine_OfAGridScrolledRight()
        Dim f As frmSetting = OpenSetting()
        Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpEnterprise")
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgvOfflineRecordServer")
        Assert.True(WaitFor(Function() dgv.DataSource IsNot Nothing AndAlso Not Busy(f)))

        ' The bar's right arrow clicked until the state column stands whole in the grid, as a user reaches it.
        Dim bar As ScrollBar = GetType(DataGridView).GetProperty("HorizontalScrollBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dgv)
        Dim ScrollTo As Action(Of Integer) = Sub(iValue)
                                                 bar.Value = iValue
                                                 ' Setting Value alone does not move the grid;
                                                 ' raising OnScroll as a small increment does.
                                                 GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ScrollEventArgs(ScrollEventType.SmallIncrement, iValue)})
                                             End Sub
        ' Steps one SmallChange at a time until the state cell's right edge fits in the client
        ' area; setting Value beyond the bar's Maximum would throw, so the column has to fit
        ' before that.
        While dgv.GetCellDisplayRectangle(dgv.Columns("colIsActive").Index, dgv.NewRowIndex, False).Right > dgv.ClientSize.Width
            ScrollTo(bar.Value + bar.SmallChange)
        End While
        Dim iOffset As Integer = dgv.HorizontalScrollingOffset
        ' A width of 0 means the first column has scrolled fully out of view.
        Assert.Equal(0, dgv.GetCellDisplayRectangle(0, dgv.NewRowIndex, False).Width)

        ' A click on the state cell of the new-row line makes it current, the next (its arrow) adds the row: the list opens
        ' under the cell, and the grid stands still.
        Dim iRow As Integer = dgv.NewRowIndex
        ClickCell(dgv, iRow, "colIsActive")
        ClickCell(dgv, iRow, "colIsActive")
        ' The second click opens the list without scrolling the grid back.
        Assert.Equal(iOffset, dgv.HorizontalScrollingOffset)
        Dim cell As Rectangle = dgv.GetCellDisplayRectangle(dgv.Columns("colIsActive").Index, iRow, False)
        ' The editing box must lie inside the state cell, not where the cell stood before
        ' scrolling.
        Assert.True(cell.Contains(dgv.EditingControl.Bounds))
        CType(dgv.EditingControl, ComboBox).SelectedIndex = 2

        ' Scrolled back (the list's box goes with its cell), the name typed in the added row.
        ScrollTo(0)
        ' After scrolling back, the box has moved with its cell.
        Assert.Equal(dgv.GetCellDisplayRectangle(dgv.Columns("colIsActive").Index, iRow, False).Location, dgv.EditingControl.Location)
        ClickCell(dgv, iRow, "ServerName")
        TypeText(dgv, "RW")
        ' Return stores the new row, with the state picked earlier.
        PressKey(dgv, Keys.Return)
        Assert.Equal(2, CInt(m_db.Execute("SELECT [IsActive] FROM [OfflineRecordServers] WHERE [ServerName] = 'RW'")))
    End Sub

    <Fact>
    Public Sub PhysicalLayerPage_ShowsTheStoredLinks_AndSavesAChangedOne()
        ' A TCP link of 002 as 004 stores it; the page finds it through the stored connection (011).
        Dim sId As String = Guid.NewGuid().ToString()
        Call New MSITelsaCoDBMng.clsCallCenterPhysicalLayer(m_sCs).IfExistUpdateElseInsert(sId, "TcpIp", "127.0.0.1", Environment.MachineName)
        Dim gs As New MSITelsaCoDBMng.clsGeneralSetting(m_sCs)
        gs.NewIntSetting("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", 1, sId, 1)
        ' The setting holding 2300 is the one the page shows in the port box and the one read back
        ' after saving.
        gs.NewIntSetting("8550bf24-628a-424e-b763-570ff662b617", 2300, sId, 1)
        gs.IfExistUpdateElseInsertStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", "PCCSMDR", sId, 1)

        Dim f As frmSetting = OpenSetting()
        Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpCallCenter")
        Find(Of TabControl)(f, "tcCC").SelectedTab = Find(Of TabPage)(f, "tbPhysicalLayerSetting")
        ' Several controls may carry this name, so the wait needs a visible one showing 2300.
        Assert.True(WaitFor(Function() f.Controls.Find("txtBoxPort", True).Any(Function(c) c.Visible AndAlso c.Text = "2300") AndAlso Not Busy(f)))
        Find(Of TextBox)(f, "txtBoxPort").Text = "2400"
        Dim iDialogs As Integer = m_iDialogs
        Click(Find(Of Button)(f, "btnSave"))
        ' Saving shows a message; the wait on the counter also makes sure the save has finished
        ' before the query.
        Assert.True(WaitFor(Function() m_iDialogs > iDialogs))
        ' The new port is stored under the same setting id and the link's Guid as pointer.
        Assert.Equal(2400, CInt(m_db.Execute("SELECT [IntValue] FROM [GeneralSetting] WHERE [SettingId] = '8550bf24-628a-424e-b763-570ff662b617' AND [Pointer] = @Id", "@Id", sId)))
    End Sub

    <Fact>
    Public Sub Main_OpensTheDialog_WhenTheStoredConnectionFails()
        Dim store As New ZendeZa.clsXmlSearch()
        ' The stored last connection now names a catalog that does not exist.
        store.SetLastConnectionString(m_sCs.Replace("NorvivexCo", "NoSuchCatalog"), "")
        Dim bPageShown As Boolean
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As frmSetting = Application.OpenForms.OfType(Of frmSetting).FirstOrDefault()
                               If f Is Nothing OrElse Not f.Visible Then Exit Sub
                               t.Stop()
                               Find(Of TabControl)(f, "tcMainSetting").SelectedTab = Find(Of TabPage)(f, "tpCallCenter")
                               Find(Of TabControl)(f, "tcCC").SelectedTab = Find(Of TabPage)(f, "tbPhysicalLayerSetting")
                               ' The physical layer page must still build its controls even though
                               ' the stored connection fails.
                               bPageShown = WaitFor(Function() Find(Of TabControl)(f, "tcTcp").Visible)
                               Click(Find(Of Button)(f, "CancelSetting"))
                           End Sub
        t.Start()
        Try
            Assert.Equal("", New clsNorvivexSettingManagement().Main(m_sCs, 1, ""))
            Assert.True(bPageShown)
        Finally
            t.Dispose()
            ' Restored in Finally so later tests read a working stored connection.
            store.SetLastConnectionString(m_sCs, "")
        End Try
    End Sub

    <Fact>
    Public Sub Help_ShowsTheRecordServers_GreenWhenOnTheNetwork()
        m_db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [ServerIP], [IsActive]) VALUES (40, 'RECON', '127.0.0.1', 1)")
        m_db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [ServerIP], [IsActive]) VALUES (41, 'RECOFF', '127.0.0.1', 2)")
        ' A unique folder per run, so runs do not see each other's share folders.
        Dim sShares As String = IO.Path.Combine(IO.Path.GetTempPath(), "EvteTix.Tests.shares." & Guid.NewGuid().ToString("N"))
        ' Only RECON gets a folder under the share root, and that folder is what makes it show
        ' green.
        IO.Directory.CreateDirectory(IO.Path.Combine(sShares, "RECON"))
        MSIAuthentication.clsAuthentication.ShareRoot = sShares
        Try
            Dim f As New WelveTor.frmHelp("RECON", m_sCs, 1)
            m_Form = f
            f.Show()
            ' Re-queried on each call, because the server labels are added after the form has
            ' loaded.
            Dim lbls As Func(Of List(Of Label)) = Function() f.Controls.Find("pnlFarsi", True)(0).Controls.OfType(Of Label).Where(Function(l) l.Name.StartsWith("lblServer")).ToList()
            Assert.True(WaitFor(Function() lbls().Any(Function(l) l.Text.StartsWith("RECON") AndAlso l.ForeColor = Color.Green)))
            ' RECOFF, stored with IsActive 2, gets no label at all.
            Assert.False(lbls().Any(Function(l) l.Text.StartsWith("RECOFF")))
            Assert.True(f.KeyPreview)
        Finally
            ' Removed recursively even when an assertion fails.
            IO.Directory.Delete(sShares, True)
        End Try
    End Sub

    <Fact>
    Public Sub Help_DrawsTheLegendsSampleNumbers_TheFaxOnesUnderlined()
        Dim f As New WelveTor.frmHelp("", m_sCs, 1)
        m_Form = f
        f.Show()
        ' For each row inside a sample's border, how many of its 112 pixels are dark.
        Dim rows As Func(Of String, IEnumerable(Of Integer)) =
            Function(sName)
                Dim lbl As Label = Find(Of Label)(f, sName)
                Dim bmp As New Bitmap(lbl.Width, lbl.Height)
                lbl.DrawToBitmap(bmp, New Rectangle(0, 0, lbl.Width, lbl.Height))
                ' Both ranges skip the one pixel border; for a label 114 pixels wide, x runs from
                ' 1 to 112, so 112 means a fully dark row such as an underline.
                Return Enumerable.Range(1, lbl.Height - 2).Select(Function(y) Enumerable.Range(1, lbl.Width - 2).Count(Function(x) bmp.GetPixel(x, y).GetBrightness() < 0.4)).ToList()
            End Function
        For Each sName As String In {"Label6", "Label7", "Label8", "Label27"}
            ' Some partly dark rows show digits were drawn; no fully dark row means no underline.
            Assert.Contains(rows(sName), Function(n) n > 0 AndAlso n < 112)
            Assert.DoesNotContain(rows(sName), Function(n) n = 112)
        Next
        ' The fax samples' line goes just under their digits.
        For Each sName As String In {"Label28", "Label30"}
            Dim n As List(Of Integer) = rows(sName).ToList()
            ' IndexOf finds the first fully dark row and the row above it must be partly dark; if
            ' there is no such row, IndexOf gives -1 and n(-2) throws, which also fails the test.
            Assert.InRange(n(n.IndexOf(112) - 1), 1, 111)
        Next
    End Sub
End Class
