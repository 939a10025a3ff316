Imports ObvaLio
Imports Xunit

''' <summary>
''' 027's file info dialog against the SQL stand-in, signed in as the built-in ADMIN (Id 1).
''' </summary>
Public Class ObvaLioTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    ''' <summary>
    ''' One fixture, and so one server, serves every test of the class, so each test reseeds the
    ''' tables in the constructor.
    ''' </summary>
    Private ReadOnly m_db As clsSqlFixture
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own clsObvaLio
    ''' and form.
    ''' </summary>
    Private ReadOnly m_Obva As New clsObvaLio

    Public Sub New(ByVal db As clsSqlFixture)
        m_db = db
        ' Seed clears and refills the call tables and writes the recordings, so no test depends on
        ' what an earlier one left.
        Seed(db)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Obva.FileInfoForm.Dispose()
        ' The share root is deleted here and written again by the next test's Seed.
        RemoveRecordings()
    End Sub

    Private Function Open(ByVal sCallId As String, Optional ByVal sMode As String = "") As frmFileInfo
        ' The last argument is the call ID, then the table name, then an optional mode suffix such
        ' as "|PLAY".
        m_Obva.Init(m_db.m_sConnectionString, 1, "", sCallId & "|OfflineCallInfo" & sMode)
        m_Obva.FileInfoForm.Show()
        Return m_Obva.FileInfoForm
    End Function

    Private Shared Function Text(ByVal f As Form, ByVal sName As String) As String
        Return Find(Of Control)(f, sName).Text
    End Function

    Private Shared Sub ShowTab(ByVal f As Form, ByVal sTab As String)
        ' A control on an unselected tab reports Visible as False, so tabs are selected before any
        ' Visible check; DoEvents lets the switch finish first.
        Find(Of TabControl)(f, "tcMain").SelectedTab = Find(Of TabPage)(f, sTab)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Main_ShowsTheCallsFieldsAndTheFaxPanelOfAFax()
        ' A fax as 030 writes it: IsFax 1, the FaxID of an OfflineFax row with its pages and no description.
        m_db.Execute("UPDATE [OfflineCallInfo] SET [IsFax] = 1, [FaxID] = '0a1b2c3d-4e5f-4a6b-8c7d-9e0f1a2b3c4d' WHERE [CallID] = @id", "@id", CALL_A)
        m_db.Execute("INSERT INTO [OfflineFax] ([FaxID], [Result], [PageNo]) VALUES ('0a1b2c3d-4e5f-4a6b-8c7d-9e0f1a2b3c4d', 2, 3)")
        Dim seen As New Dictionary(Of String, Object)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        ' The test relies on Main pumping messages while the form is open, so the reads run in
        ' this tick and Close lets Main return.
        AddHandler t.Tick, Sub()
                               Dim f As frmFileInfo = m_Obva.FileInfoForm
                               ' Until the form is shown the tick does nothing; Stop comes first
                               ' so a later tick cannot repeat the reads.
                               If Not f.Visible Then Exit Sub
                               t.Stop()
                               For Each s As String In {"lblservername", "lblChannelName", "lblCid", "lblDuration", "lblSaveTime", "lblPSaveDate", "lblSavePath", "lblFileFormat", "lblPageNo"}
                                   seen(s) = Text(f, s)
                               Next
                               ShowTab(f, "tbAdvanced")
                               seen("fax") = Find(Of Control)(f, "tblFaxPropeties").Visible
                               seen("not fax") = Find(Of Control)(f, "lblNotFax").Visible
                               f.Close()
                           End Sub
        t.Start()
        m_Obva.Main(m_db.m_sConnectionString, 1, "", CALL_A & "|OfflineCallInfo")
        t.Dispose()

        ' Traced from Seed: Duration 60 gives "00:01:00", StartSaveTime 103020 gives "10:30:20",
        ' the Persian date 14031012 gives "1403/10/12", the path is OfflinePath plus FileName "a"
        ' plus ".WAV", and PageNo 3 comes from the OfflineFax row.
        Assert.Equal({"SRV", "Front desk", "09121234567", "00:01:00", "10:30:20", "1403/10/12", "D:\Record\SRV\card1channel3\a.WAV", "wav Alaw 8000HZ Sterio", "3"},
                     {"lblservername", "lblChannelName", "lblCid", "lblDuration", "lblSaveTime", "lblPSaveDate", "lblSavePath", "lblFileFormat", "lblPageNo"}.Select(Function(s) seen(s)))
        Assert.True(seen("fax"))
        Assert.False(seen("not fax"))

        ' A call that is no fax (IsFax 0) shows the not-fax label instead.
        Dim f2 As frmFileInfo = Open(CALL_B)
        ShowTab(f2, "tbAdvanced")
        Assert.True(Find(Of Control)(f2, "lblNotFax").Visible)
        Assert.False(Find(Of Control)(f2, "tblFaxPropeties").Visible)
    End Sub

    <Fact>
    Public Sub Contact_AddedAndEditedIsLinkedToTheCallAndEveryCallWithItsNumber()
        Dim updates As New List(Of String)
        ' Records every OnContactUpdate raise as "call|id|name" so the order and content of both
        ' saves can be compared.
        AddHandler m_Obva.OnContactUpdate, Sub(sCallId, iPhoneBookId, sName) updates.Add(sCallId & "|" & iPhoneBookId & "|" & sName)
        Dim f As frmFileInfo = Open(CALL_A)
        ShowTab(f, "tbContactInfo")
        ' The new-contact fields start out with the call's caller ID.
        Assert.Equal("09121234567", Text(f, "txtt1"))
        Find(Of TextBox)(f, "txtchName").Text = "Sara"
        Find(Of TextBox)(f, "txtchpfName").Text = "Ahmadi"
        ' Each btnEdit click is answered with OK; the first click adds the contact and the second
        ' edits it, and any further box would get No.
        Using New clsAnswerer(DialogResult.OK, DialogResult.OK)
            Click(Find(Of Button)(f, "btnEdit"))
            Find(Of TextBox)(f, "txtchName").Text = "Sarah"
            Click(Find(Of Button)(f, "btnEdit"))
        End Using

        Dim iId As Integer = m_db.Execute("SELECT [iId] FROM [tblIMS_CompanyPerson] WHERE [chName] = 'Sarah'")
        ' The name is stored as family then given name, so "Sara" and "Ahmadi" become "Ahmadi
        ' Sara".
        Assert.Equal({CALL_A & "|" & iId & "|Ahmadi Sara", CALL_A & "|" & iId & "|Ahmadi Sarah"}, updates)
        ' CALL_B shares CALL_A's caller ID 09121234567, so the contact is linked to both calls.
        For Each sCall As String In {CALL_A, CALL_B}
            Assert.Equal(iId & "|Ahmadi Sarah", m_db.Execute("SELECT ltrim(str([PhoneBookID])) + '|' + [PhoneBookName] FROM [OfflineCallInfo] WHERE [CallID] = @id", "@id", sCall))
        Next
        ' CALL_C has an empty caller ID, so its PhoneBookID stays NULL.
        Assert.IsType(Of DBNull)(m_db.Execute("SELECT [PhoneBookID] FROM [OfflineCallInfo] WHERE [CallID] = @id", "@id", CALL_C))

        ' The other call of the number shows the contact, ready to edit.
        f = Open(CALL_B)
        ' The leading ampersand is the button's mnemonic marker.
        Assert.Equal({"Sarah", "Ahmadi", "&Edit it"}, {Text(f, "txtchName"), Text(f, "txtchpfName"), Text(f, "btnEdit")})
    End Sub

    <Fact>
    Public Sub Contact_EditKeepsItsPostalCodeCityAndJobCodesAndTakesNullColumns()
        m_db.Execute("INSERT INTO [tblIMS_CompanyPerson] ([iId], [bC], [chName], [iUserId], [bDelete]) VALUES (1, 0, 'ADMIN', 1, 0)")
        ' The family-name column is left NULL, which the form must show as an empty box.
        m_db.Execute("INSERT INTO [tblIMS_CompanyPerson] ([iId], [bC], [chName], [iCId], [iCType], [iCityCd], [iCJobGroupCd], [iPJobTitleCd], [chPostalCode], [chTel1], [iDate], [iUserId], [bDelete]) " &
                     "VALUES (5, 0, 'Reza', 0, 0, 3, 4, 6, '1234', '09121234567', 14031012, 1, 0)")
        m_db.Execute("UPDATE [OfflineCallInfo] SET [PhoneBookID] = 5 WHERE [CallID] = @id", "@id", CALL_A)
        Dim f As frmFileInfo = Open(CALL_A)
        Assert.Equal({"Reza", "", "1234", "&Edit it"}, {Text(f, "txtchName"), Text(f, "txtchpfName"), Text(f, "txtchPostalcode"), Text(f, "btnEdit")})
        Using New clsAnswerer(DialogResult.OK)
            Click(Find(Of Button)(f, "btnEdit"))
        End Using
        ' After the edit, the postal code 1234 and the codes 3, 4 and 6 must still be on row 5.
        Assert.Equal("1234|3|4|6", m_db.Execute("SELECT [chPostalCode] + '|' + ltrim(str([iCityCd])) + '|' + ltrim(str([iCJobGroupCd])) + '|' + ltrim(str([iPJobTitleCd])) FROM [tblIMS_CompanyPerson] WHERE [iId] = 5"))
    End Sub

    <Fact>
    Public Sub CompanyList_RefreshListsTheCompaniesThatStand()
        ' Only row 10 is a company (bC 1) that is not deleted, so "Acme" is the only name the list
        ' should show.
        m_db.Execute("INSERT INTO [tblIMS_CompanyPerson] ([iId], [bC], [chName], [bDelete]) VALUES (10, 1, 'Acme', 0), (11, 1, 'Gone', 1), (12, 0, 'Ali', 0)")
        Dim f As frmFileInfo = Open(CALL_A)
        Click(Find(Of Button)(f, "btnRefreshCompanies"))
        Dim cmb As ComboBox = Find(Of ComboBox)(f, "cmbCompanies")
        ' The test waits until the list is filled and the button is enabled again before reading
        ' the items.
        Assert.True(WaitFor(Function() cmb.Items.Count > 0 AndAlso Find(Of Button)(f, "btnRefreshCompanies").Enabled))
        Assert.Equal({"Acme"}, cmb.Items.Cast(Of Object).Select(Function(o) o.ToString))
        ' cmbCompanyids holds the IDs in the same order as the names, so index 0 carries Acme's
        ' 10.
        Assert.Equal(10, CInt(Find(Of ComboBox)(f, "cmbCompanyids").Items(0)))
    End Sub

    <Fact>
    Public Sub PlayedLog_ListsAPlayOfTheCall()
        ' The "|PLAY" mode makes the form open on its played-logs tab.
        Dim f As frmFileInfo = Open(CALL_A, "|PLAY")
        Assert.Same(Find(Of TabPage)(f, "tbPlayedLogs"), Find(Of TabControl)(f, "tcMain").SelectedTab)
        Assert.True(New clsPlayedLog().AddPlayedLogs(CALL_A, False, enmCallInfoActionType.Play, ""))
        ' The list is reloaded after the log row is added, so the grid shows that row.
        f.UpdatePlayedlogs(True, True, "")
        Dim dt As DataTable = Find(Of DataGridView)(f, "dgvPlayedLogs").DataSource
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("ADMIN: Contact Manager", dt.Rows(0)("UserName"))
        ' Adding the play log also marks the call as played.
        Assert.Equal(True, m_db.Execute("SELECT [Played] FROM [OfflineCallInfo] WHERE [CallID] = @id", "@id", CALL_A))
    End Sub

    <Fact>
    Public Sub Rename_RenamesTheUsersPersonnelRow()
        m_db.Execute("INSERT INTO [User] ([Id], [NickName], [iLevel]) VALUES (2, 'OPERATOR', 3)")
        m_db.Execute("INSERT INTO [tblIMS_Personnel] ([iUserId], [chUserName], [bActive]) VALUES (2, 'OPERATOR', 1)")
        Try
            ' The security manager reads its own static connection string, so it is pointed at the
            ' test server.
            NorvivexSecurityManager.clsSQLConnection.sConnectionString = m_db.m_sConnectionString
            Assert.Equal("", New NorvivexSecurityManager.clsUsers().Rename("Clerk", "2"))
            ' The new name "Clerk" is stored in upper case.
            Assert.Equal("CLERK", m_db.Execute("SELECT [chUserName] FROM [tblIMS_Personnel] WHERE [iUserId] = 2"))
        Finally
            ' Seed does not clear User or tblIMS_Personnel, so the rows are removed here even if
            ' an assertion fails.
            m_db.Execute("DELETE FROM [tblIMS_Personnel] WHERE [iUserId] = 2")
            m_db.Execute("DELETE FROM [User] WHERE [Id] = 2")
        End Try
    End Sub
End Class
