Imports System.Text.RegularExpressions
Imports ZalroLix

''' <summary>
''' The recorders' status console (019) as the program starts it, against the SQL Server stand-in and the recorders'
''' centralizer stand-in: each test opens the main form, works its controls as a user would, and closes it.
''' </summary>
Public Class ZalroLixTests
    Implements IClassFixture(Of clsConsoleFixture)

    ''' <summary>
    ''' xUnit builds one fixture for the whole class, so every test shares the same database and
    ''' centralizer; tests read and change the database through it directly.
    ''' </summary>
    Private ReadOnly m_Fixture As clsConsoleFixture

    Public Sub New(ByVal fixture As clsConsoleFixture)
        m_Fixture = fixture
    End Sub

    ''' <summary>
    ''' Polls every 50 ms for up to nMs (15 s by default), calling DoEvents each turn so that the
    ''' forms' handlers, timers and invokes run on this thread. An exception from the condition
    ''' counts as not yet true, for example while a ChannelClient is still Nothing. It returns False
    ''' on time-out so the caller's assertion fails.
    ''' </summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal nMs As Integer = 15000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < nMs
            Application.DoEvents()
            Try
                If condition() Then Return True
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(50)
        End While
        Return False
    End Function

    Private Shared Function Find(Of T As Control)(ByVal root As Control, ByVal sName As String) As T
        ' Searches all descendants (True) by Name and takes the first match. With no match it
        ' throws, naming what was missing. If the first match is of another type, CType throws.
        Dim found() As Control = root.Controls.Find(sName, True)
        If found.Length = 0 Then Throw New Exception("no " & sName & " in " & root.Name)
        Return CType(found(0), T)
    End Function

    ''' <summary>
    ''' Clicks a control (or presses Enter in it) the way its window would, whether its tab is in front or not.
    ''' </summary>
    Private Shared Sub Raise(ByVal ctrl As Control, ByVal sMethod As String, ByVal e As EventArgs)
        ' Finds the non-public instance method whose single parameter is exactly e's runtime type,
        ' so "OnKeyDown" resolves with KeyEventArgs. Invoking it raises the control's event
        ' without needing focus or visibility.
        ctrl.GetType().GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctrl, {e})
    End Sub

    Private Shared Sub Click(ByVal ctrl As Control)
        Raise(ctrl, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Only KeyDown with Keys.Enter is raised; no KeyPress or KeyUp follows.
    ''' </summary>
    Private Shared Sub PressEnter(ByVal ctrl As Control)
        Raise(ctrl, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Shows frmMain's default instance, the program's main form, until the centralizer has given REC1's channels
    ''' their states.
    ''' </summary>
    Private Shared Function OpenConsole() As frmMain
        ' My.Forms is reached by reflection, so the test works with the same default frmMain
        ' instance that the program's own code refers to by the form's name.
        Dim forms As Object = GetType(frmMain).Assembly.GetType("ZalroLix.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim f As frmMain = CType(forms.GetType().GetProperty("frmMain").GetValue(forms), frmMain)
        f.Show()
        ' Channel 8 is the last of the card's eight, and its on-hook state is taken as the sign
        ' that the centralizer's status has arrived. The test fails here if that does not happen
        ' within 15 s.
        Assert.True(WaitFor(Function() Channel(f, 8).State = enmTHWObjects.ChannelOnHookBig))
        Return f
    End Function

    Private Shared Function Channel(ByVal f As frmMain, ByVal n As Integer) As Channel
        ' n is 1-based and arChannels is 0-based, so channel 3 is arChannels(2). The recorder and
        ' card collections are keyed by the strings "REC1" and "1".
        Return f.arRecorder("REC1").arCards("1").arChannels(n - 1)
    End Function

    Private Shared Function SelectChannel(ByVal f As frmMain, ByVal n As Integer) As Channel
        ' Clicking the channel's name label is how the console selects it; the detail controls on
        ' frmMain then show that channel.
        Click(Find(Of Label)(Channel(f, n), "lblChannelName"))
        Return Channel(f, n)
    End Function

    Private Shared Sub CloseConsole(ByVal f As frmMain)
        ' Dispose matters: My.Forms creates a new default instance when the old one is disposed,
        ' so the next test's OpenConsole gets a fresh frmMain.
        f.Close()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Answers a dialog that opens while a handler runs (ShowDialog), then stops.
    ''' </summary>
    Private Shared Function OnDialog(Of T As Form)(ByVal answer As Action(Of T)) As Timer
        ' A WinForms Timer ticks through the message loop, which a modal ShowDialog keeps pumping.
        ' That lets the tick reach the dialog while the click that opened it has not yet returned.
        ' The caller's Using disposes the timer, which also stops it if no dialog ever appeared.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault()
                                ' Ticks before the dialog exists and is shown do nothing. The
                                ' timer is stopped before answering, so answer runs only once.
                                If dlg Is Nothing OrElse Not dlg.Visible Then Return
                                tm.Stop()
                                answer(dlg)
                            End Sub
        tm.Start()
        Return tm
    End Function

    <Fact>
    Public Sub TheTreeShowsTheRecorderItsCardAndChannelsWithLiveStates()
        Dim f As frmMain = OpenConsole()
        Try
            Dim rec As Recorder = f.arRecorder("REC1")
            Dim card As Card = rec.arCards("1")
            Assert.Equal(enmTHWObjects.ServerConnected, rec.State)
            ' Eight channels in ChannelNum order, then Channel Zero and Channel 16, whose ports ALLCHANNELSTATUS names.
            Assert.Equal(10, card.arChannels.Count)
            Assert.Equal("Channel 1", Find(Of Label)(card.arChannels(0), "lblChannelName").Text)
            Assert.Equal("Channel 16", Find(Of Label)(card.arChannels(9), "lblChannelName").Text)
            ' InitShowDC gives the card's Channel 16, used again by the DC view test below. A
            ' positive Port shows that a stream port was assigned to it and to channel 1.
            Assert.True(card.InitShowDC().Port > 0)
            Assert.True(Channel(f, 1).Port > 0)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub ChannelsARefreshAddsFollowTheCardsChannelsInOrder()
        Dim f As frmMain = OpenConsole()
        Try
            Dim card As Card = f.arRecorder("REC1").arCards("1")
            ' Twelve channels where the card holds eight and its Channel Zero and Channel 16: two are added.
            card.RefreshState(12)
            Assert.Equal("Channel 8", Find(Of Label)(card.arChannels(7), "lblChannelName").Text)
            Assert.EndsWith("Channel11", Find(Of Label)(card.arChannels(8), "lblChannelName").Text)
            Assert.EndsWith("Channel12", Find(Of Label)(card.arChannels(9), "lblChannelName").Text)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub AStartSaveEventLineChangesTheChannelsStateIcon()
        Dim f As frmMain = OpenConsole()
        Try
            Dim ch As Channel = SelectChannel(f, 3)
            Dim pic As PictureBox = Find(Of PictureBox)(ch, "picState")
            ' The colour of pixel (8,8) serves as a fingerprint of the state icon, to tell the
            ' recording icon from the on-hook one.
            Dim onHook As Color = CType(pic.Image, Bitmap).GetPixel(8, 8)
            ' picStartSave acts on the selected channel, here channel 3.
            Click(Find(Of PictureBox)(f, "picStartSave"))
            Assert.True(WaitFor(Function() ch.State = enmTHWObjects.ChannelOnHookBigRecording))
            Assert.NotEqual(onHook, CType(pic.Image, Bitmap).GetPixel(8, 8))
            ' The same button stops it: the recorder's STOPSAVE line takes the channel back.
            Click(Find(Of PictureBox)(f, "picStartSave"))
            Assert.True(WaitFor(Function() ch.State = enmTHWObjects.ChannelOnHookBig))
            Assert.Equal(onHook, CType(pic.Image, Bitmap).GetPixel(8, 8))
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub ARenamedChannelAndASavedCommentReachOfflineChannel()
        Dim f As frmMain = OpenConsole()
        Try
            Dim ch As Channel = SelectChannel(f, 4)
            Dim txtName As TextBox = Find(Of TextBox)(f, "txtchchannelname")
            Assert.Equal("Channel 4", txtName.Text)
            txtName.Text = "Sales line"
            ' The database is read right after Enter with no wait, so the name must be written
            ' within the key handler itself.
            PressEnter(txtName)
            ' Scalar returns the first column of the first row. ChannelID 4 is channel 4 of the
            ' demo card.
            Assert.Equal("Sales line", m_Fixture.Scalar("SELECT Name FROM OfflineChannel WHERE ChannelID = 4"))
            Assert.Equal("Sales line", Find(Of Label)(ch, "lblChannelName").Text)
            Find(Of TextBox)(f, "txtchcomment").Text = "night shift"
            Click(Find(Of Button)(f, "btnCommentSave"))
            Assert.Equal("night shift", m_Fixture.Scalar("SELECT chComment FROM OfflineChannel WHERE ChannelID = 4"))
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub ACardsCheckBoxSetsItsColumnForAllItsChannels()
        Dim f As frmMain = OpenConsole()
        Try
            ' Clicking the card's number label selects the card, which brings up the card-level
            ' check boxes such as chkMDC.
            Click(Find(Of Label)(f.arRecorder("REC1").arCards("1"), "lblCardNum"))
            Dim chk As CheckBox = Find(Of CheckBox)(f, "chkMDC")
            Assert.Equal(CheckState.Unchecked, chk.CheckState)
            ' The offline process reads the setting: its restart is offered, and declined for good.
            Using OnDialog(Of frmRestartService)(Sub(dlg) dlg.DialogResult = DialogResult.Abort)
                Click(chk)
            End Using
            ' All eight demo channels of card 1 get MdcDetection = 1. Channel 6 then shows the
            ' flag in its own detail check box.
            Assert.Equal(8, m_Fixture.Scalar("SELECT COUNT(*) FROM OfflineChannel WHERE CardID = 1 AND MdcDetection = 1"))
            Click(Find(Of Label)(Channel(f, 6), "lblChannelName"))
            Assert.True(Find(Of CheckBox)(f, "chkchMdcDetection").Checked)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheRecorderSettingsDialogReadsAndAppliesSetting()
        Dim f As frmMain = OpenConsole()
        Try
            ' Clicking the recorder's name box selects the recorder, so that btnRecSetting acts on
            ' REC1.
            Click(Find(Of TextBox)(f.arRecorder("REC1"), "txtServerName"))
            Dim uc As ZalreRio.ucZalreRio = Find(Of ZalreRio.ucZalreRio)(f, "UcZalreRio1")
            ' Takes the recorder's current FLASHTIME from its setting text; for "FLASHTIME:300"
            ' nFlash is 300 and the dialog should set it to 310.
            Dim nFlash As Integer = CInt(Regex.Match(uc.Setting("REC1"), "FLASHTIME:(\d+)").Groups(1).Value)
            Dim nShown As Decimal = -1
            ' The answer reads the shown value, sets a new one and applies it, then closes the
            ' dialog so that ShowDialog returns and the click completes.
            Using OnDialog(Of frmRecorderSetting)(Sub(dlg)
                                                       Dim nud As NumericUpDown = Find(Of NumericUpDown)(dlg, "nudFlashTime")
                                                       nShown = nud.Value
                                                       nud.Value = nFlash + 10
                                                       Click(Find(Of Button)(dlg, "btnApply"))
                                                       dlg.Close()
                                                   End Sub)
                Click(Find(Of Button)(f, "btnRecSetting"))
            End Using
            ' nShown stays -1 if the dialog never opened, so this also fails in that case.
            Assert.Equal(nFlash, nShown)
            Assert.Contains("FLASHTIME:" & (nFlash + 10), uc.Setting("REC1"))
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheVoxSettingReadsTheChannelsValuesAndAppliesThem()
        Dim f As frmMain = OpenConsole()
        Try
            SelectChannel(f, 5)
            Click(Find(Of Button)(f, "btnVoxSetting"))
            ' First is taken right after the click, so the VOX window must already be open when
            ' the click handler returns.
            Dim vox As frmVoxSetting = Application.OpenForms.OfType(Of frmVoxSetting).First()
            Dim nudAvg As NumericUpDown = Find(Of NumericUpDown)(vox, "nudVoxAvg")
            ' 20 is the average the recorder holds for channel 5 at the start.
            Assert.Equal(20D, nudAvg.Value)
            nudAvg.Value = 25
            Click(Find(Of Button)(vox, "btnApply"))
            Assert.Contains("SUCCESS", Find(Of Label)(vox, "lblResult").Text)
            ' Init reloads REC1, card 1, channel 5 from the recorder. Reading 25 afterwards shows
            ' the value was stored there, not merely left in the control.
            vox.Init("REC1", "1", "5")
            Assert.Equal(25D, nudAvg.Value)
            vox.Close()
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheSignalViewDrawsFromTheChannelsStream()
        Dim f As frmMain = OpenConsole()
        Try
            Dim ch As Channel = SelectChannel(f, 1)
            Click(Find(Of Button)(f, "btnShowSignal"))
            Dim sig As frmSignal = Application.OpenForms.OfType(Of frmSignal).First()
            ' The stand-in's tone, and the line the view draws of it in its first colour.
            Assert.True(WaitFor(Function() ch.ChannelClient.m_arS.Max() > 4000))
            Assert.True(WaitFor(Function() Drawn(sig.m_bitmap)))
            sig.Close()
            ' Closing the view releases the channel's client.
            Assert.Null(ch.ChannelClient)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub OnlinePlayStartsAndStops()
        Dim f As frmMain = OpenConsole()
        Try
            Dim ch As Channel = SelectChannel(f, 2)
            Dim player As NorbeTro.ucOnlinePlayer = Find(Of NorbeTro.ucOnlinePlayer)(f, "UcOnlinePlayer1")
            Click(Find(Of PictureBox)(f, "picOnlinePlay"))
            Assert.True(ch.OnlinePlay)
            ' The player takes the channel's PCM and plays through it.
            Assert.True(WaitFor(Function() player.m_play.m_Player.playbackBuffer.PlayPosition > 0))
            Click(Find(Of PictureBox)(f, "picOnlinePlay"))
            Assert.Null(player.m_play)
            Assert.False(ch.OnlinePlay)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheLogListFillsWithMessagesAndOutcomesAndClearAllEmptiesIt()
        Dim f As frmMain = OpenConsole()
        Try
            Dim lv As ListView = Find(Of ListView)(f, "lvlLogs")
            ' "WellCome" is matched as the program spells it in its start-up log line.
            Assert.Contains(lv.Items.Cast(Of ListViewItem)(), Function(item) item.Text.Contains("WellCome"))
            ' Windows' service manager is not there: the start of a service reports what happened.
            CType(CType(f.Controls.OfType(Of StatusStrip)().First().Items("btnArchiveServerStatus"), ToolStripDropDownButton).DropDownItems(0), ToolStripMenuItem).PerformClick()
            Assert.True(WaitFor(Function() lv.Items.Cast(Of ListViewItem)().Any(Function(item) item.Text.EndsWith("not implemented.") OrElse item.Text.EndsWith("NorvivexArchive: start done"))))
            ' Clearing is done through the list's own context menu item, the same path a user
            ' takes.
            lv.ContextMenuStrip.Items("ClearAllToolStripMenuItem").PerformClick()
            Assert.Empty(lv.Items)
        Finally
            CloseConsole(f)
        End Try
    End Sub
    ''' <summary>
    ''' Samples every third column and every row; a pixel counts when it is strongly blue with
    ''' little red. For example (0,0,255) passes, while white (255,255,255) fails on red.
    ''' </summary>
    Private Shared Function Drawn(ByVal bmp As Bitmap) As Boolean
        ' A line in the view's first colour, blue.
        For x As Integer = 0 To bmp.Width - 1 Step 3
            For y As Integer = 0 To bmp.Height - 1
                Dim c As Color = bmp.GetPixel(x, y)
                If c.B > 128 AndAlso c.R < 64 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub TheDcViewDrawsTheLevelsOfTheCardsChannel16Stream()
        Dim f As frmMain = OpenConsole()
        Try
            SelectChannel(f, 2)
            Click(Find(Of Button)(f, "btnShowDC"))
            Dim dc As frmDC = Application.OpenForms.OfType(Of frmDC).First()
            Dim ch16 As Channel = f.arRecorder("REC1").arCards("1").InitShowDC()
            ' Any nonzero sample shows Channel 16's level stream has reached the client.
            Assert.True(WaitFor(Function() ch16.ChannelClient.m_arS.Any(Function(v) v <> 0)))
            Assert.True(WaitFor(Function() Drawn(dc.m_bitmap)))
            dc.Close()
            ' Closing the DC view releases Channel 16's client.
            Assert.Null(ch16.ChannelClient)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheHdlcViewAndTheCardInfoShowTheCardsStreamAndStructure()
        Dim f As frmMain = OpenConsole()
        Try
            Click(Find(Of Label)(f.arRecorder("REC1").arCards("1"), "lblCardNum"))
            Click(Find(Of Button)(f, "btnCardInfo"))
            Dim info As frmCardInfo = Application.OpenForms.OfType(Of frmCardInfo).First()
            Assert.Equal("THW64 stand-in", Find(Of Label)(info, "lblModel").Text)
            ' The HDLC label is parsed as an integer, so non-numeric text makes CInt throw.
            Assert.True(CInt(Find(Of Label)(info, "lblHDLC").Text) > 1)
            info.Close()
            Click(Find(Of Button)(f, "btnViewHDLC"))
            Dim hdlc As frmViewHDLC = Application.OpenForms.OfType(Of frmViewHDLC).First()
            ' Recording channel 7 and stopping it are signalled on the card's HDLC port.
            Dim ch As Channel = SelectChannel(f, 7)
            Click(Find(Of PictureBox)(f, "picStartSave"))
            Assert.True(WaitFor(Function() ch.State = enmTHWObjects.ChannelOnHookBigRecording))
            Click(Find(Of PictureBox)(f, "picStartSave"))
            ' STOPSAVE is waited for because it comes last; once it is there, STARTSAVE must
            ' already be present.
            Assert.True(WaitFor(Function() Find(Of TextBox)(hdlc, "txtFrames").Text.Contains("STOPSAVE channel 7")))
            Assert.Contains("STARTSAVE channel 7", Find(Of TextBox)(hdlc, "txtFrames").Text)
            hdlc.Close()
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub ARenamedRecorderAndItsArchiveStateReachOfflineRecordServers()
        Dim f As frmMain = OpenConsole()
        Try
            Click(Find(Of TextBox)(f.arRecorder("REC1"), "txtServerName"))
            Dim txt As TextBox = Find(Of TextBox)(f, "txtrecname")
            txt.Text = "REC 9"
            PressEnter(txt)
            ' The name is stored as typed, with its space, while arRecorder is then keyed without
            ' it, as "REC9".
            Assert.Equal("REC 9", m_Fixture.Scalar("SELECT ServerName FROM OfflineRecordServers WHERE ServerID = 1"))
            Assert.True(f.arRecorder.Contains("REC9"))
            ' The recorder is renamed back because later tests look it up as "REC1" in the shared
            ' database.
            txt.Text = "REC1"
            PressEnter(txt)
            Assert.True(f.arRecorder.Contains("REC1"))
            ' The archive reads it: its restart is offered, and declined for good.
            Dim cmb As ComboBox = Find(Of ComboBox)(f, "cmbIsActive")
            Using OnDialog(Of frmRestartService)(Sub(dlg) dlg.DialogResult = DialogResult.Abort)
                ' Index 2 stores IsActive 0 and index 1 stores 1. The value is set back so that
                ' other tests find the recorder active.
                cmb.SelectedIndex = 2
            End Using
            ' ToString compares the value without depending on the column's type.
            Assert.Equal("0", m_Fixture.Scalar("SELECT IsActive FROM OfflineRecordServers WHERE ServerID = 1").ToString)
            cmb.SelectedIndex = 1
            Assert.Equal("1", m_Fixture.Scalar("SELECT IsActive FROM OfflineRecordServers WHERE ServerID = 1").ToString)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub AChannelsSaveModeReachesTheRecorderAndItsFileTypeOfflineChannel()
        Dim f As frmMain = OpenConsole()
        Try
            SelectChannel(f, 8)
            ' Save mode index 2 goes to the recorder: the channel-status line for channel 8 then
            ' has 2 as its fourth field, as in "8,0,1,2,". Carriage returns are removed so that \n
            ' marks the start of each line.
            Find(Of ComboBox)(f, "cmbchsavetype").SelectedIndex = 2
            Dim uc As ZalreRio.ucZalreRio = Find(Of ZalreRio.ucZalreRio)(f, "UcZalreRio1")
            Assert.Matches("\n8,\d,\d,2,", uc.AllChannelsStatus("REC1", "1").Replace(vbCr, ""))
            Using OnDialog(Of frmRestartService)(Sub(dlg) dlg.DialogResult = DialogResult.Abort)
                Find(Of ComboBox)(f, "cmbchfiletype").SelectedIndex = 2
            End Using
            ' File type index 2 is stored as OutputFileType 6, so the combo's index is not the
            ' stored code.
            Assert.Equal("6", m_Fixture.Scalar("SELECT OutputFileType FROM OfflineChannel WHERE ChannelID = 8").ToString)
        Finally
            CloseConsole(f)
        End Try
    End Sub

    <Fact>
    Public Sub ShowingTheActiveCardsLeavesOutAnInactiveCard()
        Dim f As frmMain = OpenConsole()
        Try
            ' The database is changed behind the console's back; only the next refresh can pick it
            ' up.
            m_Fixture.Execute("UPDATE OfflineCard SET iActive = 0 WHERE CardID = 1")
            Dim strip As StatusStrip = f.Controls.OfType(Of StatusStrip)().First()
            Dim btn As ToolStripDropDownButton = CType(strip.Items("btnChannelShowing"), ToolStripDropDownButton)
            btn.DropDownItems("btnShowActiveChannels").PerformClick()
            ' With its only card inactive, the active-only view leaves REC1 with no cards at all.
            Assert.True(WaitFor(Function() f.arRecorder("REC1").arCards.Count = 0))
            btn.DropDownItems("btnShowAllChannels").PerformClick()
            Assert.True(WaitFor(Function() Channel(f, 8).State = enmTHWObjects.ChannelOnHookBig))
        Finally
            ' Restored in Finally so that later tests in the shared database find card 1 active
            ' even if an assertion failed.
            m_Fixture.Execute("UPDATE OfflineCard SET iActive = 1 WHERE CardID = 1")
            CloseConsole(f)
        End Try
    End Sub
End Class
