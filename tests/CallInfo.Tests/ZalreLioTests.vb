Imports System.IO
Imports Xunit
Imports ZalreLio

''' <summary>
''' 026's mapper against the SQL stand-in, signed in as the built-in ADMIN (Id 1): a call-centre message of 10:30:00,
''' 50 s, answered, from 09121234567 on the PBX line (Co) 12.
''' </summary>
Public Class ZalreLioTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    Private ReadOnly m_db As clsSqlFixture
    Private ReadOnly m_sMessageId As String
    ''' <summary>
    ''' Holds the mapper form that OpenMapper shows.
    ''' </summary>
    Private m_Form As Form

    Public Sub New(ByVal db As clsSqlFixture)
        m_db = db
        Seed(db)
        ' SCOPE_IDENTITY returns the new message's identity, which becomes the ID the mapper is
        ' started with; the message starts at 103000 (10:30:00), lasts 50 s and comes on Co 12.
        m_sMessageId = db.Execute("INSERT INTO [CallCenterMessage] ([StartDate], [StartTime], [Ext], [Co], [Direction], [CallNumber], [CallerID], [Duration], [IsNotAnswer]) " &
                                  "VALUES (20250101, 103000, '201', '12', 0, '', '09121234567', 50, 0); SELECT SCOPE_IDENTITY()").ToString
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes every form left open, the mapper and any player, so none carries over to the next
        ' test.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        RemoveRecordings()
    End Sub

    ''' <summary>The mapper as the entry's Init makes it, shown, after its automatic search (whose offer is answered).</summary>
    Private Function OpenMapper(ByVal answer As DialogResult) As frmMapper
        ' The answerer stays active through Init and Show, so the offer made after the automatic
        ' search gets the given answer.
        Using New clsAnswerer(answer)
            Dim m As New clsZalreLio
            m.Init(m_db.m_sConnectionString, 1, "", m_sMessageId)
            Dim f As frmMapper = m.MapperForm
            m_Form = f
            f.Show()
            ' The grid becoming visible marks the end of the automatic search.
            Assert.True(WaitFor(Function() Find(Of DataGridView)(f, "dgv").Visible))
            Return f
        End Using
    End Function

    Private Function Cell(ByVal f As Form, ByVal iRow As Integer, ByVal sColumn As String) As String
        Return Find(Of DataGridView)(f, "dgv").Rows(iRow).Cells(sColumn).Value.ToString
    End Function

    <Fact>
    Public Sub Main_MapsTheMessageToItsOneCallThroughGetCCStopAndOffersNoCoForACallerIdOfTwoCalls()
        Dim iRows As Integer = -1
        Dim sPath As String = ""
        Dim m As New clsZalreLio
        ' Yes would accept an offer, so the assertions below show that none was made.
        Using ans As New clsAnswerer(DialogResult.Yes)
            Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' Does nothing until the search has filled and shown the grid.
                                   If Not Find(Of DataGridView)(m.MapperForm, "dgv").Visible Then Exit Sub
                                   t.Stop()
                                   iRows = Find(Of DataGridView)(m.MapperForm, "dgv").RowCount
                                   sPath = Cell(m.MapperForm, 0, "colPath")
                                   m.MapperForm.Close()
                               End Sub
            t.Start()
            m.Main(m_db.m_sConnectionString, 1, "", m_sMessageId)
            t.Dispose()
        End Using

        ' B (09:00, same number, starting before the window's end) is left out by its end through dbo.GetCCStop, C by its type.
        ' A and B share the caller ID and the (empty) number, so the one match is not sure: nothing is offered or stored.
        Assert.Equal(1, iRows)
        ' Only A's recording, a.WAV in the channel folder, remains.
        Assert.EndsWith("\card1channel3\a.WAV", sPath)
        Assert.IsType(Of DBNull)(m_db.Execute("SELECT [CallCenterCo] FROM [OfflineChannel] WHERE [ChannelID] = 7"))
        Assert.Equal(0, m_db.Execute("SELECT count(*) FROM [tblCZ_CCTimeShift]"))
    End Sub

    <Fact>
    Public Sub Search_OffersTheCoAndTheTimeShiftForTheOneCallOfACallerIdCalledOnce()
        ' With B gone, A is the only call with this caller ID, so the match is unambiguous and Yes
        ' stores it.
        m_db.Execute("DELETE FROM [OfflineCallInfo] WHERE [CallID] = @id", "@id", CALL_B)
        OpenMapper(DialogResult.Yes)
        Assert.Equal("12", m_db.Execute("SELECT [CallCenterCo] FROM [OfflineChannel] WHERE [ChannelID] = 7"))
        ' The stored shift pairs the message's start 10:30:00 with A's start 10:30:20.
        Assert.Equal("10:30:00|10:30:20", m_db.Execute("SELECT [chCCTime] + '|' + [chTVSTime] FROM [tblCZ_CCTimeShift]"))
    End Sub

    ''' <summary>A manual search of the message's day by its caller ID alone.</summary>
    Private Sub SearchByNumber(ByVal f As frmMapper)
        ' Clears the time, type and Co filters so only the caller ID and the day select calls.
        Find(Of CheckBox)(f, "chkTime").Checked = False
        Find(Of CheckBox)(f, "chkCallType").Checked = False
        Find(Of CheckBox)(f, "chkUseCo").Checked = False
        Find(Of CheckBox)(f, "chkUseCallerId").Checked = True
        Click(Find(Of Button)(f, "Button1"))
        ' A and B share the caller ID and C has none, so the search ends with the title "Find (2)
        ' Results".
        Assert.True(WaitFor(Function() Find(Of DataGridView)(f, "dgv").Visible AndAlso f.Text = "Find (2) Results"))
    End Sub

    <Fact>
    Public Sub Search_ReadsTheCallTableOfTheUsersSettings()
        ' Moves A into the table named in the user's settings and empties the default table, so a
        ' row can be found only by reading the former.
        m_db.Execute("INSERT INTO [OfflineCallInfo_140410] SELECT * FROM [OfflineCallInfo] WHERE [CallID] = @id", "@id", CALL_A)
        m_db.Execute("DELETE FROM [OfflineCallInfo]")
        m_db.Execute("INSERT INTO [tblClientSetting] ([iUserId], [strCallInfoTable]) VALUES (1, 'OfflineCallInfo_140410')")
        Try
            Dim f As frmMapper = OpenMapper(DialogResult.No)
            Assert.Equal(1, Find(Of DataGridView)(f, "dgv").RowCount)
        Finally
            ' Seed clears neither table, so they are emptied here whatever the outcome.
            m_db.Execute("DELETE FROM [tblClientSetting]")
            m_db.Execute("DELETE FROM [OfflineCallInfo_140410]")
        End Try
    End Sub

    <Fact>
    Public Sub ManualSearch_ByNumberFindsTheCallsOfTheNumberThatDay()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        Assert.Equal(1, Find(Of DataGridView)(f, "dgv").RowCount)
        SearchByNumber(f)
        ' The row order is not fixed, so the names are sorted; backslashes become slashes so
        ' GetFileNameWithoutExtension splits the path on Unix too.
        Assert.Equal({"a", "b"}, {Cell(f, 0, "colPath"), Cell(f, 1, "colPath")}.Select(Function(s) Path.GetFileNameWithoutExtension(s.Replace("\", "/"))).OrderBy(Function(s) s))
        ' The automatic search's offer was answered No, so the manual search stores nothing
        ' either.
        Assert.IsType(Of DBNull)(m_db.Execute("SELECT [CallCenterCo] FROM [OfflineChannel] WHERE [ChannelID] = 7"))
    End Sub

    <Fact>
    Public Sub Play_PlaysEachPickedRecordingFromTheArchiveShareAndLogsThePlay()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        SearchByNumber(f)
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgv")
        For i As Integer = 0 To 1
            ' Only one row is selected before each click, so each play uses a single recording.
            dgv.ClearSelection()
            dgv.Rows(i).Selected = True
            Member(Of ToolStripMenuItem)(f, "tsmiWPlay").PerformClick()
            Dim sFile As String = Path.GetFileName(Cell(f, i, "colPath").Replace("\", "/"))
            Dim player As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "frmPlayer")
            ' The player's first label shows the resolved path: the share root, the archive server
            ' ARCH from GeneralSetting, D$ for the drive D:, then the rest of the stored folder.
            Assert.Equal(Path.Combine(m_sShareRoot, "ARCH", "D$", "Record", "SRV", "card1channel3", sFile), player.Controls.OfType(Of Label).First().Text)
        Next
        ' Each of the two plays writes one log row for ADMIN.
        Assert.Equal(2, m_db.Execute("SELECT count(*) FROM [tblPlayLog] WHERE [iUserId] = 1 AND [chUserName] = 'ADMIN' AND [iProjectCd] = 1"))
        Assert.Equal(2, m_db.Execute("SELECT count(*) FROM [OfflineCallInfo] WHERE [Played] = 1"))
    End Sub

    <Fact>
    Public Sub SendTo_CopiesTheSelectedRecordingsIntoTheChosenFolder()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        Dim sTarget As String = Path.Combine(m_sShareRoot, "sent")
        Directory.CreateDirectory(sTarget)
        ' The folder is preset on the dialog, which the answerer then accepts with OK.
        Member(Of FolderBrowserDialog)(f, "fdlg").SelectedPath = sTarget
        Find(Of DataGridView)(f, "dgv").Rows(0).Selected = True
        Using ans As New clsAnswerer(DialogResult.OK, DialogResult.OK)
            Member(Of ToolStripMenuItem)(f, "tsmiSendTo").PerformClick()
            ' The test expects exactly two dialogs to be answered during the send.
            Assert.Equal(2, ans.m_iAsked)
        End Using
        Assert.True(File.Exists(Path.Combine(sTarget, "a.WAV")))
    End Sub

    <Fact>
    Public Sub Menu_UpdatesTheCoAndTheTimeShiftFromTheSelectedCall()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        Find(Of DataGridView)(f, "dgv").Rows(0).Selected = True
        ' The three answers serve, in order, the prompts of the Co update and then the time-shift
        ' update.
        Using New clsAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.Yes)
            Member(Of ToolStripMenuItem)(f, "UpdateCoToolStripMenuItem").PerformClick()
            Member(Of ToolStripMenuItem)(f, "UpdateTimeShiftingToolStripMenuItem").PerformClick()
        End Using
        Assert.Equal("12", m_db.Execute("SELECT [CallCenterCo] FROM [OfflineChannel] WHERE [ChannelID] = 7"))
        Assert.Equal("10:30:00|10:30:20", m_db.Execute("SELECT [chCCTime] + '|' + [chTVSTime] FROM [tblCZ_CCTimeShift]"))
    End Sub

    <Fact>
    Public Sub Menu_StoresTheTimeShiftOfAMorningCallAsTheOffsetTheNextSearchReads()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        SearchByNumber(f)
        Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgv")
        dgv.ClearSelection()
        ' Picks the row of B, whichever position the search put it in.
        dgv.Rows(If(Cell(f, 0, "colPath").EndsWith("b.WAV"), 0, 1)).Selected = True
        Using New clsAnswerer(DialogResult.Yes)
            Member(Of ToolStripMenuItem)(f, "UpdateTimeShiftingToolStripMenuItem").PerformClick()
        End Using
        ' B started at 09:00:00 (the integer 90000).
        Assert.Equal("10:30:00|09:00:00", m_db.Execute("SELECT [chCCTime] + '|' + [chTVSTime] FROM [tblCZ_CCTimeShift]"))
        ' The offset is 10:30:00 minus 09:00:00, which is 1.5 h or 5400 s.
        Assert.Equal(5400, f.GetType().GetMethod("GetLastTimeShifting", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing))
    End Sub

    <Fact>
    Public Sub ViewMenu_HidesAndShowsAColumnForAUserWithoutAStoredLayout()
        Dim f As frmMapper = OpenMapper(DialogResult.No)
        Dim item As ToolStripMenuItem = Member(Of ToolStripMenuItem)(f, "tsmiCardID")
        Dim col As DataGridViewColumn = Find(Of DataGridView)(f, "dgv").Columns("colCardId")
        item.PerformClick()
        Assert.False(col.Visible)
        ' Hiding the card column should turn the fourth flag of the stored column string to 0.
        Assert.Equal("1110", clsZalreLio.m_strShowingColumn.Substring(0, 4))
        item.PerformClick()
        ' A second click shows the column again.
        Assert.True(col.Visible)
    End Sub
End Class
